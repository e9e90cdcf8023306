' Holds one exportable node built from a database Entity. It carries the node's formatted
' notation, display suffix, title, exclusion flag and last-modified details. The constructor reads
' the Entity once and fills these fields the same way for clauses, tables and other entity types;
' only the Table branch derives DisplayType differently. Parent and child links, XML, visibility,
' parked and publish flags are not set here and are left for other code to assign after
' construction.
Imports DorvaBex

Public Class clsExportSystem

    Public Property ItemNotation As String = ""
    Public Property UnformattedNotation As String = ""
    ''' <summary>
    ''' Both child lists start empty, so callers can add to them without a null check; the
    ''' constructor never fills them.
    ''' </summary>
    Public Property ChildKeywords As New List(Of clsExportKeyword)
    Public Property ChildClauses As New List(Of clsExportClause)
    Public Property ParentGroup As clsExportGroup
    Public Property ParentClause As clsExportClause
    Public Property ParentSystem As clsExportSystem
    Public Property Type As String = ""
    Public Property DisplayType As String = "" 'For Tables
    Public Property Name As String = ""
    Public Property XML As System.Xml.Linq.XElement
    Public Property ClauseGroup As String = ""
    ''' <summary>
    ''' These flags default to False, and the constructor copies only IsExcluded from the entity.
    ''' </summary>
    Public Property [IsExcluded] As Boolean
    Public Property [IsVisible] As Boolean
    Public Property [IsParked] As Boolean
    Public Property [IsSelectedForPublish] As Boolean
    Public Property LastModifiedDate As String = ""
    Public Property LastModifiedUser As String = ""
    Public Property QUAVOVEXPlusProduct As clsQUAVOVEXPlusExportObject
    Public Property ID As String = ""

#Region "Constructors"
    ''' <summary>
    ''' Notation must split into at least four non-empty parts on "_", otherwise reading n(3) throws
    ''' outside any Try and the object is never created.
    ''' </summary>
    Public Sub New(ByVal objDBSystem As Entity)
        'Build item notation
        '[1]-[2]-[3]/0003[/4]
        If objDBSystem.Type = Entity.enumEntityType.Clause Then
            ' RemoveEmptyEntries means doubled or leading underscores add no blank parts, so
            ' "12__3_45_0003" still gives the parts 12, 3, 45 and 0003.
            Dim n() = objDBSystem.Notation.Split("_".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            ' Only the first four parts are used, giving "12-3-45/0003" for the example above; any
            ' fifth part is dropped.
            Me.ItemNotation = String.Format("{0}-{1}-{2}/{3}", {n(0), n(1), n(2), n(3)})
            Me.UnformattedNotation = objDBSystem.Notation
            Me.ID = objDBSystem.EntityID.ToString()
            ' A failure while reading the suffix is logged at Info level, and construction carries
            ' on with whatever Type and DisplayType were set so far.
            Try
                If Not String.IsNullOrEmpty(objDBSystem.DisplaySuffix) Then
                    ' Type keeps the suffix exactly as stored, while DisplayType is the cleaned
                    ' form. The prefix test is case-insensitive because of ToLower, so "TYPE R1"
                    ' also yields R1.
                    Me.Type = objDBSystem.DisplaySuffix

                    ' Extract the Type for DisplayType to use in the TAX export
                    If objDBSystem.DisplaySuffix.ToLower().StartsWith("type ") Then
                        ' For example, we've got a type with a suffix of "Type R1" - the DisplayType should be R1 for use in tax clause export
                        Me.DisplayType = objDBSystem.DisplaySuffix.Substring("type ".Length)
                        Me.DisplayType = Me.DisplayType.Trim()
                    Else
                        ' A suffix without the "type " prefix is used whole after trimming, so "
                        ' R2 " gives "R2".
                        Me.DisplayType = objDBSystem.DisplaySuffix.Trim()
                    End If
                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Info, ex.Message)
            End Try
            ' These guards leave both strings non-Nothing after construction, whatever happened
            ' inside the Try.
            If Me.Type Is Nothing Then Me.Type = ""
            If Me.DisplayType Is Nothing Then Me.DisplayType = ""
            Me.Name = objDBSystem.Title
            Me.IsExcluded = objDBSystem.IsExcluded
            ' Both values stay empty when the entity has none, and the date is stored as text.
            If objDBSystem.LastModifiedDate.HasValue = True Then Me.LastModifiedDate = objDBSystem.LastModifiedDate.Value
            If objDBSystem.LastModifiedQUAVOVEXAuthorID Is Nothing = False Then Me.LastModifiedUser = objDBSystem.LastModifiedQUAVOVEXAuthorID
        ElseIf objDBSystem.Type = Entity.enumEntityType.Table Then
            'Build item notation
            '[1]-[2]-[3]/0003[/4]
            Dim n() = objDBSystem.Notation.Split("_".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            Me.ItemNotation = String.Format("{0}-{1}-{2}/{3}", {n(0), n(1), n(2), n(3)})
            Me.UnformattedNotation = objDBSystem.Notation
            Me.ID = objDBSystem.EntityID.ToString()
            Try
                If Not String.IsNullOrEmpty(objDBSystem.DisplaySuffix) Then
                    Me.Type = objDBSystem.DisplaySuffix

                    ' Unlike the other branches, a table suffix without the "type " prefix leaves
                    ' DisplayType empty. Only a suffix such as "Type T4" gives a table a
                    ' DisplayType ("T4").
                    If objDBSystem.DisplaySuffix.ToLower().StartsWith("type ") Then
                        ' For example, we've got a type with a suffix of "Type R1" - the DisplayType should be R1 for use in tax clause export
                        Me.DisplayType = objDBSystem.DisplaySuffix.Substring("type ".Length)
                        Me.DisplayType = Me.DisplayType.Trim()
                    End If

                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Info, ex.Message)
            End Try
            If Me.Type Is Nothing Then Me.Type = ""
            If Me.DisplayType Is Nothing Then Me.DisplayType = ""
            Me.Name = objDBSystem.Title
            Me.IsExcluded = objDBSystem.IsExcluded
            If objDBSystem.LastModifiedDate.HasValue = True Then Me.LastModifiedDate = objDBSystem.LastModifiedDate.Value
            If objDBSystem.LastModifiedQUAVOVEXAuthorID Is Nothing = False Then Me.LastModifiedUser = objDBSystem.LastModifiedQUAVOVEXAuthorID
        Else
            ' Every entity type other than Clause and Table takes this path, which fills the
            ' fields the same way as the Clause branch.
            Dim n() = objDBSystem.Notation.Split("_".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            Me.ItemNotation = String.Format("{0}-{1}-{2}/{3}", {n(0), n(1), n(2), n(3)})
            Me.UnformattedNotation = objDBSystem.Notation
            Me.ID = objDBSystem.EntityID.ToString()
            Try
                If Not String.IsNullOrEmpty(objDBSystem.DisplaySuffix) Then
                    Me.Type = objDBSystem.DisplaySuffix

                    ' Extract the Type for DisplayType to use in the TAX export
                    If objDBSystem.DisplaySuffix.ToLower().StartsWith("type ") Then
                        ' For example, we've got a type with a suffix of "Type R1" - the DisplayType should be R1 for use in tax clause export
                        Me.DisplayType = objDBSystem.DisplaySuffix.Substring("type ".Length)
                        Me.DisplayType = Me.DisplayType.Trim()
                    Else
                        Me.DisplayType = objDBSystem.DisplaySuffix.Trim()
                    End If
                End If
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Info, ex.Message)
            End Try
            If Me.Type Is Nothing Then Me.Type = ""
            If Me.DisplayType Is Nothing Then Me.DisplayType = ""
            Me.Name = objDBSystem.Title
            Me.IsExcluded = objDBSystem.IsExcluded
            If objDBSystem.LastModifiedDate.HasValue = True Then Me.LastModifiedDate = objDBSystem.LastModifiedDate.Value
            If objDBSystem.LastModifiedQUAVOVEXAuthorID Is Nothing = False Then Me.LastModifiedUser = objDBSystem.LastModifiedQUAVOVEXAuthorID
        End If
    End Sub
#End Region

End Class
