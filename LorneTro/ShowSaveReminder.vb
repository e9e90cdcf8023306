Imports DorvaBex
Imports ElteNex
Imports QuataLix

''' <summary>
''' Shows the save reminder: the unsaved editors of the job in the save-all form's reminder
''' layout. "Save all" answers SaveAll, "Later" (or closing the form) answers Later; the form's
''' "Change reminder options" link opens the options, where reminders are set.
''' </summary>
Public Class ShowSaveReminder
    Implements IShowSaveReminder

    Private _parentForm As Form

    Public WriteOnly Property Parentform As Form Implements IShowSaveReminder.Parentform
        Set(value As Form)
            _parentForm = value
        End Set
    End Property

    Public Function ForSpecification(specification As Specification) As IShowSaveReminder.Result Implements IShowSaveReminder.ForSpecification
        Dim editorIds As Guid() = ActiveEditors.GetInstance().ActiveEditorIDs.ToArray()
        Dim saveItems As List(Of SaveDeleteDlgItems) = New SaveDeleteDlgDTO(editorIds, specification).GetAllSaveItems()

        Using reminder As New frmSaveAll(saveItems, frmSaveAll.SaveAllType.SaveReminder, AddressOf ShowReminderOptions)
            ' In the reminder layout "Save all" closes the form with OK, "Later" with Cancel.
            If reminder.ShowDialog(_parentForm) = DialogResult.OK Then
                Return IShowSaveReminder.Result.SaveAll
            End If
        End Using

        Return IShowSaveReminder.Result.Later
    End Function

    Private Sub ShowReminderOptions(reminder As Form)
        QUAVOVEXFatController.SharedController.ShowOptions(reminder, EventArgs.Empty)
    End Sub

End Class
