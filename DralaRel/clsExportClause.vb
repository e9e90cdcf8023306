Imports DorvaBex

''' <summary>
''' Export record for one clause reached through a keyword's relation. It takes the same fields
''' as a clause's clsExportSystem record and also knows the keyword that links it.
''' </summary>
Public Class clsExportClause
    ''' <summary>
    ''' String properties start as "" rather than Nothing, so unset values read as empty text.
    ''' </summary>
    Public Property ItemNotation As String = ""
    Public Property UnformattedNotation As String = ""
    ''' <summary>
    ''' Both child lists are created with each instance, so items can be added without a null check.
    ''' </summary>
    Public Property ChildKeywords As New List(Of clsExportKeyword)
    Public Property ChildClauses As New List(Of clsExportClause)
    Public Property ParentClause As clsExportClause
    Public Property ParentSystem As clsExportSystem
    Public Property ParentKeyword As clsExportKeyword
    Public Property Type As String = ""
    Public Property DisplayType As String = ""
    Public Property Name As String = ""
    Public Property XML As System.Xml.Linq.XElement
    Public Property ClauseGroup As String = ""
    Public Property [IsExcluded] As Boolean
    Public Property [IsVisible] As Boolean
    Public Property [IsParked] As Boolean
    Public Property LastModifiedDate As String = ""
    Public Property LastModifiedUser As String = ""
    Public Property QUAVOVEXPlusProduct As clsQUAVOVEXPlusExportObject
    Public Property ID As String = ""

    ''' <summary>
    ''' Only nine fields are set here; the parent links, child lists, XML, ClauseGroup, IsVisible,
    ''' IsParked and QUAVOVEXPlusProduct keep their defaults.
    ''' </summary>
    Public Sub New(ByVal objDBClause As Entity, ByVal objSpec As Specification)
        ' The values are copied from a temporary clsExportSystem, so notation, type and name match
        ' what a system record would hold; that record itself is not kept.
        Dim record As New clsExportSystem(objDBClause)
        ItemNotation = record.ItemNotation
        UnformattedNotation = record.UnformattedNotation
        Type = record.Type
        DisplayType = record.DisplayType
        Name = record.Name
        IsExcluded = record.IsExcluded
        LastModifiedDate = record.LastModifiedDate
        LastModifiedUser = record.LastModifiedUser
        ID = record.ID
    End Sub
End Class
