Imports DorvaBex
Imports Welronor.Common.OpenXML.Helpers

''' <summary>
''' Holds the included clauses of one subsection, filtered by ShouldInclude when built.
''' </summary>
Public Class oxSubSection
    Inherits oxBase(Of oxClause)

#Region "Constructors"

    ''' <summary>
    ''' Common constructor method for creating oxSubsection object. These objects are used by oxSystem class for storing Subsections information. Subsections for Publisher is converted from Entries under INCLUDED subsections list.
    ''' </summary>
    ''' <param name="xElem">Entry XElement</param>
    Public Sub New(xElem As XElement)
        ' first, check element is valid
        CheckXmlIsValid(xElem)

        Me.Title = xElem.@ttl

        CreateSubItems(xElem)
    End Sub
#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Converts Entry elements(found under Included Subsections list)into oxclauses and populates them into subclause list for each subsection object.
    ''' </summary>
    ''' <param name="xElem">oxsubsections(Entries) XElement</param>
    Private Sub CreateSubItems(xElem As XElement)
        Dim SubItems = (From Ent In xElem.Descendants("Ent")
                        Select Ent).ToList()


        For Each ent In SubItems
            Dim isSystemOutline As Boolean
            ' The subsection title decides whether every clause here is built as a system outline
            ' clause.
            isSystemOutline = If(Title = "System Outline", True, False)
            Dim clause = New oxClause(ent, False, isSystemOutline)
            If clause IsNot Nothing AndAlso clause.ShouldInclude Then
                Me.SubItems.Add(clause)
            End If
        Next

    End Sub

#End Region

#Region "Exported Functions"

    ''' <summary>
    ''' Main function for generating heading and calling sub-functions for generating contents(clauses)
    ''' </summary>
    ''' <param name="document">word document XmlDocument to save</param>
    Public Sub Generate(document As WordExporter, compactedList As List(Of oxClause))
        'first, check document is valid
        CheckDocumentIsValid(document)

        ' The heading and clauses are written only when there are clauses or empty subsections are
        ' not hidden.
        If Me.SubItems.Any OrElse Not ContentManager.SharedManager.EmptySubsectionsAreHidden Then
            GenerateHeading(document)
            GenerateSubItems(document, compactedList)
        End If

    End Sub

    ''' <summary>
    ''' Generate Heading of subsection as a Heading2 style
    ''' </summary>
    ''' <param name="document">word document XmlDocument to save</param>
    Private Sub GenerateHeading(document As WordExporter)

        ' The "System Outline" subsection and untitled subsections get no Heading 2.
        If Title <> "System Outline" AndAlso Title IsNot Nothing Then
            Dim PgHead As New WordParagraph("Heading 2")
            PgHead.AppendText(Title)
            document.AddParagraph(PgHead)
        End If
    End Sub
    Private Sub GenerateWithCompactPrinting(document As WordExporter, compactedList As List(Of oxClause))
        Try
            For Each clause In Me.SubItems
                ' The list is shared by every subsection that receives it, so a clause Id printed
                ' in full once is compacted wherever it appears later.
                If compactedList.Any(Function(x) x.Id = clause.Id) Then
                    ' System outline clauses are still generated in full even when already
                    ' printed, before their non-compactable data.
                    If (clause.ClauseGroupName = "system outline") Then
                        clause.Generate(document, compactedList)
                    End If
                    clause.GenerateNonCompactableData(document, compactedList, clause)
                Else
                    'Generate the full clause
                    clause.Generate(document, compactedList)
                    ' Added only after its full output, so the first occurrence of each Id is
                    ' always printed in full, and the caller sees the addition.
                    compactedList.Add(clause)
                End If
            Next
        Catch ex As Exception
            ' The original error is kept as the inner exception.
            Throw New Exception("An Error has occured during the compacting of repeated shared clauses", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Generate the subsection clauses
    ''' </summary>
    ''' <param name="document">word document XmlDocument to save</param>
    Private Sub GenerateSubItems(document As WordExporter, compactedList As List(Of oxClause))

        If ContentManager.SharedManager.RepeatSharedClauses Then
            'Handle compacting
            GenerateWithCompactPrinting(document, compactedList)
            Exit Sub

        End If

        For Each clause In Me.SubItems
            clause.Generate(document, compactedList)
        Next
    End Sub

    ''' <summary>
    ''' Sub item has content or not
    ''' </summary>
    Public Overrides Function HasContent() As Boolean
        ' With no sub items the last test is always False, so the result depends only on
        ' SubItems.Any and ShowBlankInsertsMigra.
        Return Me.SubItems.Any OrElse ContentManager.SharedManager.ShowBlankInsertsMigra OrElse Me.SubItems.Any(Function(s) s.HasContent)
    End Function

