' Shows the milestone history of one specification in a dialog and reports the user's choice back
' to the caller through flag properties and an OK dialog result. The constructor stores the
' specification and the edit and delete services, then fills the history control with no label to
' focus, which selects today's entry. Selecting a row enables toolbar buttons according to the
' row's creation date and dummy flag. Edit and delete run in place through the injected services
' and refill the list when they report a change. New milestone, compare and backup each set one
' flag and set DialogResult to OK so the caller can act on that choice.
Imports DorvaBex
Imports ElteNex
Imports ElteNex.Help
Imports System.Collections.Generic

Public Class frmAllRevisions

    ''' <summary>
    ''' Set once in the constructor and passed to every refill of the history control.
    ''' </summary>
    Private m_objSpecification As Specification

    ''' <summary>
    ''' Each service returns a Boolean, and True triggers a refill of the history list.
    ''' </summary>
    Private _editMilestone As IEditMilestone
    Private _deleteMilestone As IDeleteMilestone

#Region " Properties "

    ''' <summary>
    ''' Each toolbar action that returns OK sets exactly one of these flags, so the caller can tell
    ''' which action was chosen.
    ''' </summary>
    Public Property NewRevisionLabel As Boolean = False
    Public Property CompareLabels As Boolean = False
    Public Property BackupLabel As Boolean = False

    Public ReadOnly Property SelectedLabels As List(Of Label)
        Get
            Dim objLabelWrappers As List(Of clsLabelWrapper) = UcLabelHistory1.GetSelectedLabelWrappers()

            ' Sorting with LabelWrapperComparerAscending makes the returned labels follow the
            ' comparer's order rather than the order in which rows were selected.
            objLabelWrappers.Sort(New LabelWrapperComparerAscending)

            Return objLabelWrappers.Select(Function(l)
                                               Return l.RevisionLabel

                                           End Function).ToList
        End Get
    End Property

#End Region

#Region " Construction "

    Public Sub New(objSpecification As Specification,
                    editMilestone As IEditMilestone,
                    deleteMilestone As IDeleteMilestone)

        ' This call is required by the designer.
        InitializeComponent()

        m_objSpecification = objSpecification

        _editMilestone = editMilestone
        _deleteMilestone = deleteMilestone

        InitializeCustom()

    End Sub

    Private Sub InitializeCustom()

        PopulateLabelHistory(Nothing)

    End Sub

#End Region

#Region " Populate Functions "

    Public Sub PopulateLabelHistory(Optional objNewLabelID As Guid = Nothing)

        ' A Nothing argument arrives as Guid.Empty, so with no label to focus the control selects
        ' today's entry instead.
        UcLabelHistory1.PopulateLabelHistory(m_objSpecification, objNewLabelID)

        If objNewLabelID = Guid.Empty Then UcLabelHistory1.SelectToday(True)

    End Sub

#End Region

#Region " Toolbar Code "

#Region " New Milestone "

    Private Sub biNewMilestone_Click(sender As Object, e As EventArgs) Handles biNewMilestone.Click

        NewRevisionLabel = True

        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

#Region " Compare "

    Private Sub biCompare_Click(sender As Object, e As EventArgs) Handles biCompare.Click

        Dim objLabelWrappers As List(Of clsLabelWrapper) = UcLabelHistory1.GetSelectedLabelWrappers()

        ' With nothing selected the click does nothing and the dialog stays open.
        If objLabelWrappers.Count = 0 Then
            Exit Sub
        End If

        'Validation, dont allow you to try and compare the date of creation in all milestones screen with any other milestone
        If objLabelWrappers.Where(Function(w) w.IsDummy = True).Count > 0 Then
            ' A dummy wrapper anywhere in the selection blocks the compare and leaves the dialog
            ' open with no flag set.
            MessageBox.Show(
                String.Format("Sorry, you can not compare the creation date with another milestone.{0}{0}Please make another selection.", Environment.NewLine),
                "Job creation can not be compared",
                MessageBoxButtons.OK,
                MessageBoxIcon.Exclamation
            )
            Return
        End If

        CompareLabels = True

        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

#Region " Backup "

    Private Sub biBackup_Click(sender As Object, e As EventArgs) Handles biBackup.Click

        BackupLabel = True

        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

