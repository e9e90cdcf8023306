' Generic base for specification items that carry an id, title, type, notation and a list of child
' items of type T. Setters are protected, so only subclasses fill these values. Its helpers write
' a section heading, end-of-section text with a page break, and revision info through the shared
' ContentManager, RevisonManager and PublishingManager instances. It also pushes the item's values
' into AutosDictionary.
Imports Welronor.Common.OpenXML.Helpers
Imports ElteNex
Imports DorvaBex
Imports System.Xml.Linq

Public MustInherit Class oxBase(Of T)
    Protected _xElem As XElement
    Protected _xElemValue As XElement
    Private _shouldInclude As Boolean = True
    ''' <summary>
    ''' String fields start as "" so calls such as Notation.StartsWith work before a subclass sets
    ''' them.
    ''' </summary>
    Private _id As String = ""
    Private _title As String = ""
    Private _type As String = ""
    Private _notation As String = ""
    Private _subItems As New List(Of T)


    Public Overridable Function HasContent() As Boolean
        ' True only when the list exists and holds at least one item; subclasses may widen this.
        Return If(SubItems IsNot Nothing AndAlso SubItems.Any, True, False)
    End Function

    Public Property ShouldInclude As Boolean
        Get
            Return _shouldInclude
        End Get
        Protected Set(value As Boolean)
            _shouldInclude = value
        End Set
    End Property

    Public Property Id As String
        Get
            Return _id
        End Get
        Protected Set(value As String)
            _id = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return _title
        End Get
        Protected Set(value As String)
            _title = value
        End Set
    End Property

    Public Property Type As String
        Get
            Return _type
        End Get
        Protected Set(value As String)
            _type = value
        End Set
    End Property

    Public Property Notation As String
        Get
            Return _notation
        End Get
        Protected Set(value As String)
            _notation = value
        End Set
    End Property

    Public Property SubItems As List(Of T)
        Get
            Return _subItems
        End Get
        Protected Set(value As List(Of T))
            _subItems = value
        End Set
    End Property

    ''' <summary>
    ''' Used by SetAutoDictionaryValues to look up the group's classification item.
    ''' </summary>
    Public Property GroupNotation As String

    Protected Sub AddSystemOrSectionTitle(document As WordExporter)
        Dim systemOrSectionTitle = New WordParagraph("Heading 1")

        ' With clause numbers shown the heading reads notation, space, title, e.g. "F10 Brick
        ' walls"; otherwise the title alone.
        If ContentManager.SharedManager.ShowClauseNumbers Then
            systemOrSectionTitle.AppendText(Me.Notation)
            systemOrSectionTitle.AddSpace
        End If

        systemOrSectionTitle.AppendText(Me.Title)

        document.AddParagraph(systemOrSectionTitle)
    End Sub

    Protected Sub EndOfSystemOrSection(document As WordExporter, isSystem As Boolean)
        ' The closing text is left out for the "Outline Specification" item, for notations
        ' starting "00" and when end-of-system text is switched off, but the page break below is
        ' still added in every case.
        If Title <> "Outline Specification" AndAlso Not Notation.StartsWith("00") AndAlso ContentManager.SharedManager.ShowEndOfSystem Then
            Dim endOfSectionParagraph = New WordParagraph("QUAVOVEX End Of Section")
            ' isSystem picks the system wording over the section wording.
            Dim endOfSectionText As String = If(isSystem, ContentManager.SharedManager.EndOfSystemText, ContentManager.SharedManager.EndOfSectionText)
            endOfSectionParagraph.AppendText(endOfSectionText)
            document.AddParagraph(endOfSectionParagraph)
        End If
        document.AddPageBreak()
    End Sub

    Protected Sub CheckRevisionsForSystemOrSection(isSystem As Boolean)
        ' Revision info is generated only when revisions are included, tagged "system" or
        ' "worksection" to match isSystem.
        If RevisonManager.SharedManager.RevisionsIncluded Then
            Dim objectType = If(isSystem, "system", "worksection")
            RevisonManager.SharedManager.GenerateRevisionInfoForSection(Me.Id, objectType)
        End If
    End Sub

    Protected Sub CheckDocumentIsValid(document As WordExporter)
        If document Is Nothing Then
            Throw New ArgumentNullException(NameOf(document))
        End If
    End Sub

    Protected Sub CheckXmlIsValid(xElem As XElement)
        If xElem Is Nothing Then
            Throw New ArgumentNullException(NameOf(xElem))
        End If
    End Sub

    Public Sub SetAutoDictionaryValues()
        AutosDictionary.SetValue("SectID", Me.Id)
        AutosDictionary.SetValue("SectionTitle", Me.Title)
        AutosDictionary.SetValue("SectionCode", Me.Notation)

        ' The group notation must match a classification item, since its Notation and Title are
        ' read on the next line.
        Dim groupClass = PublishingManager.SharedManager.Spec.GetClassificationItemByNotation(Me.GroupNotation)
        ' GroupTitle joins the group's notation and title with one space.
        AutosDictionary.SetValue("GroupTitle", $"{groupClass.Notation} {groupClass.Title}")
    End Sub
End Class
