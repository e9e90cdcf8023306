' Lets the user pick two revision milestones of a specification for comparison, and shows or hides
' a label-history panel beneath the pickers. InitLabelHistoryCombos builds m_lstLabelWrappers from
' a synthetic "Today" entry plus the specification's labels, newest first, then calls
' RefreshCombos. RefreshCombos rebuilds both combo boxes so that neither lists the item chosen in
' the other, detaching the selection handlers while it works. Each selection change re-runs
' RefreshCombos and then SetCompareOptionAvailability, which decides whether comparing is allowed.
' ToggleHistory shows or hides the panel and resizes the form by HistoryHeight.
Imports DorvaBex
Imports ElteNex.Help
Imports QUAVOVEXLogging

Public Class frmViewRevisionHistory
    Private m_objSpecification As Specification
    Private m_lstLabelWrappers As List(Of clsLabelWrapper)
    ''' <summary>
    ''' Shared, so every instance of the form uses one ID for the synthetic "Today" label;
    ''' RefreshCombos and SelectLabel can then match it by LabelID after the wrapper list is
    ''' rebuilt.
    ''' </summary>
    Private Shared ReadOnly TodayLabelId As Object = Guid.NewGuid()

    ''' <summary>
    ''' Holds the state the next ToggleHistory call will apply, not the current one. The
    ''' constructor's single toggle takes the hide branch and flips this to True.
    ''' </summary>
    Public Property ShowHistory As Boolean = False
    Public Property HistoryHeight As Integer

    Public ReadOnly Property SelectedLabels As List(Of Label)
        Get
            ' Assumes both combos have a selection. A Nothing entry reaches the comparer and the
            ' RevisionLabel lookup.
            Dim lstSelectedLabels = New List(Of clsLabelWrapper) From {DirectCast(cmbFirstLabel.SelectedItem, clsLabelWrapper), DirectCast(cmbSecondLabel.SelectedItem, clsLabelWrapper)}

            lstSelectedLabels.Sort(New LabelWrapperComparerAscending())

            Return lstSelectedLabels.Select(Function(l) l.RevisionLabel).ToList()
        End Get
    End Property

    Public Sub New(arrLabels As Label(), objSpecification As Specification,
                   objSelectedFirstLabel As Label, objSelectedSecondLabel As Label, Optional strSectionTitle As String = "")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitializeCustom(arrLabels, objSpecification, objSelectedFirstLabel, objSelectedSecondLabel, strSectionTitle)
    End Sub

    Private Sub InitializeCustom(arrLabels As Label(), objSpecification As Specification,
                                 objSelectedFirstLabel As Label, objSelectedSecondLabel As Label, strSectionTitle As String)
        If Not String.IsNullOrEmpty(strSectionTitle) Then
            lblTitle.Text = "Compare Milestones: " & strSectionTitle
        End If

        m_objSpecification = objSpecification
        ' True sets empty combos to their first item. With labels A (newer) and B, the first combo
        ' gets Today; its change event removes Today from the second list, and the second combo
        ' then gets A.
        InitLabelHistoryCombos(objSelectedFirstLabel, objSelectedSecondLabel, True)
        UcLabelHistory1.PopulateLabelHistory(arrLabels, objSpecification, Nothing)
        HistoryHeight = UcLabelHistory1.Height
        ' Both buttons sit in the same spot, and ToggleHistory keeps only one of them visible.
        btnHideHistory.Location = btnShowHistory.Location
        ToggleHistory()
    End Sub

    Public Sub InitLabelHistoryCombos(objSelectedFirstLabel As Label, objSelectedSecondLabel As Label, setFirstItemIfNull As Boolean)
        m_lstLabelWrappers = GetLabelWrapperList()
        RefreshCombos()

        If objSelectedFirstLabel IsNot Nothing Then
            SelectLabel(cmbFirstLabel, objSelectedFirstLabel)
        Else
            ' The first combo is never empty here: with no second selection it holds every
            ' wrapper, including Today.
            If setFirstItemIfNull
                cmbFirstLabel.SelectedIndex = 0
            End If
        End If

        If objSelectedSecondLabel IsNot Nothing Then
            SelectLabel(cmbSecondLabel, objSelectedSecondLabel)
        Else
            ' The second combo can be empty, for example when only Today exists and the first
            ' combo has taken it.
            If cmbSecondLabel.Items.Count > 0
                If setFirstItemIfNull
                    cmbSecondLabel.SelectedIndex = 0
                End If
            End If
        End If
    End Sub

    Public Sub RePopulateLabels(arrLabels As Label())
        UcLabelHistory1.PopulateLabelHistory(arrLabels, m_objSpecification, Nothing)

        ' The current picks are read before rebuilding so they can be selected again by LabelID.
        ' Passing False leaves empty combos empty rather than filling them with a default.
        Dim objFirstLabel As Label = If(cmbFirstLabel.SelectedItem IsNot Nothing, DirectCast(cmbFirstLabel.SelectedItem, clsLabelWrapper).RevisionLabel, Nothing)
        Dim objSecondLabel As Label = If(cmbSecondLabel.SelectedItem IsNot Nothing, DirectCast(cmbSecondLabel.SelectedItem, clsLabelWrapper).RevisionLabel, Nothing)
        InitLabelHistoryCombos(objFirstLabel, objSecondLabel, False)
        ' Called explicitly in case reselecting the same items raised no change event.
        SetCompareOptionAvailability()
    End Sub

    Private Function GetLabelWrapperList() As List(Of clsLabelWrapper)
        ' Assigning to the function name makes it the return variable.
        GetLabelWrapperList = New List(Of clsLabelWrapper)
        ' Grab all the labels
        Dim lstLabels As List(Of Label) = m_objSpecification.GetAllRevisionLabels().ToList()
        ' Each specification acts like it has a milestone of today at the end of its history. Add all the labels in.
        GetLabelWrapperList.Add(New clsLabelWrapper(New Label() With {.LabelID = TodayLabelId, .Label = "Today", .DateCreated = Date.MaxValue}, False))
        ' Newest first. Today was added before this sort, so it always heads the list whatever its
        ' date.
        lstLabels.Sort(New LabelComparer())
        For Each objLabel In lstLabels
            GetLabelWrapperList.Add(New clsLabelWrapper(objLabel, False))
        Next
    End Function

    Private Sub cmbFirstLabel_SelectedIndexChanged(sender As Object, e As EventArgs)
        RefreshCombos()
        SetCompareOptionAvailability()
    End Sub

    Private Sub cmbSecondLabel_SelectedIndexChanged(sender As Object, e As EventArgs)
        RefreshCombos()
        SetCompareOptionAvailability()
    End Sub

    Private Sub RefreshCombos()
        ' Clearing the items and assigning SelectedItem both raise SelectedIndexChanged. Leaving
        ' the handlers attached would re-enter this method.
        RemoveHandler cmbFirstLabel.SelectedIndexChanged, AddressOf cmbFirstLabel_SelectedIndexChanged
        RemoveHandler cmbSecondLabel.SelectedIndexChanged, AddressOf cmbSecondLabel_SelectedIndexChanged

        ' Captured before Clear, because clearing the items drops the selection.
        Dim objFirstSelection As clsLabelWrapper = DirectCast(cmbFirstLabel.SelectedItem, clsLabelWrapper)
        Dim objSecondSelection As clsLabelWrapper = DirectCast(cmbSecondLabel.SelectedItem, clsLabelWrapper)

        cmbFirstLabel.BeginUpdate()
        cmbSecondLabel.BeginUpdate()

        cmbFirstLabel.Items.Clear()
        cmbSecondLabel.Items.Clear()

        Try
            For Each objLabelWrapper As clsLabelWrapper In m_lstLabelWrappers
                ' Each list omits the item chosen in the other. If the first combo holds Today,
                ' the second lists only the real labels.
                If objSecondSelection Is Nothing OrElse objLabelWrapper.RevisionLabel.LabelID <> objSecondSelection.RevisionLabel.LabelID Then cmbFirstLabel.Items.Add(objLabelWrapper)
                If objFirstSelection Is Nothing OrElse objLabelWrapper.RevisionLabel.LabelID <> objFirstSelection.RevisionLabel.LabelID Then cmbSecondLabel.Items.Add(objLabelWrapper)
            Next

            If objFirstSelection IsNot Nothing Then
                ' Matched by LabelID, not by reference, because the wrapper list may have been
                ' rebuilt since the selection was made.
                For Each objLabelWrapper As clsLabelWrapper In cmbFirstLabel.Items
                    If objLabelWrapper.RevisionLabel.LabelID = objFirstSelection.RevisionLabel.LabelID Then
                        cmbFirstLabel.SelectedItem = objLabelWrapper
                    End If
                Next
            End If

            If objSecondSelection IsNot Nothing Then
                For Each objLabelWrapper As clsLabelWrapper In cmbSecondLabel.Items
                    If objLabelWrapper.RevisionLabel.LabelID = objSecondSelection.RevisionLabel.LabelID Then
                        cmbSecondLabel.SelectedItem = objLabelWrapper
                    End If
                Next
            End If
        Catch ex As Exception
            ' The failure is only logged, so the combos may be left partly filled; the Finally
            ' block and the handler re-attach below still run.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Medium, ex.Message)
        Finally
            cmbFirstLabel.EndUpdate()
            cmbSecondLabel.EndUpdate()
        End Try

        AddHandler cmbFirstLabel.SelectedIndexChanged, AddressOf cmbFirstLabel_SelectedIndexChanged
        AddHandler cmbSecondLabel.SelectedIndexChanged, AddressOf cmbSecondLabel_SelectedIndexChanged
    End Sub

    Private Sub SelectLabel(cmb As ComboBox, objLabel As Label)
        For Each objLabelWrapper As clsLabelWrapper In cmb.Items
            ' Stops at the first match. If no wrapper has this ID, the combo's selection stays as
            ' it was.
            If objLabelWrapper.RevisionLabel.LabelID = objLabel.LabelID Then
                cmb.SelectedItem = objLabelWrapper
                Exit For
            End If
        Next
    End Sub

    Private Sub SetCompareOptionAvailability()
        Dim objFirstSelection As clsLabelWrapper = DirectCast(cmbFirstLabel.SelectedItem, clsLabelWrapper)
        Dim objSecondSelection As clsLabelWrapper = DirectCast(cmbSecondLabel.SelectedItem, clsLabelWrapper)

        ' Each side checks for Nothing on its own, so evaluating both sides with non-short-circuit
        ' And is harmless.
        btnCompareLabels.Enabled = (objFirstSelection IsNot Nothing AndAlso Not objFirstSelection.IsDummy) And (objSecondSelection IsNot Nothing AndAlso Not objSecondSelection.IsDummy)
    End Sub

    Private Sub btnShowHistory_Click(sender As Object, e As EventArgs) Handles btnShowHistory.Click, btnHideHistory.Click
        ToggleHistory()
    End Sub

    Private Sub ToggleHistory()
        If ShowHistory Then
            btnHideHistory.Visible = True
            btnShowHistory.Visible = False
            UcLabelHistory1.Visible = True
            ' Raising the minimum height by HistoryHeight grows the form to make room for the
            ' panel; the maximum is relaxed to 1024×768.
            Me.MinimumSize = New Size(405, Me.Height + HistoryHeight)
            Me.MaximumSize = New Size(1024, 768)
        Else
            btnShowHistory.Visible = True
            btnHideHistory.Visible = False
            UcLabelHistory1.Visible = False
            ' Shrinks the form by the panel height and caps the maximum height at the collapsed
            ' size, so the form can't be dragged taller while the panel is hidden.
            Me.MinimumSize = New Size(405, Me.Height - HistoryHeight)
            Me.Height = Me.Height - HistoryHeight
            Me.MaximumSize = New Size(1024, Me.Height)
        End If
        ShowHistory = Not ShowHistory
    End Sub

    Private Sub UcLabelHistory1_Resize(sender As Object, e As EventArgs) Handles UcLabelHistory1.Resize
        ' Zero heights are ignored so that HistoryHeight keeps the last real panel height for the
        ' next expand.
        If UcLabelHistory1.Height > 0 Then
            HistoryHeight = UcLabelHistory1.Height
        End If
    End Sub

    Private Sub frmViewRevisionHistory_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Opens help on the support site, keyed by this form's Name.
        If e.KeyCode = Keys.F1 Then HelpManager.ShowSupportWebsite(Name)
    End Sub

    Private Class LabelComparer : Implements IComparer(Of Label)
        Public Function Compare(x As Label, y As Label) As Integer Implements IComparer(Of Label).Compare
            ' y comes before x, so the sort runs newest first. DateCreated is read through .Value,
            ' so a label with no creation date throws.
            Return Date.Compare(y.DateCreated.Value, x.DateCreated.Value)
        End Function
    End Class
End Class
