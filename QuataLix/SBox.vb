' A DotNetBar button item that keeps the save-reminder manager blocked while its popup is open. It
' turns Return or Enter into OKSuperBox and Escape into CancelBox, and it forwards Space to the
' base item as an Enter press.
Imports DevComponents.DotNetBar
Imports DorvaBex

Public Class SBox
    Inherits ButtonItem
    Private _saveReminderManager As ISaveReminderManager

    Public Sub New(ByVal saveReminderManager As ISaveReminderManager)
        _saveReminderManager = saveReminderManager
    End Sub

    Public Event OKSuperBox()
    Public Event CancelBox()
    Public Event OtherKeyPress(ByVal e As System.Windows.Forms.KeyEventArgs)

    Protected Overrides Sub OnPopupOpen(e As DevComponents.DotNetBar.PopupOpenEventArgs)
        MyBase.OnPopupOpen(e)
        ' The block is lifted in OnPopupClose, so each popup open is matched by one Unblock call.
        _saveReminderManager.Block()
    End Sub

    Protected Overrides Sub OnPopupClose(e As System.EventArgs)
        MyBase.OnPopupClose(e)
        _saveReminderManager.Unblock()
    End Sub


    Public Overrides Sub InternalKeyDown(ByVal e As Windows.Forms.KeyEventArgs)
        If e.KeyCode = System.Windows.Forms.Keys.Return OrElse e.KeyCode = Keys.Enter Then
            RaiseEvent OKSuperBox()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Escape Then
            RaiseEvent CancelBox()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.Space Then
            ' The new event carries only Enter, so any modifier keys held with Space are dropped.
            MyBase.InternalKeyDown(New System.Windows.Forms.KeyEventArgs(System.Windows.Forms.Keys.Enter))
        Else
            MyBase.InternalKeyDown(e)
        End If

    End Sub

End Class
