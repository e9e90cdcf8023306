' Models a system section built from an XML entry: it reads the section's title, suffix, GUID,
' clause number and nested subsections, then renders them into a MigraDoc section and a
' table-of-contents line. Create is the only way to build an instance, and it fills every field
' from the XML. TrimUnwantedSubSections can then narrow the subsection list. GenerateMigraDoc or
' GenerateRTFMigraDoc then walks that list, and CreateTOCEntry links to the bookmark that
' GenerateMigraDoc places on the heading. Output choices such as clause numbers and end-of-system
' text come from ContentManager.SharedManager, so both generators depend on that shared state.
Option Explicit On
Option Infer On
Imports DorvaBex
Imports System.Xml.Linq
Imports Welronor.Common.OpenXML.Helpers
#Region " clsSystem "
Friend Class clsSystem
    Implements iSectionRootItem

#Region " Private Variables "

    ''' <summary>
    ''' Subsections in document order, one per grandchild Ents element. TrimUnwantedSubSections
    ''' replaces this list, and both generators and HasContentToOutput read it.
    ''' </summary>
    Private m_lstSubSection As New System.Collections.Generic.List(Of clsSubSection)
    Private m_XelemSectionPInf As XElement = Nothing
    Private m_bkmrkId As String = String.Empty
    Private m_strSectionName As String = String.Empty
    ''' <summary>
    ''' Holds the CawsNot text with a trailing space added, wrapped in a Ttl element. The TOC entry
    ''' trims that space; the heading renders the value unchanged.
    ''' </summary>
    Private m_XelemClauseNumber As XElement
    Private m_strGUID As String
    ''' <summary>
    ''' Read from the first CawsNot descendant at any depth, whereas m_XelemClauseNumber uses only a
    ''' direct CawsNot child.
    ''' </summary>
    Private m_strCode As String  '08/02/13 always code as appears i.e. can be 02 51 12 and will still be 02 51 12 in this section
    Private m_SectionType = String.Empty
    Private m_SectionSuffix = String.Empty
    Private m_SectionContentMinusPrefix = String.Empty
    ''' <summary>
    ''' Both flags start True and can only be cleared by the "type" branch of Create.
    ''' </summary>
    Private m_SectionIsNotNumber = True
    Private m_SectionIsNotSpecial = True
    ''' <summary>
    ''' Replaced by the list passed to GenerateMigraDoc, so it is shared with the caller rather than
    ''' owned here.
    ''' </summary>
    Private m_CompactList = New List(Of clsClause)
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Private so instances come only from Create.
    ''' </summary>
    Private Sub New()
    End Sub
#End Region