#End Region
End Class

Public Class oxSystem
    Inherits oxBase(Of oxSubSection)

    Private _spec As Specification

#Region "Constructors"

    Public Sub New(xElem As XElement, spec As Specification)
        If spec Is Nothing Then Throw New ArgumentNullException("spec")

        'first, check elements are valid
        CheckXmlIsValid(xElem)

        SetBaseProperties(xElem)

        CreateSubItems(xElem)
    End Sub

#End Region

#Region "Private Functions"

    Private Sub SetBaseProperties(xElem As XElement)
        Title = xElem.Descendants("PInf").Elements("Ttl").Value

        ' First throws when there is no Ent. A suffix on the first Ent is appended, e.g. "Walls"
        ' and "A" give "Walls - A".
        If xElem.Descendants("Ent").First.Elements("PInf").Elements("ClsSuf").Value <> "" Then
            Title = Title + " - " + xElem.Descendants("Ent").First.Elements("PInf").Elements("ClsSuf").Value
        End If

        Id = xElem.Descendants("Ent").First.Elements("ID").Value
        Notation = xElem.Elements("CawsNot").Value
        GroupNotation = xElem.Descendants("ClsG").Value
    End Sub

    Private Sub CreateSubItems(xElem As XElement)
        Dim SubItems = (From Ent In xElem.Elements("Ents").Elements("Ents")
                        Select Ent).ToList()

        For Each ent In SubItems
            ' Subsections are kept only when their ttl is in the included list; with no
            ' SharedManager none are added.
            If ContentManager.SharedManager IsNot Nothing AndAlso ContentManager.SharedManager.ListOfIncludedSubSections.Contains(ent.@ttl) Then
                ' if content toggled off for this subsection, don't add it.
                Dim subItem = New oxSubSection(ent)
                If subItem IsNot Nothing Then
                    Me.SubItems.Add(subItem)
                End If

            End If
        Next

    End Sub

#End Region

