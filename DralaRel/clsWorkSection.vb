' Models a work section whose clauses sit directly under it rather than in subsections. Create
' reads the title, code and GUID, then builds a clause from every Ent found at any depth. For
' codes starting with "00", it keeps only clauses whose grouping is in the shared included list.
' The generators write a heading and then the clauses in stored order, inserting a subheading each
' time the clause grouping changes. CreateTOCEntry links to the bookmark placed on that heading.
Option Explicit On
Option Infer On
Imports DorvaBex
Imports System.Xml.Linq
Imports Welronor.Common.OpenXML.Helpers
Public Class clsWorkSection
    Implements iSectionRootItem

#Region " Private Variables "

    ''' <summary>
    ''' Clauses in document order. Create may replace this list with a filtered copy, and both
    ''' generators rely on that order to place grouping subheadings.
    ''' </summary>
    Private m_lstChildren As New List(Of clsClause)
    Private m_XelemSectionPInf As XElement = Nothing
    Private m_bkmrkId As String = String.Empty
    Private m_strSectionName As String = String.Empty
    Private m_strSectionCode As String
    Private m_strGUID As String
    Private m_SectionType = String.Empty
    Private m_SectionSuffix = String.Empty
    Private m_SectionContentMinusPrefix = String.Empty
    Private m_SectionIsNotSpecial = True
    Private m_SectionIsNotNumber = True

    Private bFirstOne As Boolean

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Private so instances come only from Create.
    ''' </summary>
    Private Sub New()
    End Sub
#End Region

#Region " create "
    Public Shared Function Create(ByVal xElem As XElement, ByVal strBookmarkID As String) As clsWorkSection

        Dim newWorkSection As New clsWorkSection
        newWorkSection.m_XelemSectionPInf = xElem.Descendants(XName.Get("PInf", "")).First
        newWorkSection.m_strSectionName = xElem.Descendants(XName.Get("PInf", "")).Elements(XName.Get("Ttl", "")).Value

        newWorkSection.m_strSectionCode = xElem.Elements(XName.Get("CawsNot", "")).Value

        ' The GUID comes from the first Not descendant, not from an ID element.
        newWorkSection.m_strGUID = xElem.Descendants(XName.Get("Not", "")).Value.ToString
        newWorkSection.m_bkmrkId = strBookmarkID

        ' Descendants returns Ent elements at every depth, so nested entries each become a
        ' separate clause. Entries for which clsClause.Create returns Nothing are dropped.
        Dim lstEntChildren As IEnumerable(Of XElement) =
                         From el As XElement In xElem.Descendants(XName.Get("Ent", ""))
                         Select el
        Dim newClause As clsClause
        For Each clauseel As XElement In lstEntChildren
            newClause = clsClause.Create(clauseel, True)
            If newClause IsNot Nothing Then
                newWorkSection.m_lstChildren.Add(newClause)
                newClause = Nothing
            End If
        Next

        ' "Preliminary" is added to the shared list only for this filter, so Preliminary clauses
        ' survive alongside the included groupings. Remove deletes only one occurrence, so if
        ' "Preliminary" was already present, the list returns to its prior contents.
        If newWorkSection.m_strSectionCode.StartsWith("00") Then
            ContentManager.SharedManager.ListOfIncludedSubSections.Add("Preliminary")

            newWorkSection.m_lstChildren = newWorkSection.m_lstChildren.Where(Function(clauses As clsClause) ContentManager.SharedManager.ListOfIncludedSubSections.Contains(clauses.ClauseGrouping)).ToList

            ContentManager.SharedManager.ListOfIncludedSubSections.Remove("Preliminary")
        End If

        Return newWorkSection

    End Function

#End Region

#Region " shared properties "
    Private ReadOnly Property SectionID As String Implements iSectionRootItem.SectionID
        Get
            Return m_strGUID
        End Get
    End Property

    Friend ReadOnly Property SectionName() As String Implements iSectionRootItem.SectionName
        Get
            Return m_strSectionName
        End Get
    End Property

    Friend ReadOnly Property SectionCode() As String Implements iSectionRootItem.SectionCode
        Get
            Return m_strSectionCode
        End Get
    End Property

    Friend ReadOnly Property SectionType As String Implements iSectionRootItem.SectionType
        Get
            Return CStr(m_SectionType)
        End Get
    End Property

    Friend ReadOnly Property SectionSuffix As String Implements iSectionRootItem.SectionSuffix
        Get
            Return CStr(m_SectionSuffix)
        End Get
    End Property

    Friend ReadOnly Property SectionContentMinusPrefix As String
        Get
            Return CStr(m_SectionContentMinusPrefix)
        End Get
    End Property

    Friend ReadOnly Property SectionIsNotNumber As Boolean
        Get
            Return CBool(m_SectionIsNotNumber)
        End Get
    End Property

    Friend ReadOnly Property SectionIsNotSpecial As Boolean
        Get
            Return CBool(m_SectionIsNotSpecial)
        End Get
    End Property

    ''' <summary>
    ''' True if any clause is left after the "00" filter.
    ''' </summary>
    Friend Function ContainsContentToPublish() As Boolean
        If m_lstChildren.Any Then Return True Else Return False
    End Function