#Region " create "
    ''' <summary>
    ''' Keeps, in their original order, only subsections whose Name appears in the wanted list,
    ''' using a case-sensitive string match. An empty wanted list leaves no subsections.
    ''' </summary>
    Friend Sub TrimUnwantedSubSections(ByVal lstWantedSubSections As List(Of String))
        Dim lstTrimmedSubSections As New System.Collections.Generic.List(Of clsSubSection)
        For Each ss As clsSubSection In m_lstSubSection
            If lstWantedSubSections.Contains(ss.Name) Then lstTrimmedSubSections.Add(ss)
        Next
        m_lstSubSection = lstTrimmedSubSections
    End Sub

    ''' <summary>
    ''' True as soon as any subsection reports content; a system with no subsections returns False.
    ''' </summary>
    Friend Function HasContentToOutput() As Boolean
        For Each subSect As clsSubSection In m_lstSubSection
            If subSect.HasContentToOutput() Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds a system from its XML element and passes the same bookmark ID down to every
    ''' subsection. The Catch rethrows, so a failing Create produces no instance.
    ''' </summary>
    Public Shared Function Create(ByVal xElem As XElement, ByVal strBookmarkID As String) As clsSystem
        Try

            Dim newSystem As New clsSystem
            newSystem.m_XelemSectionPInf = xElem.Descendants(XName.Get("PInf", "")).First
            newSystem.m_strSectionName = xElem.Descendants(XName.Get("PInf", "")).Elements(XName.Get("Ttl", "")).Value
            ' A non-empty ClsSuf from the first Ent becomes part of the display name, e.g. title
            ' "Pipework" with suffix "type A" gives "Pipework - type A".
            If xElem.Descendants(XName.Get("Ent", "")).First.Elements(XName.Get("PInf", "")).Elements(XName.Get("ClsSuf", "")).Value.ToString <> "" Then
                newSystem.m_strSectionName &= " - " & xElem.Descendants(XName.Get("Ent", "")).First.Elements(XName.Get("PInf", "")).Elements(XName.Get("ClsSuf", "")).Value.ToString
            End If
            newSystem.m_strGUID = xElem.Descendants(XName.Get("Ent", "")).First.Elements(XName.Get("ID", "")).Value.ToString
            newSystem.m_XelemClauseNumber = New XElement(XName.Get("Ttl", "")) With {.Value = xElem.Elements(XName.Get("CawsNot", "")).Value & " "}
            newSystem.m_SectionType = xElem.Descendants(XName.Get("Ent", "")).Elements(XName.Get("PInf", "")).Elements(XName.Get("ClsSuf", "")).Value.ToString
            ' Only Pr elements under the first EBdyU are scanned. The first one flagged
            ' isIdentifier = "true" supplies the suffix; without one, the suffix stays empty.
            Dim listOfElements As List(Of XElement) = xElem.Descendants(XName.Get("Ent", "")).Elements(XName.Get("EBdyU", "")).First.Descendants(XName.Get("Pr", "")).ToList
            Dim newElement As XElement = listOfElements.Where(Function(e As XElement) e.Elements(XName.Get("isIdentifier", "")).Value.ToString = "true").Select(
                    Function(e As XElement) e).FirstOrDefault
            If newElement IsNot Nothing Then newSystem.m_SectionSuffix = newElement.Elements(XName.Get("PrN", "")).Elements(XName.Get("Txt", "")).Value.ToString

            ' The check only tests that "type" occurs anywhere, but the next steps always strip
            ' the first five characters, assuming they are the "type " prefix.
            If xElem.Descendants(XName.Get("Ent", "")).First.Elements(XName.Get("PInf", "")).Elements(XName.Get("ClsSuf", "")).Value.ToString.Contains("type") = True Then
                Dim strPartOfContent As String
                strPartOfContent = xElem.Descendants(XName.Get("Ent", "")).First.Elements(XName.Get("PInf", "")).Elements(XName.Get("ClsSuf", "")).Value.ToString
                ' For example, "type 3" leaves "3" and "type B2" leaves "B2".
                newSystem.m_SectionContentMinusPrefix = strPartOfContent.Remove(0, 5)
                ' A ClsSuf of exactly "type " leaves an empty string, which equals Nothing in VB
                ' comparison, so the default text is used. That default contains spaces, so
                ' IsLetter later fails and SectionIsNotSpecial becomes False.
                If newSystem.m_SectionContentMinusPrefix = Nothing Then
                    newSystem.m_SectionContentMinusPrefix = "Function or Location"
                End If

                ' "3" clears SectionIsNotNumber. "B" passes IsLetter and keeps both flags True,
                ' while "B2" fails it and clears SectionIsNotSpecial.
                If IsNumeric(newSystem.m_SectionContentMinusPrefix) = True Then
                    newSystem.m_SectionIsNotNumber = False
                Else
                    Dim letterCheck As Boolean = IsLetter(newSystem.m_SectionContentMinusPrefix)
                    If letterCheck = False Then
                        newSystem.m_SectionIsNotSpecial = False
                    End If
                End If
            End If

            newSystem.m_bkmrkId = strBookmarkID
            newSystem.m_strCode = xElem.Descendants(XName.Get("CawsNot", "")).Value
            ' Only grandchildren of the form Ents/Ents become subsections; deeper or differently
            ' nested entries are reached only through clsSubSection.
            Dim lstElements As IEnumerable(Of XElement) =
                 From elm As XElement In xElem.Elements(XName.Get("Ents", "")).Elements(XName.Get("Ents", ""))
            For Each el As XElement In lstElements
                newSystem.m_lstSubSection.Add(clsSubSection.Create(el, strBookmarkID))
            Next
            Return newSystem
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " is letter "
    ''' <summary>
    ''' Returns True only for a non-empty string made entirely of ASCII A-Z or a-z. Any other
    ''' character, including a space or digit, returns False at once, and an empty string returns
    ''' False because the flag never gets set.
    ''' </summary>
    Private Shared Function IsLetter(ByVal stringValue) As Boolean
        Dim bAllAscii As Boolean = False
        For iPos = 1 To Len(stringValue)
            Select Case Asc(Mid(stringValue, iPos, 1))
                Case 65 To 90 'A-Z
                    bAllAscii = True
                Case 97 To 122 'a-z
                    bAllAscii = True
                Case Else
                    Return False
            End Select
        Next iPos
        Return bAllAscii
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
            Return m_strCode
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

#End Region