#Region "Exported Functions"

    ''' <summary>
    ''' Main function for generating heading and calling sub-functions for generating contents(Subsections)
    ''' </summary>
    ''' <param name="document">Word document XmlDocument to save</param>
    Public Sub Generate(document As WordExporter, compactedList As List(Of oxClause))
        'first, check document is valid
        CheckDocumentIsValid(document)

        'First check the revisions if the diffing engine can be used here
        CheckRevisionsForSystemOrSection(True)

        AddSystemOrSectionTitle(document)

        GenerateSubItems(document, compactedList)

        EndOfSystemOrSection(document, True)

    End Sub
    ''' <summary>
    ''' Generate all Subsections(Clauses)
    ''' </summary>
    ''' <param name="document">Word document XmlDocument to save.</param>
    Private Sub GenerateSubItems(document As WordExporter, compactedList As List(Of oxClause))

        ' The title and end markers are still written when no subsection has content.
        If HasContent() Then
            For Each subSection In SubItems
                subSection.Generate(document, compactedList)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Check item has content or not
    ''' </summary>
    Public Overrides Function HasContent() As Boolean

        For Each subitem In SubItems
            If subitem.HasContent Then
                Return True
            End If
        Next

        Return False
    End Function

#End Region
End Class

Public Class oxWorksection
    Inherits oxBase(Of oxClause)

    Private _spec As Specification


#Region "Constructors"

    Public Sub New(xElem As XElement, spec As Specification)
        'first, check elements are valid
        CheckXmlIsValid(xElem)

        SetBaseProperties(xElem)
        CreateSubItems(xElem)
        ' Must run after SetBaseProperties, which sets Notation, and after CreateSubItems, because
        ' it filters the clauses already built.
        HandleProjectManagementContent(xElem)
    End Sub

#End Region

#Region "Private Functions"

    Private Sub SetBaseProperties(xElem As XElement)
        Title = xElem.Descendants("PInf").Elements("Ttl").Value
        Notation = xElem.Elements("CawsNot").Value
        Id = xElem.Descendants("Not").Value
        GroupNotation = xElem.Descendants("ClsG").Value
    End Sub

    Private Sub CreateSubItems(xElem As XElement)

        Dim SubItems = (From Ent In xElem.Descendants("Ent")
                        Select Ent).ToList()

        For Each ent In SubItems
            Dim clause = New oxClause(ent, True, False)
            If clause IsNot Nothing AndAlso clause.ShouldInclude Then
                Me.SubItems.Add(clause)
            End If
        Next

    End Sub

    Private Sub HandleProjectManagementContent(xElem As XElement)

        ' Work sections whose notation starts with "00" keep only clauses whose group name is in
        ' the included list. "Preliminary" is added for the filter so those clauses always stay,
        ' then removed so the shared list is left as it was.
        If Notation.StartsWith("00") Then

            'project management content (clauses from these work sections that
            'begin with 00) is hidden from view unless user selects to show
            'them manually. This is done by the 'Preliminary' section in the
            'content manager settings window.

            'add this as an included section
            ContentManager.SharedManager.ListOfIncludedSubSections.Add("Preliminary")

            'filter out clauses from subsections not included
            Me.SubItems = Me.SubItems.Where(Function(clauses) ContentManager.SharedManager.ListOfIncludedSubSections.Contains(clauses.ClauseGroupName)).ToList()

            'Since we are manually adding this section to the list of
            'included subections, lets remove it
            ContentManager.SharedManager.ListOfIncludedSubSections.Remove("Preliminary")

        End If

    End Sub

#End Region

#Region "Exported Functions"

    ''' <summary>
    ''' Main function for generating heading and calling sub-functions for workSection contents(Clauses)
    ''' </summary>
    ''' <param name="document">word document XmlDocument to save</param>
    Public Sub Generate(document As WordExporter)
        'first, check document is valid
        CheckDocumentIsValid(document)

        'First check the revisions if the diffing engine can be used here
        CheckRevisionsForSystemOrSection(False)

        AddSystemOrSectionTitle(document)

        GenerateSubItems(document)

        EndOfSystemOrSection(document, False)

    End Sub
    ''' <summary>
    ''' Generates all clauses found under this workSections.
    ''' </summary>
    ''' <param name="document">Word document XmlDocument to save.</param>
    Private Sub GenerateSubItems(document As WordExporter)
        ' A Heading 2 is written each time the group name changes, so clauses must be contiguous
        ' by group or a heading repeats. Clauses with no group name that come first get no
        ' heading.
        Dim previousClauseGroupName As String = ""
        For Each clause In Me.SubItems
            If clause.ClauseGroupName <> previousClauseGroupName Then
                previousClauseGroupName = clause.ClauseGroupName
                If previousClauseGroupName <> "Preliminary" Then
                    Dim PgHead As New WordParagraph("Heading 2")
                    PgHead.AppendText(previousClauseGroupName)
                    document.AddParagraph(PgHead)
                End If
            End If

            ' Work sections pass no list, so their clauses are never compacted.
            clause.Generate(document, Nothing)
        Next
    End Sub

#End Region


End Class

''' <summary>
''' Wraps one clause element; every property reads the XML again on each access.
''' </summary>
Public Class XMLClause

    ''' <summary>
    ''' Main Clause XML
    ''' </summary> 
    Private _clauseXML As XElement


    Private _isFromWorkSection As Boolean

    Public Sub New(clauseXML As XElement, isFromWorksection As Boolean)

        Me._clauseXML = clauseXML
        Me._isFromWorkSection = isFromWorksection

    End Sub

    ''' <summary>
    ''' Clause Notation
    ''' </summary>
    Public ReadOnly Property Notation As String
        Get
            Return GetNotation()
        End Get
    End Property

    ''' <summary>
    ''' Clause Title
    ''' </summary>
    Public ReadOnly Property Title As String
        Get
            Return GetTitle()
        End Get
    End Property
    ''' <summary>
    ''' Clause type
    ''' </summary>
    Public ReadOnly Property Type As String
        Get
            Return GetClauseType()
        End Get
    End Property
    ''' <summary>
    ''' Clause ID
    ''' </summary>
    Public ReadOnly Property ID As String
        Get
            Return Me._clauseXML.Elements("ID").Value
        End Get
    End Property

    Public ReadOnly Property ClauseID As XElement
        Get
            ' First throws when the clause has no Not element.
            Return Me._clauseXML.Elements("Not").First
        End Get
    End Property

    Public ReadOnly Property ClauseGroupName As String
        Get
            Return Me._clauseXML.Elements("type").Value
        End Get
    End Property

    ''' <summary>
    ''' Clause IsParked
    ''' </summary>
    Public ReadOnly Property IsParked As Boolean
        Get
            ' Only the exact text "true" counts; any other text or a missing element gives False.
            Return Me._clauseXML.Elements("isParked").Value = "true"
        End Get
    End Property

    ''' <summary>
    ''' Clause IsExcluded
    ''' </summary>
    Public ReadOnly Property IsExcluded As Boolean
        Get
            Return Me._clauseXML.Elements("isExcluded").Value = "true"
        End Get
    End Property

    Public ReadOnly Property KeywordElements As IEnumerable(Of XElement)
        Get
            Return From el In Me._clauseXML.Descendants("Pr")
                   Select el
        End Get
    End Property
    Public ReadOnly Property IsSchedule As Boolean
        Get
            ' A missing Schedule element or isSchedule attribute gives False.
            Return Me._clauseXML.Elements("Schedule").@isSchedule = "true"
        End Get
    End Property

    Public ReadOnly Property ScheduleName As String
        Get
            Return Me._clauseXML.Elements("Schedule").Value
        End Get
    End Property

    Public ReadOnly Property ScheduleID As String
        Get
            Return Me._clauseXML.Elements("Schedule").@schedID
        End Get
    End Property

    Public ReadOnly Property RlEnts As IEnumerable(Of XElement)
        Get
            Return Me._clauseXML.Descendants("PEnts").Descendants("RlEnt")
        End Get
    End Property

    Public ReadOnly Property HasPEnts As Boolean
        Get
            Return Me._clauseXML.Descendants("PEnts").Any
        End Get
    End Property

#Region "Private Functions"

    Private Function GetNotation() As String
        If Me._clauseXML.Elements("isClassificationVisible").Value = "false" Then
            Return String.Empty
        Else

            ' System notations end with a space; in a work section ClsNum replaces CawsNot.
            If Me._clauseXML.Descendants("PInf").Elements("Tpe").Value = "SYSTEM" Then
                Dim systemNotation As String
                systemNotation = Me._clauseXML.Elements("CawsNot").Value & " "
                If _isFromWorkSection Then
                    systemNotation = Me._clauseXML.Descendants("PInf").Elements("ClsNum").Value & " "
                End If
                Return systemNotation

            Else
                Dim notation = Me._clauseXML.Elements("CawsNot").Value
                ' A trailing letter is dropped, e.g. "F10A" gives "F10". An empty or missing
                ' CawsNot is left as it is.
                If Not String.IsNullOrEmpty(notation) AndAlso Char.IsLetter(notation.Last) Then
                    notation = notation.Substring(0, notation.Length - 1)
                End If
                Dim clauseNotation As String
                clauseNotation = notation
                If _isFromWorkSection Then
                    clauseNotation = Me._clauseXML.Descendants("PInf").Elements("ClsNum").Value & " "
                End If
                notation = ""
                ' A prelimCawsNum replaces the notation and carries the suffix, e.g. "12" and "A"
                ' give "12 A".
                notation = Me._clauseXML.Elements("prelimCawsNum").Value
                If notation <> "" Then
                    clauseNotation = notation & " " & Me._clauseXML.Elements("PInf").Elements("ClsSuf").Value
                End If
                ' The isHeading text is converted to Boolean, so it must hold a value such as true
                ' or false; headings get no notation.
                If Me._clauseXML.Elements("isHeading").Value Then
                    clauseNotation = String.Empty
                End If
                Return clauseNotation

            End If

        End If

        Return String.Empty

    End Function

    Private Function GetTitle() As String
        If Me._clauseXML.Descendants("PInf").Elements("Tpe").Value = "SYSTEM" Then
            ' The suffix is joined with a space even when empty, e.g. "Walls" and "A" give "Walls
            ' A".
            Return Me._clauseXML.Elements("PInf").Elements("Ttl").First.Value & " " & Me._clauseXML.Elements("PInf").Elements("ClsSuf").Value
        Else

            Dim title = Me._clauseXML.Elements("PInf").Elements("Ttl").First.Value & " " & Me._clauseXML.Elements("PInf").Elements("ClsSuf").Value

            ' Preliminary clauses leave the suffix out of the title because GetNotation already
            ' appends it to the number.
            If Me._clauseXML.Elements("prelimCawsNum").Value <> "" Then
                title = Me._clauseXML.Elements("PInf").Elements("Ttl").First.Value
            End If

            Return title
        End If

        Return String.Empty
    End Function

    Private Function GetClauseType() As String
        ' Comparing with vbNullString treats a missing or empty suffix alike, and both return
        ' Nothing.
        If Me._clauseXML.Elements("PInf").Elements("ClsSuf").Value <> vbNullString Then
            Return Me._clauseXML.Elements("PInf").Elements("ClsSuf").Value
        Else
            Return Nothing
        End If
    End Function

#End Region

End Class
