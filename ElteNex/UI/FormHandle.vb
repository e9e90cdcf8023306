' Wraps a form's window handle, read once at construction, as an IWin32Window so it can stand in
' wherever an owner window is expected.
Namespace UI
    Public Class FormHandle
        Implements System.Windows.Forms.IWin32Window

        Private m_objHandle As IntPtr
        Public Sub New(ByVal objForm As System.Windows.Forms.Form)
            m_objHandle = objForm.Handle
        End Sub

#Region "IWin32Window Members"
        Public ReadOnly Property Handle() As System.IntPtr _
           Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return m_objHandle
            End Get
        End Property
#End Region

    End Class
End Namespace