#Region " create TOC Entry "

    ''' <summary>
    ''' Builds a hyperlink to the heading bookmark, followed by a tab and a page reference. With
    ''' clause numbers shown, a number "A10 " and name "Pumps" give the text "A10 Pumps" plus a tab.
    ''' </summary>
    Friend Sub CreateTOCEntry(ByVal para As MigraDocCore.DocumentObjectModel.Paragraph)
        Dim hyperlink As MigraDocCore.DocumentObjectModel.Hyperlink = para.AddHyperlink(m_bkmrkId)
        Dim strText As String = ""
        If ContentManager.SharedManager.ShowClauseNumbers Then
            strText = m_XelemClauseNumber.Value.Trim & " "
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

    Friend Function GenerateMigraDoc(ByVal sect As MigraDocCore.DocumentObjectModel.Section, ByVal bEmptySubsectionsAreHidden As Boolean, ByVal bShowBlankInserts As Boolean,
                                      ByVal strBlankInsertsText As String, ByVal compactSharedClauses As Boolean, ByVal CompactList As List(Of clsClause))

        If RevisonManager.SharedManager.RevisionsIncluded Then
            RevisonManager.SharedManager.GenerateRevisionInfoForSection(m_strGUID, "system")
        End If
        ' The subsections below receive this shared list, and the function returns the same
        ' reference it was given.
        m_CompactList = CompactList

        Dim para As MigraDocCore.DocumentObjectModel.Paragraph = sect.AddParagraph()
        para.Style = "Heading1"
        If ContentManager.SharedManager.ShowClauseNumbers Then
            Dim migraPar As MigraDocCore.DocumentObjectModel.FormattedText = para.AddFormattedText()
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(migraPar, m_XelemClauseNumber.Value)
            para.AddSpace(1)
        End If
        para.AddText(m_strSectionName)
        ' Two bookmarks are placed: the ID passed to Create, which TOC entries link to, and the
        ' GUID.
        para.AddBookmark(m_bkmrkId)
        para.AddBookmark(m_strGUID)

        If HasContentToOutput() Then
            ' Keeps the heading on the same page as the first subsection; a system with no content
            ' skips this so the heading is not tied to the end marker.
            para.Format.KeepWithNext = True
            For Each sub_item As clsSubSection In m_lstSubSection
                sub_item.GenerateMigraDoc(sect, bEmptySubsectionsAreHidden, bShowBlankInserts, strBlankInsertsText, compactSharedClauses, m_CompactList)
            Next
            CompactList = m_CompactList
        End If

        If ContentManager.SharedManager.ShowEndOfSystem Then
            ' Ties the last existing paragraph to the end-of-system marker so the marker never
            ' starts a page alone.
            If sect.LastParagraph IsNot Nothing Then sect.LastParagraph.Format.KeepWithNext = True
            para = sect.AddParagraph()
            para.Style = "sysEnd"
            Dim migraInitial As MigraDocCore.DocumentObjectModel.FormattedText = para.AddFormattedText()
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(migraInitial, ContentManager.SharedManager.EndOfSystemText)
        End If
        Return CompactList
    End Function

    ''' <summary>
    ''' Mirrors GenerateMigraDoc but skips revision info, the GUID bookmark, keep-with-next settings
    ''' and the compact list.
    ''' </summary>
    Friend Sub GenerateRTFMigraDoc(ByVal sect As MigraDocCore.DocumentObjectModel.Section, ByVal bEmptySubsectionsAreHidden As Boolean, ByVal bShowBlankInserts As Boolean, ByVal strBlankInsertsText As String)

        Dim para As MigraDocCore.DocumentObjectModel.Paragraph = sect.AddParagraph()
        para.Style = "Heading1"
        If ContentManager.SharedManager.ShowClauseNumbers Then
            Dim migraPar As MigraDocCore.DocumentObjectModel.FormattedText = para.AddFormattedText()
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(migraPar, m_XelemClauseNumber.Value)
            para.AddSpace(1)
        End If
        para.AddText(m_strSectionName)
        para.AddBookmark(m_bkmrkId)

        If HasContentToOutput() Then
            For Each sub_item As clsSubSection In m_lstSubSection
                sub_item.GenerateRTFMigraDoc(sect, bEmptySubsectionsAreHidden, bShowBlankInserts, strBlankInsertsText)
            Next
        End If

        If ContentManager.SharedManager.ShowEndOfSystem Then
            para = sect.AddParagraph()
            para.Style = "sysEnd"
            Dim migraInitial As MigraDocCore.DocumentObjectModel.FormattedText = para.AddFormattedText()
            QUAVOVEX_MigraHelper.GenerateMigraContentFromString(migraInitial, ContentManager.SharedManager.EndOfSystemText)
        End If
    End Sub
#End Region

End Class
#End Region
