' Holds the data gathered for an export: a top-level object with prelim and section group lists,
' groups built from classification items, and keywords read from XML elements. Each keyword
' constructor reads its flags, ID, name, value and audit fields from its element, then recursively
' builds child keywords from nested PrV/Pr elements, passing itself as their parent. Notation and
' tree text are built by appending to the parent's strings, so a parent must be set up before its
' children. Failures on optional parts are logged as warnings and leave defaults rather than
' stopping the build.
Imports System.Xml
Imports System.Xml.Linq
Imports DorvaBex
Imports QUAVOVEXLogging

''' <summary>
''' Plain container for one export: group lists for prelims and sections, the product objects, the
''' XDocument lists and a suggested output location; nothing here fills it.
''' </summary>
Public Class clsExportObject
    Property Prelims As New List(Of clsExportGroup)
    Property Sections As New List(Of clsExportGroup)
    Property QUAVOVEXPlusManufactures As New List(Of clsQUAVOVEXPlusExportObject)
    Property Type As String
    Property XSpecDoc As New List(Of XDocument)
    Property XPrelimDoc As New List(Of XDocument)
    Property FilePathSuggest As String
    Property FileNameSuggest As String
    Property Specification As Specification
End Class

Public Class clsExportGroup
    Property ItemNotation As String
    Property ChildClauses As New List(Of clsExportClause)
    Property ChildSystems As New List(Of clsExportSystem)
    Property ParentGroup As clsExportGroup
    Property ChildGroups As New List(Of clsExportGroup)
    Property Level As String
    Property Name As String
    Property XML As XElement
    Property IsExcluded As Boolean

    Public Sub New(ByVal objClassificationItem As DorvaBex.ClassificationItem, ByVal strLevel As String)
        ' Only notation, name and level are set here; parent, child lists, XML and exclusion are
        ' left to the caller. Underscores become hyphens, so "A_10" is stored as "A-10".
        Me.ItemNotation = objClassificationItem.CAWSNotation.ToString.Replace("_", "-")
        Me.Name = objClassificationItem.Title
        Me.Level = strLevel
    End Sub
End Class

