Option Explicit On

Imports DorvaBex

''' <summary>
''' One row of frmSaveRequiredForOMPublish: an unsaved clause (the child) and the system editor
''' (the parent) that must be saved for it.
''' </summary>
Public Class clsDTOSaveOM

    Public Sub New(ByVal child As Entity, ByVal parent As Entity)
        ChildName = child.Title
        ChildNotation = child.Notation
        ChildNumber = child.SortNumber
        ChildSuffix = child.Suffix
        ChildType = child.Type
        If parent IsNot Nothing Then
            ParentName = parent.Title
            ParentNotation = parent.Notation
            ParentNumber = parent.SortNumber
            ParentSuffix = parent.Suffix
        End If
    End Sub

    Public Property ChildName As String
    Public Property ChildNotation As String
    Public Property ChildNumber As String
    Public Property ChildSuffix As String
    Public Property ChildType As Entity.enumEntityType
    Public Property ParentName As String
    Public Property ParentNotation As String
    Public Property ParentNumber As String
    Public Property ParentSuffix As String

End Class
