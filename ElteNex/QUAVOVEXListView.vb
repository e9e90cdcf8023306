''' <summary>
''' Extends ListView with a Scroll event, raised after the base window procedure has handled each
''' vertical-scroll message (&amp;H115), carrying the low word of WParam as the scroll type.
''' </summary>
Public Class QUAVOVEXListView
    Inherits ListView

    Public Event Scroll As ScrollEventHandler

    Protected Overridable Sub OnScroll(ByVal e As ScrollEventArgs)
        RaiseEvent Scroll(Me, e)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)

        If (m.Msg = &H115) Then
            Me.OnScroll(New ScrollEventArgs(CType(m.WParam.ToInt32 And &HFFFF, ScrollEventType), 0))
        End If

    End Sub
End Class
