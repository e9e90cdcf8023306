' Extension methods that show a FileDialog modally, with or without an owning form, and wrap the
' call in Block and Unblock on the given save reminder manager. When the manager is Nothing, the
' dialog is simply shown and its result returned.
Imports DorvaBex

Public Module BlockFileDialogExtension
    <Runtime.CompilerServices.Extension()> _
    Public Function ShowDialogAndBlock(ByVal dialog As FileDialog, ByVal saveReminderManager As ISaveReminderManager)
        ' With no manager, nothing is blocked and the dialog result comes straight back.
        If saveReminderManager Is Nothing Then
            Return dialog.ShowDialog()
        Else
            Try
                saveReminderManager.Block()
                Return dialog.ShowDialog()
            Catch ex As Exception
                Throw ex
            Finally
                ' This runs in Finally, so the block is lifted whether the dialog returns normally
                ' or throws.
                saveReminderManager.Unblock()

            End Try
        End If
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function ShowDialogAndBlock(ByVal dialog As FileDialog, ByVal owningForm As Form, ByVal saveReminderManager As ISaveReminderManager)
        If saveReminderManager Is Nothing Then
            Return dialog.ShowDialog(owningForm)
        Else
            Try
                saveReminderManager.Block()
                Return dialog.ShowDialog(owningForm)
            Catch ex As Exception
                Throw ex
            Finally
                saveReminderManager.Unblock()
            End Try
        End If
    End Function
End Module
