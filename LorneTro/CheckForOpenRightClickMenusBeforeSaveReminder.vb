''' <summary>
''' Holds back the save reminder while any right-click menu is open and asks for it again once all
''' menus close. ShouldMessageShow records that a reminder was refused. The OnAllMenusClosed handler
''' then clears that record and requests the reminder one second later.
''' </summary>
Public Class CheckForOpenRightClickMenusBeforeSaveReminder
    Implements ICheckBeforeShowingSaveReminder

    Private _requestForSaveReminder As IRequestForSaveReminder
    Private _isWaitingForMenusToClose As Boolean = False

    Public Sub Reset(requestForSaveReminder As IRequestForSaveReminder) Implements ICheckBeforeShowingSaveReminder.Reset
        ' Removing the handler before adding it keeps repeated Reset calls from subscribing it
        ' twice.
        RemoveHandler ElteNex.RightClickMenu.OnAllMenusClosed, AddressOf OnAllMenusClose
        AddHandler ElteNex.RightClickMenu.OnAllMenusClosed, AddressOf OnAllMenusClose
        _requestForSaveReminder = requestForSaveReminder
    End Sub

    Public Function ShouldMessageShow() As Boolean Implements ICheckBeforeShowingSaveReminder.ShouldMessageShow
        If ElteNex.RightClickMenu.AnyOpenMenus Then
            _isWaitingForMenusToClose = True
            Return False
        End If

        Return True
    End Function

    Private Sub OnAllMenusClose(sender As Object, e As EventArgs)
        If _isWaitingForMenusToClose Then
            _isWaitingForMenusToClose = False
            _requestForSaveReminder.RequestAfter(TimerInterval.InSeconds(1))
        End If
    End Sub

End Class