#End Region

#Region " create TOC Entry "
    ''' <summary>
    ''' Uses the raw section code with no trimming, e.g. "00 10" and "General" give "00 10 General"
    ''' plus a tab and a page reference.
    ''' </summary>
    Friend Sub CreateTOCEntry(ByVal para As MigraDocCore.DocumentObjectModel.Paragraph)
        Dim hyperlink As MigraDocCore.DocumentObjectModel.Hyperlink = para.AddHyperlink(m_bkmrkId)
        Dim strText As String = ""
        If ContentManager.SharedManager.ShowClauseNumbers Then
            strText = m_strSectionCode & " "
        End If

        strText &= m_strSectionName

        hyperlink.AddText(strText & vbTab)
        hyperlink.AddPageRefField(m_bkmrkId)
    End Sub

    Private Sub iSectionRootItem_CreateTOCEntry(ByVal para As MigraDocCore.DocumentObjectModel.Paragraph) Implements iSectionRootItem.CreateTOCEntry
        CreateTOCEntry(para)
    End Sub
#End Region

#Region " generate "
    ''' <summary>
    ''' A subheading is written whenever a clause's grouping differs from the previous clause's
    ''' grouping. "Preliminary" never gets a subheading here, though its clauses still render.
    ''' </summary>
    Friend Sub GenerateMigraDoc(ByRef sect As MigraDocCore.DocumentObjectModel.Section, ByVal bEmptySubsectionsAreHidden As Boolean, ByVal bShowBlankInserts As Boolean, ByVal strBlankInsertsText As String)

        If RevisonManager.SharedManager.RevisionsIncluded Then
            RevisonManager.SharedManager.GenerateRevisionInfoForSection(m_strGUID, "worksection")
        End If


        Dim para As MigraDocCore.DocumentObjectModel.Paragraph = sect.AddParagraph()

        para.Style = "Heading1"
        If ContentManager.SharedManager.ShowClauseNumbers Then
            Dim migraPar As MigraDocCore.DocumentObjectModel.FormattedText = para.AddFormattedText()
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(migraPar, m_strSectionCode)

            para.AddSpace(1)
        End If
        para.AddText(m_strSectionName)
        para.AddBookmark(m_bkmrkId)
        ' Starting from an empty string means a leading clause with an empty grouping gets no
        ' subheading. Groupings A, A, B, A produce the subheadings A, B, A, since only consecutive
        ' repeats are merged.
        Dim strCurrentClauseGrouping As String = ""
        For Each clause As clsClause In m_lstChildren
            If clause.ClauseGrouping <> strCurrentClauseGrouping Then
                strCurrentClauseGrouping = clause.ClauseGrouping
                If strCurrentClauseGrouping <> "Preliminary" Then
                    para = sect.AddParagraph()
                    para.Format.KeepWithNext = True
                    para.Style = "ssh"
                    QUAVOVEX_MigraHelper.GenerateMigraContentFromString(para.AddFormattedText(), strCurrentClauseGrouping)
                End If
            End If
            clause.GenerateMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, False, True, False, Nothing)
        Next
    End Sub

    ''' <summary>
    ''' Marked obsolete as an error, so any reference to it fails to compile. Its logic matches the
    ''' inline subheading step in GenerateMigraDoc.
    ''' </summary>
    <Obsolete("", True)>
    Private Sub AddNewClauseGrouping(ByRef para As MigraDocCore.DocumentObjectModel.Paragraph, strToAdd As String)

        If strToAdd = "Preliminary" Then Return
        para.Format.KeepWithNext = True
        para.Style = "ssh"
        QUAVOVEX_MigraHelper.GenerateMigraContentFromString(para.AddFormattedText(), strToAdd)
    End Sub

    ''' <summary>
    ''' Unlike GenerateMigraDoc, this never shows the section code, writes a subheading for every
    ''' grouping change including "Preliminary", and sets no keep-with-next.
    ''' </summary>
    Friend Sub GenerateRTFMigraDoc(ByVal sect As MigraDocCore.DocumentObjectModel.Section, ByVal bEmptySubsectionsAreHidden As Boolean, ByVal bShowBlankInserts As Boolean, ByVal strBlankInsertsText As String)

        If RevisonManager.SharedManager.RevisionsIncluded Then
            RevisonManager.SharedManager.GenerateRevisionInfoForSection(m_strGUID, "worksection")
        End If

        Dim para As MigraDocCore.DocumentObjectModel.Paragraph = sect.AddParagraph()

        para.Style = "Heading1"
        para.AddText(m_strSectionName)
        para.AddBookmark(m_bkmrkId)
        Dim strCurrentClauseGrouping As String = ""
        For Each clause As clsClause In m_lstChildren
            If clause.ClauseGrouping <> strCurrentClauseGrouping Then
                strCurrentClauseGrouping = clause.ClauseGrouping
                para = sect.AddParagraph()
                para.Style = "ssh"
                QUAVOVEX_MigraHelper.GenerateMigraContentFromString(para.AddFormattedText(), strCurrentClauseGrouping)
            End If
            clause.GenerateRTFMigraDoc(sect, bShowBlankInserts, strBlankInsertsText, True, False)
        Next
    End Sub
#End Region

End Class