''' <summary>
''' A keyword node in a tree rooted at either a system or a clause; ItemNotation and TreeText record
''' its full path from that root.
''' </summary>
Public Class clsExportKeyword
    Property ItemNotation As String
    Property ChildKeywords As New List(Of clsExportKeyword)
    Property ChildClauses As New List(Of clsExportClause)
    Property ParentClause As clsExportClause
    Property ParentSystem As clsExportSystem
    Property ParentKeyword As clsExportKeyword
    Property Type As String
    Property DisplayType As String = ""
    Property Name As String
    Property XML As XElement
    Property IsExcluded As Boolean
    Property IsVisible As Boolean
    Property IsParked As Boolean
    Property IsSelectedForPublish As Boolean
    Property LastModifiedDate As String
    Property LastModifiedUser As String
    Property QUAVOVEXPlusProduct As clsQUAVOVEXPlusExportObject
    Property KeywordLevel As String
    Property Value As String
    Property TreeText As String
    Property KeywordID As String

    ''' <summary>
    ''' Builds a keyword under a system; objSpec is only passed on to children, and objParentSystem,
    ''' though ByRef, is not reassigned.
    ''' </summary>
    Public Sub New(ByVal xElemKeyword As XElement, ByRef objParentSystem As clsExportSystem, ByVal objParentKeyword As clsExportKeyword, ByVal strLevel As String, ByVal objSpec As Specification)
        ' The element must exist: FirstOrDefault gives Nothing when it is missing, and reading
        ' Value then throws out of the constructor; for a child keyword the parent's loop catches
        ' and logs this and the keyword is dropped.
        If xElemKeyword.Elements("isExcluded").FirstOrDefault.Value = "true" Then
            IsExcluded = True
            IsVisible = False
        Else
            IsExcluded = False
            IsVisible = True
        End If

        ' Runs after the exclusion check and rewrites IsVisible, so a keyword is visible only when
        ' it is neither parked nor excluded.
        If xElemKeyword.Elements("isParked").FirstOrDefault.Value = "true" Then
            IsParked = True
            IsVisible = False
        Else
            IsParked = False
            IsVisible = Not IsExcluded
        End If

        Me.KeywordLevel = strLevel

        If objParentKeyword IsNot Nothing Then
            Me.ParentKeyword = objParentKeyword
        End If

        Dim strIDSafe As String = ""
        Try
            ' Keeps the part after the last underscore, so "kw_12_345" gives "345". A missing
            ' element makes Value Nothing, the Split throws and the ID becomes "No ID"; an ID
            ' ending in an underscore yields an empty string, which this constructor keeps.
            strIDSafe = xElemKeyword.Elements("quavovexKeywordID").Value.Split("_").Last
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            strIDSafe = "No ID"
        End Try

        ' Notation extends the parent's, e.g. parent "A-10/345" and ID "678" give "A-10/345/678";
        ' a top keyword builds on the system's notation.
        If objParentKeyword Is Nothing Then
            Me.ItemNotation = objParentSystem.ItemNotation & "/" & strIDSafe
        Else
            Me.ItemNotation = objParentKeyword.ItemNotation & "/" & strIDSafe
        End If
        Me.Name = xElemKeyword.Elements("PrN").Elements("Txt").Value

        ' Names are chained with "->", so parent "Colour" and name "Shade" give "Colour->Shade".
        If objParentKeyword Is Nothing Then
            Me.TreeText = Me.Name
        Else
            Me.TreeText = objParentKeyword.TreeText & "->" & Me.Name
        End If


        Me.ParentSystem = objParentSystem


        Me.LastModifiedDate = xElemKeyword.Elements("lastModifiedDate").Value

        ' A missing or empty user ID is reported as "QUAVOVEX".
        If String.IsNullOrEmpty(xElemKeyword.Elements("lastModifiedUserID").Value) Then
            Me.LastModifiedUser = "QUAVOVEX"
        Else
            Me.LastModifiedUser = xElemKeyword.Elements("lastModifiedUserID").Value
        End If

        Dim strVal As String = ""

        ' With no EL child the Txt text is used directly, otherwise the Txt of the first EL. Any
        ' failure, e.g. an EL without Txt, is logged and leaves the value empty.
        Try

            ' get value
            If xElemKeyword.Elements("PrV").Elements("Txt").Elements("EL").FirstOrDefault Is Nothing Then
                If xElemKeyword.Elements("PrV").Elements("Txt").Value Is Nothing = False Then
                    strVal = xElemKeyword.Elements("PrV").Elements("Txt").Value.Trim
                End If
            Else
                strVal = xElemKeyword.Elements("PrV").Elements("Txt").Elements("EL").Elements("Txt").Value.Trim
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

        ' Collapses runs of spaces: "  10   mm " becomes "10 mm". Only the space character splits,
        ' so tabs or line breaks inside a token stay.
        Dim strCollapseVal() As String = strVal.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim strCollapsedValue As String = ""
        For Each sVal In strCollapseVal
            sVal = sVal.Trim
            strCollapsedValue &= sVal & " "
        Next

        ' value
        Me.Value = strCollapsedValue.Trim

        ' xml
        Me.XML = xElemKeyword
        ' Holds the shortened ID, or "No ID" when it could not be read.
        Me.KeywordID = strIDSafe

        Dim lstChildKeywords As New List(Of clsExportKeyword)
        ' get child keywords
        Try
            ' Each PrV/Pr element is a child keyword; when there are none, ChildKeywords keeps its
            ' initial empty list.
            Dim xElemChildKeywords() As XElement = xElemKeyword.Elements("PrV").Elements("Pr").ToArray
            If xElemChildKeywords IsNot Nothing AndAlso xElemChildKeywords.Count > 0 Then


                ' loop through the keywords
                For Each child In xElemChildKeywords
                    ' Children share this keyword's system and get Me as parent keyword. strLevel
                    ' + 1 adds numerically, so level "2" gives "3"; a non-numeric level throws
                    ' here, and that child is logged and skipped while its siblings are still
                    ' built.
                    Try

                    ' create the new keyword
                    Dim objNewChildKeyword As New clsExportKeyword(child, objParentSystem, Me, strLevel + 1, objSpec)

                    ' add it to the list of children keywords
                    lstChildKeywords.Add(objNewChildKeyword)

                    Catch ex As Exception
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
                    End Try
                Next

                ' set the collection of keywords
                Me.ChildKeywords = lstChildKeywords
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Same build as the system constructor but rooted at a clause: notation starts from the
    ''' clause's notation and ParentClause is set instead of ParentSystem.
    ''' </summary>
    Public Sub New(ByVal xElemKeyword As XElement, ByRef objParentClause As clsExportClause, ByVal objParentKeyword As clsExportKeyword, ByVal strLevel As String, ByVal objSpec As Specification)

        If xElemKeyword.Elements("isExcluded").FirstOrDefault.Value = "true" Then
            IsExcluded = True
            IsVisible = False
        Else
            IsExcluded = False
            IsVisible = True
        End If

        If xElemKeyword.Elements("isParked").FirstOrDefault.Value = "true" Then
            IsParked = True
            IsVisible = False
        Else
            IsParked = False
            IsVisible = Not IsExcluded
        End If

        Me.KeywordLevel = strLevel

        If objParentKeyword IsNot Nothing Then
            Me.ParentKeyword = objParentKeyword
        End If

        Dim strIDSafe As String = ""
        Try
            strIDSafe = xElemKeyword.Elements("quavovexKeywordID").Value.Split("_").Last
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
            strIDSafe = "No ID"
        End Try

        ' Unlike the system constructor, an ID ending in an underscore falls back to the whole
        ' trimmed ID, so "kw_" stays "kw_".
        If String.IsNullOrEmpty(strIDSafe) Then
            strIDSafe = xElemKeyword.Elements("quavovexKeywordID").Value.Trim
        End If

        If objParentKeyword Is Nothing Then
            Me.ItemNotation = objParentClause.ItemNotation & "/" & strIDSafe
        Else
            Me.ItemNotation = objParentKeyword.ItemNotation & "/" & strIDSafe
        End If
        Me.Name = xElemKeyword.Elements("PrN").Elements("Txt").Value
        If objParentKeyword Is Nothing Then
            Me.TreeText = Me.Name
        Else
            Me.TreeText = objParentKeyword.TreeText & "->" & Me.Name
        End If

        Me.ParentClause = objParentClause

        Me.LastModifiedDate = xElemKeyword.Elements("lastModifiedDate").Value

        If String.IsNullOrEmpty(xElemKeyword.Elements("lastModifiedUserID").Value) Then
            Me.LastModifiedUser = "QUAVOVEX"
        Else
            Me.LastModifiedUser = xElemKeyword.Elements("lastModifiedUserID").Value
        End If

        Dim strVal As String = ""

        Try

            ' get value
            If xElemKeyword.Elements("PrV").Elements("Txt").Elements("EL").FirstOrDefault Is Nothing Then
                If xElemKeyword.Elements("PrV").Elements("Txt").Value Is Nothing = False Then
                    strVal = xElemKeyword.Elements("PrV").Elements("Txt").Value.Trim
                End If
            Else
                strVal = xElemKeyword.Elements("PrV").Elements("Txt").Elements("EL").Elements("Txt").Value.Trim
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

        Dim strCollapseVal() As String = strVal.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim strCollapsedValue As String = ""
        For Each sVal In strCollapseVal
            sVal = sVal.Trim
            strCollapsedValue &= sVal & " "
        Next

        ' value
        Me.Value = strCollapsedValue.Trim

        ' xml
        Me.XML = xElemKeyword
        Me.KeywordID = strIDSafe

        Dim lstChildKeywords As New List(Of clsExportKeyword)
        ' get child keywords
        Try
            Dim xElemChildKeywords() As XElement = xElemKeyword.Elements("PrV").Elements("Pr").ToArray
            If xElemChildKeywords IsNot Nothing AndAlso xElemChildKeywords.Count > 0 Then


                ' loop through the keywords
                For Each child In xElemChildKeywords
                    ' Children get the same clause and this keyword as parent, so the whole
                    ' subtree hangs from one clause.
                    Try

                    ' create the new keyword
                    Dim objNewChildKeyword As New clsExportKeyword(child, objParentClause, Me, strLevel + 1, objSpec)

                    ' add it to the list of children keywords
                    lstChildKeywords.Add(objNewChildKeyword)

                    Catch ex As Exception
                        Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
                    End Try
                Next

                ' set the collection of keywords
                Me.ChildKeywords = lstChildKeywords
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, ex.Message)
        End Try

    End Sub

End Class
