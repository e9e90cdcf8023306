''' <summary>
''' Represents one exported item as a node in a tree, since its keyword and clause children are
''' themselves clsExportItem instances. It also carries notation strings that locate its parent
''' keyword, clause and system, its XML and its publish flags, and callers either create it empty
''' and set properties or fill the core fields through the full constructor.
''' </summary>
Public Class clsExportItem

#Region "Properties"
    Public Property ItemNotation As String
    Public Property ParentKeywordNotation As String
    Public Property ParentClauseNotation As String
    Public Property ParentClauseName As String
    Public Property ParentClauseSfxType As String
    Public Property ParentSystemSfxType As String
    Public Property ParentSystemNotation As String
    Public Property ParentSystemName As String
    Public Property ChildNotation As String
    ''' <summary>
    ''' Both child lists start empty, so an item made with the default constructor can take children
    ''' straight away.
    ''' </summary>
    Public Property ChildKeywords As New List(Of clsExportItem)
    Public Property ChildClauses As New List(Of clsExportItem)
    Public Property Type As String
    Public Property Name As String
    Public Property Value As String
    Public Property XML As XElement
    Public Property ClauseGroup As String
    Public Property IsExcluded As Boolean
    Public Property IsSelectedForPublish As Boolean
    Public Property ObjectType As String
    Public Property LastModifiedDate As String
    Public Property LastModifiedUser As String
    Public Property KeywordTree As String
    Public Property QUAVOVEXPlusProduct As clsQUAVOVEXPlusExportObject
    Public Property ManufsInJob As New List(Of clsQUAVOVEXPlusExportObject)
#End Region

#Region "Methods"

#Region "Constructors"
    Public Sub New()
        IsExcluded = False
        IsSelectedForPublish = False
    End Sub

    ''' <summary>
    ''' The parent clause notation, suffix types, system fields, modification data, keyword tree and
    ''' product stay unset, while ManufsInJob keeps its empty list.
    ''' </summary>
    Public Sub New(ByVal strItemNotation As String, ByVal strParentNotation As String, ByVal strChildNotation As String, ByVal strParentClauseName As String, ByVal strType As String, ByVal strName As String, ByVal strValue As String, ByVal objChildKeywords As List(Of clsExportItem), ByVal objChildClauses As List(Of clsExportItem), ByVal objXML As XElement, ByVal strGroupType As String, ByVal bIsExcluded As Boolean, ByVal bIsSelectedForPublish As Boolean, ByVal strObjectType As String)

        ItemNotation = strItemNotation
        ParentKeywordNotation = strParentNotation
        ChildNotation = strChildNotation
        ParentClauseName = strParentClauseName
        Type = strType
        Name = strName
        Value = strValue
        ' The caller's lists are stored as they are rather than copied, so later changes to either
        ' list show up here, and passing Nothing leaves no list.
        ChildKeywords = objChildKeywords
        ChildClauses = objChildClauses
        XML = objXML
        ClauseGroup = strGroupType
        IsExcluded = bIsExcluded
        IsSelectedForPublish = bIsSelectedForPublish
        ObjectType = strObjectType

    End Sub

#End Region

#End Region

End Class