#End Region

#Region " LabelSelected "

    Private Sub UcLabelHistory1_LabelSelected(objLabelWrapper As clsLabelWrapper) Handles UcLabelHistory1.LabelSelected

        ' All four buttons are disabled first, so only the rules below can enable them.
        biBackup.Enabled = False
        biEdit.Enabled = False
        biDelete.Enabled = False
        biCompare.Enabled = False

        If objLabelWrapper IsNot Nothing Then

            'Enable or disable the items based on the selected row
            If objLabelWrapper.RevisionLabel.DateCreated = Date.MaxValue Then

                ' A row whose DateCreated equals Date.MaxValue enables only backup.
                biBackup.Enabled = True

            End If

            ' Edit, delete and compare need a row that is neither the MaxValue row nor a dummy.
            ' And does not short-circuit, so both conditions are evaluated.
            If objLabelWrapper.RevisionLabel.DateCreated <> Date.MaxValue _
                And Not objLabelWrapper.IsDummy Then

                biEdit.Enabled = True
                biDelete.Enabled = True
                biCompare.Enabled = True

            End If

        Else

            biBackup.Enabled = False
            biEdit.Enabled = False
            biDelete.Enabled = False
            biCompare.Enabled = False

        End If

    End Sub

#End Region

#Region " DoEdit "

    ''' <summary>
    ''' The wrapper argument is ignored, and the action uses the control's current edit or delete
    ''' selection, just as the toolbar button does.
    ''' </summary>
    Private Sub UcLabelHistory1_DoEdit(objLabelWrapper As clsLabelWrapper) Handles UcLabelHistory1.DoEdit

        DoEdit()

    End Sub

#End Region

#Region " DoDelete "

    Private Sub UcLabelHistory1_DoDelete(objLabelWrapper As clsLabelWrapper) Handles UcLabelHistory1.DoDelete

        DoDelete()

    End Sub

#End Region

#Region " Edit "

    Private Sub biEdit_Click(sender As Object, e As EventArgs) Handles biEdit.Click

        DoEdit()

    End Sub

#End Region

#Region " Delete "

    Private Sub biDelete_Click(sender As Object, e As EventArgs) Handles biDelete.Click

        DoDelete()

    End Sub

#End Region

#Region " DoEdit "

    Private Sub DoEdit()

        ' Nothing here means no row is eligible for edit, so the method returns without calling
        ' the service.
        Dim objLabelWrapper As clsLabelWrapper = UcLabelHistory1.GetSelectedLabelWrapperForEditOrDelete()
        If objLabelWrapper Is Nothing Then
            Return
        End If

        Dim objLabel As Label = objLabelWrapper.RevisionLabel

        'Now go and edit it
        If _editMilestone.Edit(objLabel) Then

            'It returns true only if something has changed
            'So go and repopulate again
            UcLabelHistory1.PopulateLabelHistory(m_objSpecification, objLabel.LabelID)

        End If

    End Sub

#End Region

#Region " DoDelete "

    Private Sub DoDelete()

        Dim objLabelWrapper As clsLabelWrapper = UcLabelHistory1.GetSelectedLabelWrapperForEditOrDelete()

        If Not objLabelWrapper Is Nothing Then

            Dim objLabel As Label = objLabelWrapper.RevisionLabel

            ' After a successful delete the control is refilled directly with no label to focus,
            ' so this path does not call SelectToday.
            If _deleteMilestone.Delete(objLabel) Then

                'Repopulate now
                UcLabelHistory1.PopulateLabelHistory(m_objSpecification, Nothing)

                ' When the refill leaves no selection, the buttons enabled for the deleted row are
                ' turned off here.
                If UcLabelHistory1.GetSelectedLabelWrappers().Count = 0 Then

                    biCompare.Enabled = False
                    biBackup.Enabled = False
                    biEdit.Enabled = False
                    biDelete.Enabled = False

                End If

            End If

        End If

    End Sub

#End Region

#End Region

#Region " Key Down "

    Private Sub frmAllRevisions_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' F1 opens the support website, passing the form's Name.
        If e.KeyCode = Keys.F1 Then

            HelpManager.ShowSupportWebsite(Name)

        End If

    End Sub

#End Region

End Class
