Imports ElteNex.QUAVOVEXOnlineService

''' <summary>
''' Asks for a new clause of an editable (preliminaries) work section, or for the number and title of
''' a copy of one: its number (and suffix), title, whether its number is hidden, whether it is a
''' heading or a clause with items, and the names of its items. OK is taken only when the number is a
''' whole number not already used in the section with the same suffix, and the title is given.
''' </summary>
Public Class frmNewClauseWorkSection
    Inherits Form

    Public Enum ClauseTypes
        Prescriptive
        Heading
    End Enum

    Private ReadOnly m_objWorkSection As ClassificationItem

    Private ReadOnly rbClause As New RadioButton With {.Text = "Clause with items", .Checked = True, .AutoSize = True}
    Private ReadOnly rbHeading As New RadioButton With {.Text = "Heading", .AutoSize = True}
    Private ReadOnly txtNumber As New TextBox With {.Name = "txtNumber", .Width = 60}
    Private ReadOnly txtSuffix As New TextBox With {.Name = "txtSuffix", .Width = 40}
    Private ReadOnly txtTitle As New TextBox With {.Name = "txtTitle", .Width = 320}
    Private ReadOnly chkHideNumber As New CheckBox With {.Name = "chkHideNumber", .Text = "Hide the clause number", .AutoSize = True}
    Private ReadOnly txtKeywords As New TextBox With {.Name = "txtKeywords", .Multiline = True, .Width = 320, .Height = 90, .ScrollBars = ScrollBars.Vertical}
    Private ReadOnly lblError As New Label With {.ForeColor = Color.Firebrick, .AutoSize = True}
    Private ReadOnly btnOK As New Button With {.Name = "btnOK", .Text = "OK"}
    Private ReadOnly btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    ''' <param name="strClauseNumber">The number the new clause starts with (that of the selected clause).</param>
    ''' <param name="strTitle">The title it starts with (that of the clause being copied).</param>
    ''' <param name="bDuplicate">A copy of a clause: its type and items come from the original.</param>
    ''' <param name="bHideNumberByDefault">The section's clauses are shown without numbers.</param>
    Public Sub New(objSpecification As Specification, objWorkSection As ClassificationItem, strClauseNumber As String, strTitle As String,
                   bDuplicate As Boolean, bHideNumberByDefault As Boolean)
        m_objWorkSection = objWorkSection
        Text = If(bDuplicate, "Copy clause", "New clause") & If(objWorkSection IsNot Nothing, " - " & objWorkSection.Title, "")
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        AcceptButton = btnOK
        CancelButton = btnCancel

        txtNumber.Text = strClauseNumber
        txtTitle.Text = strTitle
        chkHideNumber.Checked = bHideNumberByDefault

        Dim pnl As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .AutoSize = True, .Padding = New Padding(10)}
        Dim pnlNumber As New FlowLayoutPanel With {.AutoSize = True}
        pnlNumber.Controls.AddRange({txtNumber, New Label With {.Text = "Suffix", .AutoSize = True}, txtSuffix})
        Dim pnlType As New FlowLayoutPanel With {.AutoSize = True}
        pnlType.Controls.AddRange({rbClause, rbHeading})
        Dim pnlButtons As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        pnlButtons.Controls.AddRange({btnCancel, btnOK})
        pnl.Controls.Add(New Label With {.Text = "Number", .AutoSize = True}) : pnl.Controls.Add(pnlNumber)
        pnl.Controls.Add(New Label With {.Text = "Title", .AutoSize = True}) : pnl.Controls.Add(txtTitle)
        pnl.Controls.Add(New Label) : pnl.Controls.Add(chkHideNumber)
        If Not bDuplicate Then
            pnl.Controls.Add(New Label With {.Text = "Type", .AutoSize = True}) : pnl.Controls.Add(pnlType)
            pnl.Controls.Add(New Label With {.Text = "Items (one a line)", .AutoSize = True}) : pnl.Controls.Add(txtKeywords)
        End If
        pnl.Controls.Add(New Label) : pnl.Controls.Add(lblError)
        pnl.Controls.Add(New Label) : pnl.Controls.Add(pnlButtons)
        Controls.Add(pnl)
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink

        AddHandler rbHeading.CheckedChanged, Sub() txtKeywords.Enabled = Not rbHeading.Checked
        AddHandler btnOK.Click, AddressOf btnOK_Click
    End Sub

    Public ReadOnly Property ClauseNumber As String
        Get
            Return txtNumber.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property ClauseSuffix As String
        Get
            Return txtSuffix.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property ClauseTitle As String
        Get
            Return txtTitle.Text.Trim()
        End Get
    End Property

    Public ReadOnly Property HideNumber As Boolean
        Get
            Return chkHideNumber.Checked
        End Get
    End Property

    Public ReadOnly Property ClauseType As ClauseTypes
        Get
            Return If(rbHeading.Checked, ClauseTypes.Heading, ClauseTypes.Prescriptive)
        End Get
    End Property

    ''' <summary>
    ''' The items of a new clause, one for each line given, in order, as user-authored items.
    ''' </summary>
    Public ReadOnly Property Keywords As KeywordInfo()
        Get
            Return txtKeywords.Lines.Select(Function(l) l.Trim()).Where(Function(l) l.Length > 0).
                Select(Function(l, i) New KeywordInfo With {.KeywordName = l, .SortOrder = i, .KeywordType = Keyword.KeywordTypes.UserAuthored,
                                                             .QUAVOVEXKeywordID = "_KWDID_USR", .HasSVals = True, .IsComponent = False}).ToArray()
        End Get
    End Property

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        Dim intNumber As Integer
        If Not Integer.TryParse(ClauseNumber, intNumber) OrElse intNumber <= 0 Then
            lblError.Text = "The number must be a whole number."
        ElseIf ClauseTitle.Length = 0 Then
            lblError.Text = "A title is required."
        ElseIf NumberIsInUse(intNumber) Then
            lblError.Text = "A clause of this section already has that number."
        Else
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Function NumberIsInUse(intNumber As Integer) As Boolean
        If m_objWorkSection Is Nothing Then Return False
        Return m_objWorkSection.GetEntities().Any(Function(ent)
                                                      Dim intExisting As Integer
                                                      Return Integer.TryParse(ent.CAWSNotation(ClassificationItem.enumCawsLevel.LVL5), intExisting) AndAlso
                                                             intExisting = intNumber AndAlso String.Equals(If(ent.Suffix, ""), ClauseSuffix, StringComparison.OrdinalIgnoreCase)
                                                  End Function)
    End Function

End Class
