Imports System.Collections.ObjectModel
Namespace Util
''' <summary>
''' The file types that may not be added to a job as documents (programs and scripts that run when
''' opened). Extensions are lower case with their leading dot, as Path.GetExtension gives them.
''' </summary>
Public Class UnsafeExtensions

    Private Shared ReadOnly m_lstUnsafeFileTypes As New ReadOnlyCollection(Of String)(New String() {
        ".ade", ".adp", ".app", ".bas", ".bat", ".chm", ".cmd", ".com", ".cpl", ".crt", ".dll", ".exe",
        ".hlp", ".hta", ".inf", ".ins", ".isp", ".jar", ".js", ".jse", ".lnk", ".mde", ".msc", ".msi",
        ".msp", ".mst", ".pcd", ".pif", ".ps1", ".reg", ".scr", ".sct", ".shb", ".sys", ".url", ".vb",
        ".vbe", ".vbs", ".wsc", ".wsf", ".wsh"})

    Public Function getUnsafeFileTypes() As ReadOnlyCollection(Of String)
        Return m_lstUnsafeFileTypes
    End Function

    ''' <summary>
    ''' Tells the user that files of this type cannot be added.
    ''' </summary>
    Public Sub DisplayBlockedFileMessage(ByVal strExtension As String)
        Using objForm As New frmIllegalFileExtension(strExtension)
            objForm.ShowDialog()
        End Using
    End Sub

End Class
End Namespace
