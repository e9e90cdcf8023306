' Creates one shared instance on first access, then returns that same instance's ImageList1 to
' every caller.
Imports System.Windows.Forms

Public Class QUAVOVEXImageList
    Private Shared m_me As QUAVOVEXImageList

    Public Shared ReadOnly Property ImageList As System.Windows.Forms.ImageList
        Get
            If IsNothing(m_me) Then
                m_me = New QUAVOVEXImageList
            End If

            Return m_me.ImageList1
        End Get
    End Property
End Class
