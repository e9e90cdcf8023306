''' <summary>
''' Tracks open popups across every RightClickMenu in one shared counter, adding one on each open
''' and subtracting one on each close. When a close brings the count to zero, the shared
''' OnAllMenusClosed event fires with the closing menu as sender. AnyOpenMenus reports whether the
''' count is above zero.
''' </summary>
Public Class RightClickMenu
    Inherits DevComponents.DotNetBar.ButtonItem

    Private Shared _numberOfOpenPopups = 0

    Protected Overrides Sub OnPopupOpen(e As DevComponents.DotNetBar.PopupOpenEventArgs)
        MyBase.OnPopupOpen(e)

        _numberOfOpenPopups += 1
    End Sub

    Protected Overrides Sub OnPopupClose(e As EventArgs)

        MyBase.OnPopupClose(e)
        _numberOfOpenPopups -= 1

        RaiseEventIfAllMenusClosed(Me, e)
    End Sub

    Public Shared ReadOnly Property AnyOpenMenus
        Get
            Return _numberOfOpenPopups > 0
        End Get
    End Property

    Public Shared Event OnAllMenusClosed(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Shared Sub RaiseEventIfAllMenusClosed(ByVal sender As RightClickMenu, ByVal e As EventArgs)

        If _numberOfOpenPopups = 0 Then
            RaiseEvent OnAllMenusClosed(sender, e)
        End If

    End Sub
End Class
