' Stores the publication's running header and footer settings and its six separator-page templates
' (cover, chapter, group, system, appendix, section) as XML. It edits them from HTML fragments,
' returns them as HTML through a compiled XSLT, and renders them into MigraDoc sections. The
' constructor registers the new instance as the shared one, then resets the header/footer XML and
' loads the default separator pages from a resource; each of these two steps also compiles the
' translator. Editing goes HTML → XML (dropping image objects that are no longer referenced),
' display goes XML → HTML, and printing goes XML → tables and paragraphs, with ParseNodeText
' turning Txt content into formatted text or revision tables. The accessors read m_XHeader,
' m_XFooter and m_xSeperatorPages without checks, so any replacement XML must keep Headers/Footers
' with Left, Center and Right children and all six page elements.
Imports System.Text
Imports System.Xml.Linq
Imports System.Xml
Imports System.IO

Public Class TypographicManager
    ''' <summary>
    ''' Instance returned by SharedManager. Every constructor call overwrites it, and Reset creates
    ''' a replacement.
    ''' </summary>
    Private Shared m_objSharedManager As TypographicManager
    ''' <summary>
    ''' Compiled XSLT that turns stored slot XML into editor HTML. NewHF and NewCov both rebuild it,
    ''' and convertXMLtoHTML uses it.
    ''' </summary>
    Private m_xmlOMtoHTML As System.Xml.Xsl.XslCompiledTransform
    ''' <summary>
    ''' Header and footer roots. Each has Left, Center and Right children that carry an align
    ''' attribute. The root attributes are included, layout (panel count 1–3), size (height in
    ''' points) and seperator (separator line shown, "true"/"false").
    ''' </summary>
    Private m_XHeader, m_XFooter As XElement
    ''' <summary>
    ''' Separator-page document. Its root holds one element per enSeperatorPages name, each with
    ''' included, layout and HeadHeight attributes and Header, Body and Footer children that carry
    ''' align.
    ''' </summary>
    Private m_xSeperatorPages As XDocument

#Region "Top Level Functions"
    ''' <summary>
    ''' Resets header and footer to defaults: not included, one panel, zero height, no separator
    ''' line, and each slot aligned to its own position. Any earlier slot content is discarded along
    ''' with the old elements.
    ''' </summary>
    Public Sub NewHF()
        m_XHeader = <Headers included="false" layout="1" size="0" seperator="false">
                        <Left align="left"/>
                        <Center align="center"/>
                        <Right align="right"/>
                    </Headers>

        m_XFooter = <Footers included="false" layout="1" size="0" seperator="false">
                        <Left align="left"/>
                        <Center align="center"/>
                        <Right align="right"/>
                    </Footers>
        InitTranslator()
    End Sub
    ''' <summary>
    ''' Returns the most recently constructed instance. It stays Nothing until the first
    ''' construction or Reset.
    ''' </summary>
    Public Shared ReadOnly Property SharedManager() As TypographicManager
        Get
            Return m_objSharedManager
        End Get
    End Property
    ''' <summary>
    ''' Calling the constructor is enough, because New assigns itself to the shared field. Callers
    ''' that kept the old instance still see the old settings.
    ''' </summary>
    Friend Shared Sub Reset()
        m_objSharedManager = New TypographicManager
    End Sub
    Friend Sub New()
        m_objSharedManager = Me 'Assign the new instance to the shared singleton reference
        ' The shared reference is set before the defaults are built, so SharedManager already
        ' points at this object while NewHF and NewCov run.
        Me.NewHF()
        Me.NewCov()
    End Sub

#End Region

#Region "Header/Footer Helper Functions"
    Friend Property IncludeHeaders() As Boolean
        Get
            ' A loaded header without an included attribute gets "false" written into the XML.
            ' Reading the property can therefore change the stored element.
            If m_XHeader.@included Is Nothing Then
                m_XHeader.SetAttributeValue("included", False)
            End If
            ' CBool accepts both the "false" written above and the "True"/"False" text that the
            ' setter stores from a Boolean.
            Return CBool(m_XHeader.@included)
        End Get
        Set(ByVal value As Boolean)
            m_XHeader.@included = value
        End Set
    End Property
    ''' <summary>
    ''' Same read/repair behaviour as IncludeHeaders, but for the footer root.
    ''' </summary>
    Friend Property IncludeFooters() As Boolean
        Get
            If m_XFooter.@included Is Nothing Then
                m_XFooter.SetAttributeValue("included", False)
            End If
            Return CBool(m_XFooter.@included)
        End Get
        Set(ByVal value As Boolean)
            m_XFooter.@included = value
        End Set
    End Property
    ''' <summary>
    ''' Wraps the current header and footer roots in one HeaderFooters element so they can be saved
    ''' together. The setter below accepts the same shape.
    ''' </summary>
    Friend Property HeaderFooterXElement() As XElement
        Get
            Dim xElem As XElement = <HeaderFooters>
                                        <%= m_XHeader %>
                                        <%= m_XFooter %>
                                    </HeaderFooters>
            Return xElem
        End Get
        Set(ByVal value As XElement)
            ' The value must contain Headers and Footers children. If either is missing, the field
            ' becomes Nothing and every header or footer accessor then dereferences Nothing.
            m_XHeader = value.Elements("Headers").FirstOrDefault
            m_XFooter = value.Elements("Footers").FirstOrDefault
        End Set
    End Property

    ''' <summary>
    ''' Height in points, as written by SetHeight. GenerateSeparatorPage converts it with
    ''' Unit.FromPoint when it sizes separator-page margins.
    ''' </summary>
    Friend Function GetHeaderHeight() As Double
        Return CDbl(m_XHeader.@size)
    End Function
    Friend Function GetFooterHeight() As Double
        Return CDbl(m_XFooter.@size)
    End Function

    ''' <summary>
    ''' Deletes from the specification's object store every HFImg image in the old slot content
    ''' whose guid text does not appear anywhere in the serialized new content. The match is a plain
    ''' substring search over the whole new XML, so a guid kept in any attribute or text keeps its
    ''' image. Nothing happens when no specification is loaded. Any exception ends the loop, is
    ''' logged as a warning, and skips the structure save.
    ''' </summary>
    Private Sub CleanUpUnwantedImages(xmlCurrent As XElement, xmlNew As XElement)
        Try
            If Not PublishingManager.SharedManager.Spec Is Nothing Then
                For Each g As XElement In xmlCurrent.Descendants("HFImg")
                    If Not xmlNew.ToString.Contains(g.@guid.ToString) Then
                        ' Guid.Parse throws on a malformed guid attribute. The outer Catch then
                        ' abandons the remaining images.
                        PublishingManager.SharedManager.Spec.GetObjectStoreByID(Guid.Parse(g.@guid)).Remove(Nothing, True, True, True)
                    End If
                Next
                ' The structure is saved whenever a specification is loaded, even if no image was
                ' removed.
                PublishingManager.SharedManager.Spec.SaveListManager.SaveStructure()
            End If
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Warning, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Assigning a Boolean stores "True" or "False". The second assignment lowercases it because
    ''' AddHeaders and AddFooters compare against the exact text "true".
    ''' </summary>
    Friend Sub SetSeperatorVisibility(bIsHeader As Boolean, bSeperatorIsVisible As Boolean)
        If bIsHeader Then
            m_XHeader.@seperator = bSeperatorIsVisible
            m_XHeader.@seperator = m_XHeader.@seperator.ToLower
        Else
            m_XFooter.@seperator = bSeperatorIsVisible
            m_XFooter.@seperator = m_XFooter.@seperator.ToLower
        End If

    End Sub
    ''' <summary>
    ''' No range check here. AddHeaders and AddFooters treat any value other than 1, 2 or 3 as 1 and
    ''' write 1 back, and GetNumberOfPanels parses the stored text with Integer.Parse.
    ''' </summary>
    Friend Sub SetNumberOfPanels(bIsHeader As Boolean, intPanelNumber As Integer)

        If bIsHeader Then
            m_XHeader.@layout = intPanelNumber
        Else
            m_XFooter.@layout = intPanelNumber

        End If
    End Sub
    ''' <summary>
    ''' The height is stored in points as the Double's string form. It is read back by
    ''' GetHeaderHeight/GetFooterHeight, not by AddHeaders or AddFooters.
    ''' </summary>
    Friend Sub SetHeight(bIsHeader As Boolean, dblHeightInPoints As Double)
        If bIsHeader Then
            m_XHeader.@size = dblHeightInPoints
        Else
            m_XFooter.@size = dblHeightInPoints
        End If
    End Sub


    ''' <summary>
    ''' Null input is treated as empty HTML. Image cleanup must run before the old children are
    ''' removed, because it compares the old HFImg elements with the new content. The slot element
    ''' itself and its align attribute survive; only its element descendants are replaced.
    ''' </summary>
    Friend Sub UpdateHeaderLeft(strHeaderHTML As String)
        If strHeaderHTML Is Nothing Then strHeaderHTML = ""
        Dim contentElement As XElement = HtmlValidator.convertHTMLtoXML(strHeaderHTML)
        CleanUpUnwantedImages(m_XHeader.Elements("Left").FirstOrDefault, contentElement)
        m_XHeader.Elements("Left").Descendants().Remove()

        m_XHeader.Elements("Left").FirstOrDefault.Add(contentElement)
    End Sub
    ''' <summary>
    ''' Same replace sequence as UpdateHeaderLeft, applied to the header's Center slot.
    ''' </summary>
    Friend Sub UpdateHeaderCenter(strHeaderHTML As String)
        If strHeaderHTML Is Nothing Then strHeaderHTML = ""
        Dim contentElement As XElement = HtmlValidator.convertHTMLtoXML(strHeaderHTML)
        CleanUpUnwantedImages(m_XHeader.Elements("Center").FirstOrDefault, contentElement)
        m_XHeader.Elements("Center").Descendants().Remove()

        m_XHeader.Elements("Center").FirstOrDefault.Add(contentElement)
    End Sub
    ''' <summary>
    ''' Same replace sequence as UpdateHeaderLeft, applied to the header's Right slot.
    ''' </summary>
    Friend Sub UpdateHeaderRight(strHeaderHTML As String)
        If strHeaderHTML Is Nothing Then strHeaderHTML = ""
        Dim contentElement As XElement = HtmlValidator.convertHTMLtoXML(strHeaderHTML)
        CleanUpUnwantedImages(m_XHeader.Elements("Right").FirstOrDefault, contentElement)
        m_XHeader.Elements("Right").Descendants().Remove()

        m_XHeader.Elements("Right").FirstOrDefault.Add(contentElement)
    End Sub

    ''' <summary>
    ''' Footer counterpart of UpdateHeaderLeft: clean up images, clear the slot's elements, then add
    ''' the converted content.
    ''' </summary>
    Friend Sub UpdateFooterLeft(strFooterHTML As String)
        If strFooterHTML Is Nothing Then strFooterHTML = ""
        Dim contentElement As XElement = HtmlValidator.convertHTMLtoXML(strFooterHTML)
        CleanUpUnwantedImages(m_XFooter.Elements("Left").FirstOrDefault, contentElement)
        m_XFooter.Elements("Left").Descendants().Remove()
        m_XFooter.Elements("Left").FirstOrDefault.Add(contentElement)
    End Sub
    ''' <summary>
    ''' Footer Center slot, same steps as the other Update methods.
    ''' </summary>
    Friend Sub UpdateFooterCenter(strFooterHTML As String)
        If strFooterHTML Is Nothing Then strFooterHTML = ""
        Dim contentElement As XElement = HtmlValidator.convertHTMLtoXML(strFooterHTML)
        CleanUpUnwantedImages(m_XFooter.Elements("Center").FirstOrDefault, contentElement)
        m_XFooter.Elements("Center").Descendants().Remove()
        m_XFooter.Elements("Center").FirstOrDefault.Add(contentElement)
    End Sub
    ''' <summary>
    ''' Footer Right slot, same steps as the other Update methods.
    ''' </summary>
    Friend Sub UpdateFooterRight(strFooterHTML As String)
        If strFooterHTML Is Nothing Then strFooterHTML = ""
        Dim contentElement As XElement = HtmlValidator.convertHTMLtoXML(strFooterHTML)
        CleanUpUnwantedImages(m_XFooter.Elements("Right").FirstOrDefault, contentElement)
        m_XFooter.Elements("Right").Descendants().Remove()
        m_XFooter.Elements("Right").FirstOrDefault.Add(contentElement)
    End Sub

    ''' <summary>
    ''' strElem must be exactly "left", "center" or "right" in lowercase; any other value changes
    ''' nothing. The attribute is set on the first matching slot element.
    ''' </summary>
    Friend Sub UpdateAlignment(bIsHeader As Boolean, strElem As String, strAlign As String)
        If bIsHeader Then
            Select Case strElem
                Case "left"
                    m_XHeader.Elements("Left").@align = strAlign
                Case "center"
                    m_XHeader.Elements("Center").@align = strAlign
                Case "right"
                    m_XHeader.Elements("Right").@align = strAlign
            End Select
        Else
            Select Case strElem
                Case "left"
                    m_XFooter.Elements("Left").@align = strAlign
                Case "center"
                    m_XFooter.Elements("Center").@align = strAlign
                Case "right"
                    m_XFooter.Elements("Right").@align = strAlign
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Returns "" for an unknown slot name. For a known slot with no align attribute, it returns
    ''' Nothing.
    ''' </summary>
    Friend Function GetAlignment(bIsHeader As Boolean, strElem As String) As String
        Dim strAlign As String
        If bIsHeader Then
            Select Case strElem
                Case "left"
                    strAlign = m_XHeader.Elements("Left").@align
                Case "center"
                    strAlign = m_XHeader.Elements("Center").@align
                Case "right"
                    strAlign = m_XHeader.Elements("Right").@align
                Case Else
                    strAlign = ""
            End Select
        Else
            Select Case strElem
                Case "left"
                    strAlign = m_XFooter.Elements("Left").@align
                Case "center"
                    strAlign = m_XFooter.Elements("Center").@align
                Case "right"
                    strAlign = m_XFooter.Elements("Right").@align
                Case Else
                    strAlign = ""
            End Select
        End If
        Return strAlign
    End Function

    ''' <summary>
    ''' Sections whose Comment ends with "Page" are the separator pages made by
    ''' GenerateSeparatorPage, such as "CoverPage". They keep their own header and footer and are
    ''' skipped. For other sections, a disabled header or footer is actively cleared, so content
    ''' added earlier to that section is removed.
    ''' </summary>
    Friend Sub AddHeaderFooters(sect As MigraDocCore.DocumentObjectModel.Section, dblSectionPrintWidth As Double)
        If Not sect.Comment.EndsWith("Page") Then
            If IncludeHeaders Then
                AddHeaders(sect, dblSectionPrintWidth)
            Else
                sect.Headers.Primary.Elements.Clear()
            End If
            If IncludeFooters Then
                AddFooters(sect, dblSectionPrintWidth)
            Else
                sect.Footers.Primary.Elements.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a one-row table in the section's primary header with equal-width columns.
    ''' dblSectionPrintWidth is taken as centimetres. For example, 18 cm with layout "3" gives three
    ''' 6 cm columns, and with layout "2" two 9 cm columns.
    ''' </summary>
    Friend Sub AddHeaders(sect As MigraDocCore.DocumentObjectModel.Section, dblSectionPrintWidth As Double)
        Dim intNumItems As Integer
        Dim tbl As MigraDocCore.DocumentObjectModel.Tables.Table = sect.Headers.Primary.AddTable
        ' The layout attribute is compared as text, so "3" matches but " 3" or a missing attribute
        ' falls to Case Else.
        Select Case m_XHeader.@layout
            Case "3"
                intNumItems = 3
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
            Case "2"
                intNumItems = 2
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
            Case "1"
                intNumItems = 1
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
            Case Else
                ' An unrecognised layout is written back as 1, so later calls to GetNumberOfPanels
                ' parse a valid integer.
                m_XHeader.@layout = 1
                intNumItems = 1
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
        End Select

        Dim row As MigraDocCore.DocumentObjectModel.Tables.Row = tbl.AddRow
        ' The separator line for a header is the row's bottom border, in dark grey.
        If m_XHeader.@seperator = "true" Then
            row.Borders.Bottom.Color = MigraDocCore.DocumentObjectModel.Colors.DarkGray
            row.Borders.Bottom.Visible = True
        End If
        ' Two panels use the Left and Right slots and skip Center; one panel uses only Center.
        ' Single throws if the slot is missing or appears twice.
        Select Case intNumItems
            Case 3
                SetHFMigElem(row.Cells(0), m_XHeader.Elements("Left").Single)
                SetHFMigElem(row.Cells(1), m_XHeader.Elements("Center").Single)
                SetHFMigElem(row.Cells(2), m_XHeader.Elements("Right").Single)
            Case 2
                SetHFMigElem(row.Cells(0), m_XHeader.Elements("Left").Single)
                SetHFMigElem(row.Cells(1), m_XHeader.Elements("Right").Single)
            Case 1
                SetHFMigElem(row.Cells(0), m_XHeader.Elements("Center").Single)
        End Select
    End Sub

    ''' <summary>
    ''' Mirror of AddHeaders for the primary footer, using the footer's layout, separator and slots.
    ''' </summary>
    Friend Sub AddFooters(sect As MigraDocCore.DocumentObjectModel.Section, dblSectionPrintWidth As Double)
        Dim intNumItems As Integer
        Dim tbl As MigraDocCore.DocumentObjectModel.Tables.Table = sect.Footers.Primary.AddTable
        Select Case m_XFooter.@layout
            Case "3"
                intNumItems = 3
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
            Case "2"
                intNumItems = 2
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
            Case "1"
                intNumItems = 1
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
            Case Else
                m_XFooter.@layout = 1
                intNumItems = 1
                Dim dblColWidthInCM As Double = dblSectionPrintWidth / intNumItems
                tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblColWidthInCM))
        End Select
        Dim row As MigraDocCore.DocumentObjectModel.Tables.Row = tbl.AddRow
        ' In a single-line If, both statements after Then are conditional. The footer separator is
        ' drawn as the row's top border.
        If m_XFooter.@seperator = "true" Then row.Borders.Top.Color = MigraDocCore.DocumentObjectModel.Colors.DarkGray : row.Borders.Top.Visible = True

        Select Case intNumItems
            Case 3
                SetHFMigElem(row.Cells(0), m_XFooter.Elements("Left").Single)
                SetHFMigElem(row.Cells(1), m_XFooter.Elements("Center").Single)
                SetHFMigElem(row.Cells(2), m_XFooter.Elements("Right").Single)
            Case 2
                SetHFMigElem(row.Cells(0), m_XFooter.Elements("Left").Single)
                SetHFMigElem(row.Cells(1), m_XFooter.Elements("Right").Single)
            Case 1
                SetHFMigElem(row.Cells(0), m_XFooter.Elements("Center").Single)
        End Select

    End Sub

    ''' <summary>
    ''' ParseNodeText adds the paragraph and sets its alignment. The cell's own format is then
    ''' aligned too when align is one of the three known words; any other non-empty value leaves the
    ''' cell format unchanged.
    ''' </summary>
    Private Sub SetHFMigElem(ByRef cl As MigraDocCore.DocumentObjectModel.Tables.Cell, xHFelem As XElement)
        Me.ParseNodeText(xHFelem, cl.AddParagraph)
        If xHFelem.@align <> "" Then
            Select Case xHFelem.@align
                Case "right"
                    cl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                Case "left"
                    cl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                Case "center"
                    cl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            End Select
        End If
    End Sub


    ''' <summary>
    ''' When the slot has element content, the whole slot element, including its align attribute, is
    ''' what gets transformed. An empty slot is replaced by an empty Txt element so the transform
    ''' still yields editor HTML.
    ''' </summary>
    Friend Function GetHTMLHF_Left(bIsHeader As Boolean) As String
        Dim xmlDoc As New XmlDocument
        If bIsHeader Then
            If (m_XHeader.Elements("Left").Descendants.Any) Then
                xmlDoc.LoadXml(m_XHeader.Elements("Left").First.ToString)
            Else
                xmlDoc.LoadXml("<Txt/>")
            End If
        Else
            If (m_XFooter.Elements("Left").Descendants.Any) Then
                xmlDoc.LoadXml(m_XFooter.Elements("Left").First.ToString)
            Else
                xmlDoc.LoadXml("<Txt/>")
            End If
        End If

        ' convertXMLtoHTML fills in image file paths before transforming.
        Return convertXMLtoHTML(xmlDoc)
    End Function
    ''' <summary>
    ''' Center slot version of GetHTMLHF_Left, with the same empty-slot fallback.
    ''' </summary>
    Friend Function GetHTMLHF_Center(bIsHeader As Boolean) As String
        Dim xmlDoc As New XmlDocument

        If bIsHeader Then
            If (m_XHeader.Elements("Center").Descendants.Any) Then
                xmlDoc.LoadXml(m_XHeader.Elements("Center").First.ToString)
            Else
                xmlDoc.LoadXml("<Txt/>")
            End If
        Else
            If (m_XFooter.Elements("Center").Descendants.Any) Then
                xmlDoc.LoadXml(m_XFooter.Elements("Center").First.ToString)
            Else
                xmlDoc.LoadXml("<Txt/>")
            End If
        End If

        Return convertXMLtoHTML(xmlDoc)
    End Function
    ''' <summary>
    ''' Right slot version of GetHTMLHF_Left, with the same empty-slot fallback.
    ''' </summary>
    Friend Function GetHTMLHF_Right(bIsHeader As Boolean) As String
        Dim xmlDoc As New XmlDocument

        If bIsHeader Then
            If (m_XHeader.Elements("Right").Descendants.Any) Then
                xmlDoc.LoadXml(m_XHeader.Elements("Right").First.ToString)
            Else
                xmlDoc.LoadXml("<Txt/>")
            End If
        Else
            If (m_XFooter.Elements("Right").Descendants.Any) Then
                xmlDoc.LoadXml(m_XFooter.Elements("Right").First.ToString)
            Else
                xmlDoc.LoadXml("<Txt/>")
            End If
        End If

        Return convertXMLtoHTML(xmlDoc)
    End Function

    ''' <summary>
    ''' Integer.Parse throws if layout is missing or not an integer. AddHeaders/AddFooters normalise
    ''' an invalid value to 1 only when they run.
    ''' </summary>
    Friend Function GetNumberOfPanels(bIsHeader As Boolean) As Integer
        If bIsHeader Then
            Return Integer.Parse(m_XHeader.@layout)
        Else
            Return Integer.Parse(m_XFooter.@layout)
        End If
    End Function
    ''' <summary>
    ''' Boolean.Parse ignores case, so both "True" and "true" work, but it throws if the attribute
    ''' is missing.
    ''' </summary>
    Friend Function GetSeperatorState(bIsHeader As Boolean) As Boolean
        If bIsHeader Then
            Return Boolean.Parse(m_XHeader.@seperator)
        Else
            Return Boolean.Parse(m_XFooter.@seperator)
        End If

    End Function

#End Region

#Region "Seperator Pages"
    ''' <summary>
    ''' The three slots of a separator page. They map to the Header, Body and Footer child elements.
    ''' </summary>
    Enum enPageElems
        Header = 0
        Body = 1
        Footer = 2
    End Enum
    ''' <summary>
    ''' Page kinds. Each maps to the element of the same name in the separator-page document.
    ''' </summary>
    Enum enSeperatorPages
        Cover = 0
        Chapter = 1
        Group = 2
        System = 3
        Appendix = 4
        Section = 5
    End Enum
    Friend Property SeperatorPages() As XDocument
        Get
            Return m_xSeperatorPages
        End Get
        Set(ByVal value As XDocument)
            ' VerifySeparatorPageXML may replace the document with a newly built one. After
            ' setting, the held document is not necessarily the instance that was passed in.
            m_xSeperatorPages = value
            VerifySeparatorPageXML()
        End Set
    End Property
    ''' <summary>
    ''' Adds any missing page kind by copying it from the default resource. If the document then
    ''' holds more than one Cover, it is rebuilt under a new Pages root with only the first element
    ''' of each kind. Only the Cover count triggers the rebuild.
    ''' </summary>
    Private Sub VerifySeparatorPageXML()
        Dim xDefaultSeperators As XDocument = XDocument.Parse(My.Resources.DefaultSeparators)
        ' Descendants looks anywhere in the document, so a page kind nested below the root counts
        ' as present. Added defaults always go directly under the root.
        If Not m_xSeperatorPages.Descendants("Cover").Any Then m_xSeperatorPages.Root.Add(xDefaultSeperators.Descendants("Cover").FirstOrDefault)
        If Not m_xSeperatorPages.Descendants("Chapter").Any Then m_xSeperatorPages.Root.Add(xDefaultSeperators.Descendants("Chapter").FirstOrDefault)
        If Not m_xSeperatorPages.Descendants("Group").Any Then m_xSeperatorPages.Root.Add(xDefaultSeperators.Descendants("Group").FirstOrDefault)
        If Not m_xSeperatorPages.Descendants("System").Any Then m_xSeperatorPages.Root.Add(xDefaultSeperators.Descendants("System").FirstOrDefault)
        If Not m_xSeperatorPages.Descendants("Appendix").Any Then m_xSeperatorPages.Root.Add(xDefaultSeperators.Descendants("Appendix").FirstOrDefault)
        If Not m_xSeperatorPages.Descendants("Section").Any Then m_xSeperatorPages.Root.Add(xDefaultSeperators.Descendants("Section").FirstOrDefault)
        If m_xSeperatorPages.Descendants("Cover").Count > 1 Then
            Dim xNDoc As XDocument = XDocument.Parse("<Pages/>")
            xNDoc.Root.Add(m_xSeperatorPages.Descendants("Cover").FirstOrDefault)
            xNDoc.Root.Add(m_xSeperatorPages.Descendants("Chapter").FirstOrDefault)
            xNDoc.Root.Add(m_xSeperatorPages.Descendants("Group").FirstOrDefault)
            xNDoc.Root.Add(m_xSeperatorPages.Descendants("System").FirstOrDefault)
            xNDoc.Root.Add(m_xSeperatorPages.Descendants("Appendix").FirstOrDefault)
            xNDoc.Root.Add(m_xSeperatorPages.Descendants("Section").FirstOrDefault)
            m_xSeperatorPages = xNDoc
        End If
    End Sub

    ''' <summary>
    ''' Null input becomes empty HTML. The target is the first matching slot under the first page
    ''' element of the requested kind that has one. An unknown kind or slot leaves xelem as Nothing,
    ''' and the input is dropped without being converted.
    ''' </summary>
    Friend Sub SetSeperatorElement(pageType As enSeperatorPages, elemName As enPageElems, strInput As String)
        If strInput Is Nothing Then strInput = ""

        Dim xelem As XElement = Nothing
        Select Case pageType
            Case enSeperatorPages.Cover
                Select Case elemName
                    Case enPageElems.Header
                        xelem = m_xSeperatorPages.Descendants("Cover").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        xelem = m_xSeperatorPages.Descendants("Cover").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        xelem = m_xSeperatorPages.Descendants("Cover").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Chapter
                Select Case elemName
                    Case enPageElems.Header
                        xelem = m_xSeperatorPages.Descendants("Chapter").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        xelem = m_xSeperatorPages.Descendants("Chapter").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        xelem = m_xSeperatorPages.Descendants("Chapter").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Group
                Select Case elemName
                    Case enPageElems.Header
                        xelem = m_xSeperatorPages.Descendants("Group").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        xelem = m_xSeperatorPages.Descendants("Group").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        xelem = m_xSeperatorPages.Descendants("Group").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.System
                Select Case elemName
                    Case enPageElems.Header
                        xelem = m_xSeperatorPages.Descendants("System").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        xelem = m_xSeperatorPages.Descendants("System").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        xelem = m_xSeperatorPages.Descendants("System").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Section
                Select Case elemName
                    Case enPageElems.Header
                        xelem = m_xSeperatorPages.Descendants("Section").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        xelem = m_xSeperatorPages.Descendants("Section").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        xelem = m_xSeperatorPages.Descendants("Section").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Appendix
                Select Case elemName
                    Case enPageElems.Header
                        xelem = m_xSeperatorPages.Descendants("Appendix").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        xelem = m_xSeperatorPages.Descendants("Appendix").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        xelem = m_xSeperatorPages.Descendants("Appendix").Elements("Footer").FirstOrDefault
                End Select
            Case Else

        End Select
        If Not xelem Is Nothing Then
            Dim xInputElem = HtmlValidator.convertHTMLtoXML(strInput)
            CleanUpUnwantedImages(xelem, xInputElem)
            xelem.Descendants.Remove()
            ' AddFirst puts the new content before any non-element nodes left in the slot. Only
            ' element descendants were removed.
            xelem.AddFirst(xInputElem)
        End If
    End Sub
    ''' <summary>
    ''' The kind and slot must resolve to an element. GetSeperatorXElement returns Nothing
    ''' otherwise, and Descendants would then be called on Nothing. An empty slot is transformed as
    ''' an empty Txt element.
    ''' </summary>
    Friend Function GetSeperatorElement(pageType As enSeperatorPages, elemName As enPageElems) As String

        Dim xmlDoc As New XmlDocument
        Dim xElem As XElement = GetSeperatorXElement(pageType, elemName)
        If xElem.Descendants.Any Then
            xmlDoc.LoadXml(xElem.ToString)
        Else
            xmlDoc.LoadXml("<Txt/>")
        End If
        Return convertXMLtoHTML(xmlDoc)
    End Function
    ''' <summary>
    ''' Falls through to the function's default Nothing when the enum value matches no case or the
    ''' page has no such slot. GenerateElement and GetSeperatorElement both depend on this lookup.
    ''' </summary>
    Public Function GetSeperatorXElement(pageType As enSeperatorPages, elemName As enPageElems) As XElement
        Select Case pageType
            Case enSeperatorPages.Cover
                Select Case elemName
                    Case enPageElems.Header
                        Return m_xSeperatorPages.Descendants("Cover").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        Return m_xSeperatorPages.Descendants("Cover").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        Return m_xSeperatorPages.Descendants("Cover").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Chapter
                Select Case elemName
                    Case enPageElems.Header
                        Return m_xSeperatorPages.Descendants("Chapter").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        Return m_xSeperatorPages.Descendants("Chapter").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        Return m_xSeperatorPages.Descendants("Chapter").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Group
                Select Case elemName
                    Case enPageElems.Header
                        Return m_xSeperatorPages.Descendants("Group").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        Return m_xSeperatorPages.Descendants("Group").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        Return m_xSeperatorPages.Descendants("Group").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.System
                Select Case elemName
                    Case enPageElems.Header
                        Return m_xSeperatorPages.Descendants("System").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        Return m_xSeperatorPages.Descendants("System").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        Return m_xSeperatorPages.Descendants("System").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Section
                Select Case elemName
                    Case enPageElems.Header
                        Return m_xSeperatorPages.Descendants("Section").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        Return m_xSeperatorPages.Descendants("Section").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        Return m_xSeperatorPages.Descendants("Section").Elements("Footer").FirstOrDefault
                End Select
            Case enSeperatorPages.Appendix
                Select Case elemName
                    Case enPageElems.Header
                        Return m_xSeperatorPages.Descendants("Appendix").Elements("Header").FirstOrDefault
                    Case enPageElems.Body
                        Return m_xSeperatorPages.Descendants("Appendix").Elements("Body").FirstOrDefault
                    Case enPageElems.Footer
                        Return m_xSeperatorPages.Descendants("Appendix").Elements("Footer").FirstOrDefault
                End Select
            Case Else

        End Select

    End Function


    ''' <summary>
    ''' The height is stored in points as HeadHeight on the first element of the kind.
    ''' GenerateSeparatorPage uses a non-zero value instead of the normal header height when it
    ''' sizes the top margin.
    ''' </summary>
    Friend Sub SetSeperatorHeaderHeight(pageType As enSeperatorPages, dblHeight As Double)
        Select Case pageType
            Case enSeperatorPages.Cover
                m_xSeperatorPages.Descendants("Cover").@HeadHeight = dblHeight
            Case enSeperatorPages.Chapter
                m_xSeperatorPages.Descendants("Chapter").@HeadHeight = dblHeight
            Case enSeperatorPages.Group
                m_xSeperatorPages.Descendants("Group").@HeadHeight = dblHeight
            Case enSeperatorPages.Section
                m_xSeperatorPages.Descendants("Section").@HeadHeight = dblHeight
            Case enSeperatorPages.System
                m_xSeperatorPages.Descendants("System").@HeadHeight = dblHeight
            Case enSeperatorPages.Appendix
                m_xSeperatorPages.Descendants("Appendix").@HeadHeight = dblHeight
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Any read or conversion failure is swallowed and returns 0. GenerateSeparatorPage treats 0 as
    ''' "use the normal header height".
    ''' </summary>
    Friend Function GetSeperatorHeaderHeight(pageType As enSeperatorPages) As Double
        Try
            Select Case pageType
                Case enSeperatorPages.Cover
                    Return CDbl(m_xSeperatorPages.Descendants("Cover").@HeadHeight)
                Case enSeperatorPages.Chapter
                    Return CDbl(m_xSeperatorPages.Descendants("Chapter").@HeadHeight)
                Case enSeperatorPages.Group
                    Return CDbl(m_xSeperatorPages.Descendants("Group").@HeadHeight)
                Case enSeperatorPages.Section
                    Return CDbl(m_xSeperatorPages.Descendants("Section").@HeadHeight)
                Case enSeperatorPages.System
                    Return CDbl(m_xSeperatorPages.Descendants("System").@HeadHeight)
                Case enSeperatorPages.Appendix
                    Return CDbl(m_xSeperatorPages.Descendants("Appendix").@HeadHeight)
                Case Else

            End Select
        Catch ex As Exception

        End Try

        Return 0
    End Function
    ''' <summary>
    ''' An unknown kind returns layout 1. The value selects the body placement in
    ''' GenerateSeparatorPage and the fallback alignment in GetSeperatorElementAlignment.
    ''' </summary>
    Friend Function GetSeperatorLayout(pageType As enSeperatorPages) As Integer
        Select Case pageType
            Case enSeperatorPages.Cover
                Return CInt(m_xSeperatorPages.Descendants("Cover").@layout)
            Case enSeperatorPages.Chapter
                Return CInt(m_xSeperatorPages.Descendants("Chapter").@layout)
            Case enSeperatorPages.Group
                Return CInt(m_xSeperatorPages.Descendants("Group").@layout)
            Case enSeperatorPages.Section
                Return CInt(m_xSeperatorPages.Descendants("Section").@layout)
            Case enSeperatorPages.System
                Return CInt(m_xSeperatorPages.Descendants("System").@layout)
            Case enSeperatorPages.Appendix
                Return CInt(m_xSeperatorPages.Descendants("Appendix").@layout)
            Case Else
                Return 1
        End Select
    End Function
    ''' <summary>
    ''' Values are stored without a range check. GenerateSeparatorPage gives 2–6 their own
    ''' placements and centres anything else.
    ''' </summary>
    Friend Sub SetSeperatorLayout(pageType As enSeperatorPages, intLayout As Integer)
        Select Case pageType
            Case enSeperatorPages.Cover
                m_xSeperatorPages.Descendants("Cover").@layout = intLayout
            Case enSeperatorPages.Chapter
                m_xSeperatorPages.Descendants("Chapter").@layout = intLayout
            Case enSeperatorPages.Group
                m_xSeperatorPages.Descendants("Group").@layout = intLayout
            Case enSeperatorPages.Section
                m_xSeperatorPages.Descendants("Section").@layout = intLayout
            Case enSeperatorPages.System
                m_xSeperatorPages.Descendants("System").@layout = intLayout
            Case enSeperatorPages.Appendix
                m_xSeperatorPages.Descendants("Appendix").@layout = intLayout
        End Select

    End Sub

    ''' <summary>
    ''' Returns the slot's align value. If that is empty or missing, the result comes from the page
    ''' layout. In VB, Nothing compares equal to "", so a missing attribute also falls back.
    ''' Example: a Chapter slot without align and layout 2 returns "right"; with layout 3, "left";
    ''' with any other layout, "center".
    ''' </summary>
    Friend Function GetSeperatorElementAlignment(pageType As enSeperatorPages, elemName As enPageElems) As String
        Dim strAlignment As String
        Dim strSepAlignment As String = ""
        Select Case pageType
            Case enSeperatorPages.Cover
                Select Case elemName
                    Case enPageElems.Header
                        strSepAlignment = m_xSeperatorPages.Descendants("Cover").Elements("Header").@align
                    Case enPageElems.Body
                        strSepAlignment = m_xSeperatorPages.Descendants("Cover").Elements("Body").@align
                    Case enPageElems.Footer
                        strSepAlignment = m_xSeperatorPages.Descendants("Cover").Elements("Footer").@align
                End Select
            Case enSeperatorPages.Chapter
                Select Case elemName
                    Case enPageElems.Header
                        strSepAlignment = m_xSeperatorPages.Descendants("Chapter").Elements("Header").@align
                    Case enPageElems.Body
                        strSepAlignment = m_xSeperatorPages.Descendants("Chapter").Elements("Body").@align
                    Case enPageElems.Footer
                        strSepAlignment = m_xSeperatorPages.Descendants("Chapter").Elements("Footer").@align
                End Select
            Case enSeperatorPages.Group
                Select Case elemName
                    Case enPageElems.Header
                        strSepAlignment = m_xSeperatorPages.Descendants("Group").Elements("Header").@align
                    Case enPageElems.Body
                        strSepAlignment = m_xSeperatorPages.Descendants("Group").Elements("Body").@align
                    Case enPageElems.Footer
                        strSepAlignment = m_xSeperatorPages.Descendants("Group").Elements("Footer").@align
                End Select
            Case enSeperatorPages.System
                Select Case elemName
                    Case enPageElems.Header
                        strSepAlignment = m_xSeperatorPages.Descendants("System").Elements("Header").@align
                    Case enPageElems.Body
                        strSepAlignment = m_xSeperatorPages.Descendants("System").Elements("Body").@align
                    Case enPageElems.Footer
                        strSepAlignment = m_xSeperatorPages.Descendants("System").Elements("Footer").@align
                End Select
            Case enSeperatorPages.Section
                Select Case elemName
                    Case enPageElems.Header
                        strSepAlignment = m_xSeperatorPages.Descendants("Section").Elements("Header").@align
                    Case enPageElems.Body
                        strSepAlignment = m_xSeperatorPages.Descendants("Section").Elements("Body").@align
                    Case enPageElems.Footer
                        strSepAlignment = m_xSeperatorPages.Descendants("Section").Elements("Footer").@align
                End Select
            Case enSeperatorPages.Appendix
                Select Case elemName
                    Case enPageElems.Header
                        strSepAlignment = m_xSeperatorPages.Descendants("Appendix").Elements("Header").@align
                    Case enPageElems.Body
                        strSepAlignment = m_xSeperatorPages.Descendants("Appendix").Elements("Body").@align
                    Case enPageElems.Footer
                        strSepAlignment = m_xSeperatorPages.Descendants("Appendix").Elements("Footer").@align
                End Select
            Case Else

        End Select
        If strSepAlignment = "" Then
            Select Case GetSeperatorLayout(pageType)
                Case 2
                    strAlignment = "right"
                Case 3
                    strAlignment = "left"
                Case Else
                    strAlignment = "center"
            End Select
        Else
            strAlignment = strSepAlignment
        End If
        Return strAlignment
    End Function
    ''' <summary>
    ''' Writes align on the first matching slot. Unknown kinds or slots change nothing.
    ''' </summary>
    Friend Sub SetSeperatorElementAlignment(pageType As enSeperatorPages, elemName As enPageElems, strAlign As String)
        Select Case pageType
            Case enSeperatorPages.Cover
                Select Case elemName
                    Case enPageElems.Header
                        m_xSeperatorPages.Descendants("Cover").Elements("Header").@align = strAlign
                    Case enPageElems.Body
                        m_xSeperatorPages.Descendants("Cover").Elements("Body").@align = strAlign
                    Case enPageElems.Footer
                        m_xSeperatorPages.Descendants("Cover").Elements("Footer").@align = strAlign
                End Select
            Case enSeperatorPages.Chapter
                Select Case elemName
                    Case enPageElems.Header
                        m_xSeperatorPages.Descendants("Chapter").Elements("Header").@align = strAlign
                    Case enPageElems.Body
                        m_xSeperatorPages.Descendants("Chapter").Elements("Body").@align = strAlign
                    Case enPageElems.Footer
                        m_xSeperatorPages.Descendants("Chapter").Elements("Footer").@align = strAlign
                End Select
            Case enSeperatorPages.Group
                Select Case elemName
                    Case enPageElems.Header
                        m_xSeperatorPages.Descendants("Group").Elements("Header").@align = strAlign
                    Case enPageElems.Body
                        m_xSeperatorPages.Descendants("Group").Elements("Body").@align = strAlign
                    Case enPageElems.Footer
                        m_xSeperatorPages.Descendants("Group").Elements("Footer").@align = strAlign
                End Select
            Case enSeperatorPages.System
                Select Case elemName
                    Case enPageElems.Header
                        m_xSeperatorPages.Descendants("System").Elements("Header").@align = strAlign
                    Case enPageElems.Body
                        m_xSeperatorPages.Descendants("System").Elements("Body").@align = strAlign
                    Case enPageElems.Footer
                        m_xSeperatorPages.Descendants("System").Elements("Footer").@align = strAlign
                End Select
            Case enSeperatorPages.Section
                Select Case elemName
                    Case enPageElems.Header
                        m_xSeperatorPages.Descendants("Section").Elements("Header").@align = strAlign
                    Case enPageElems.Body
                        m_xSeperatorPages.Descendants("Section").Elements("Body").@align = strAlign
                    Case enPageElems.Footer
                        m_xSeperatorPages.Descendants("Section").Elements("Footer").@align = strAlign
                End Select
            Case enSeperatorPages.Appendix
                Select Case elemName
                    Case enPageElems.Header
                        m_xSeperatorPages.Descendants("Appendix").Elements("Header").@align = strAlign
                    Case enPageElems.Body
                        m_xSeperatorPages.Descendants("Appendix").Elements("Body").@align = strAlign
                    Case enPageElems.Footer
                        m_xSeperatorPages.Descendants("Appendix").Elements("Footer").@align = strAlign
                End Select
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' strElemName must exactly match an existing child such as "Header", since XML names are
    ''' case-sensitive. If no such child exists, FirstOrDefault returns Nothing and the assignment
    ''' dereferences it.
    ''' </summary>
    Friend Sub SetSeperatorElementAlignment(pageType As enSeperatorPages, strElemName As String, strAlign As String)
        Select Case pageType
            Case enSeperatorPages.Cover
                m_xSeperatorPages.Descendants("Cover").Elements(strElemName).FirstOrDefault.@align = strAlign
            Case enSeperatorPages.Group
                m_xSeperatorPages.Descendants("Group").Elements(strElemName).FirstOrDefault.@align = strAlign
            Case enSeperatorPages.Chapter
                m_xSeperatorPages.Descendants("Chapter").Elements(strElemName).FirstOrDefault.@align = strAlign
            Case enSeperatorPages.System
                m_xSeperatorPages.Descendants("System").Elements(strElemName).FirstOrDefault.@align = strAlign
            Case enSeperatorPages.Section
                m_xSeperatorPages.Descendants("Section").Elements(strElemName).FirstOrDefault.@align = strAlign
            Case enSeperatorPages.Appendix
                m_xSeperatorPages.Descendants("Appendix").Elements(strElemName).FirstOrDefault.@align = strAlign
            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' CBool accepts "True" or "true". An unknown kind returns False.
    ''' </summary>
    Friend Function IsSeparatorPageIncluded(pageType As enSeperatorPages) As Boolean
        Select Case pageType
            Case enSeperatorPages.Cover
                Return CBool(m_xSeperatorPages.Descendants("Cover").@included)
            Case enSeperatorPages.Chapter
                Return CBool(m_xSeperatorPages.Descendants("Chapter").@included)
            Case enSeperatorPages.Group
                Return CBool(m_xSeperatorPages.Descendants("Group").@included)
            Case enSeperatorPages.Section
                Return CBool(m_xSeperatorPages.Descendants("Section").@included)
            Case enSeperatorPages.System
                Return CBool(m_xSeperatorPages.Descendants("System").@included)
            Case enSeperatorPages.Appendix
                Return CBool(m_xSeperatorPages.Descendants("Appendix").@included)
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Stores the Boolean's text form, "True" or "False", which IsSeparatorPageIncluded reads back
    ''' with CBool.
    ''' </summary>
    Friend Sub SetSeparatorPageIncluded(pageType As enSeperatorPages, bIncluded As Boolean)
        Select Case pageType
            Case enSeperatorPages.Cover
                m_xSeperatorPages.Descendants("Cover").@included = bIncluded
            Case enSeperatorPages.Chapter
                m_xSeperatorPages.Descendants("Chapter").@included = bIncluded
            Case enSeperatorPages.Group
                m_xSeperatorPages.Descendants("Group").@included = bIncluded
            Case enSeperatorPages.Section
                m_xSeperatorPages.Descendants("Section").@included = bIncluded
            Case enSeperatorPages.System
                m_xSeperatorPages.Descendants("System").@included = bIncluded
            Case enSeperatorPages.Appendix
                m_xSeperatorPages.Descendants("Appendix").@included = bIncluded
        End Select
    End Sub

#End Region
    ''' <summary>
    ''' Reloads the default separator pages from the resource without running
    ''' VerifySeparatorPageXML, then recompiles the translator.
    ''' </summary>
    Public Sub NewCov()
        m_xSeperatorPages = XDocument.Parse(My.Resources.DefaultSeparators)
        InitTranslator()
    End Sub

    ''' <summary>
    ''' Script blocks in the stylesheet are allowed. With a Nothing resolver, xsl:import or
    ''' xsl:include references in it cannot be resolved. The resource text is encoded to bytes so
    ''' XmlReader can read it from a stream.
    ''' </summary>
    Private Sub InitTranslator()
        Dim xsltSetting As New System.Xml.Xsl.XsltSettings()
        xsltSetting.EnableScript = True
        m_xmlOMtoHTML = New System.Xml.Xsl.XslCompiledTransform
        Using ms As New IO.MemoryStream(Encoding.Default.GetBytes(My.Resources.PageXmlToHtml))
            Using xr As XmlReader = XmlReader.Create(ms)
                m_xmlOMtoHTML.Load(xr, xsltSetting, Nothing)
            End Using
        End Using

    End Sub

#Region " Helper Function"
    Private Function convertXMLtoHTML(xmlDoc As XmlDocument) As String
        Dim tempImgPath As String
        Dim imgId As Guid

        Dim sbRS As New StringBuilder()

        If xmlDoc.SelectNodes("//HFImg").Count <> 0 Then
            For Each imgElm As XmlElement In xmlDoc.SelectNodes("//HFImg")
                tempImgPath = imgElm.GetAttribute("guid")
                If tempImgPath IsNot Nothing Then
                    If Guid.TryParse(tempImgPath, imgId) = True Then
                        Try
                            imgElm.SetAttribute("src", "file:///" & PublishingManager.SharedManager.Spec.GetObjectStoreByID(imgId).GetTempLocation())
                        Catch ex As Exception
                            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
                        End Try
                    End If
                End If

            Next
        End If

        Dim hfws As New XmlWriterSettings()
        ' Fragment conformance lets the transform output several top-level nodes, or none, without
        ' failing.
        hfws.ConformanceLevel = ConformanceLevel.Fragment

        Dim hfw As XmlWriter = XmlWriter.Create(sbRS, hfws)
        m_xmlOMtoHTML.Transform(xmlDoc, Nothing, hfw)
        ' Closing flushes the writer into the StringBuilder. Reading it earlier could return
        ' incomplete HTML.
        hfw.Close()
        Return sbRS.ToString()
    End Function

#End Region

#Region "Generate Separator Pages"

    ''' <summary>
    ''' Marked obsolete with the error flag set, so any call to it fails to compile. It lays the
    ''' separator page out as a five-column table instead of paragraphs.
    ''' </summary>
    <Obsolete("", True)>
    Friend Sub GenerateSeparatorPageInTable(ByRef doc As MigraDocCore.DocumentObjectModel.Document, pageToRender As enSeperatorPages, Optional bShowConstructionLines As Boolean = False)
        Dim sect As MigraDocCore.DocumentObjectModel.Section = doc.AddSection
        sect.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Portrait
        sect.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4

        Select Case pageToRender
            Case enSeperatorPages.Cover
                sect.Comment = "CoverPage"
            Case enSeperatorPages.Chapter
                sect.Comment = "ChapterPage"
            Case enSeperatorPages.Group
                sect.Comment = "GroupPage"
            Case enSeperatorPages.Section
                sect.Comment = "SectionPage"
            Case enSeperatorPages.System
                sect.Comment = "SystemPage"
            Case enSeperatorPages.Appendix
                sect.Comment = "AppendixPage"
        End Select

        sect.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)
        sect.PageSetup.LeftMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(1.5)
        sect.PageSetup.RightMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(2)
        sect.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5)

        Dim tbl As MigraDocCore.DocumentObjectModel.Tables.Table = sect.AddTable
        ' Four equal content columns share the default page width minus 4 cm, after a 0.5 cm
        ' spacer column. Example: a 21 cm wide page gives (21 − 4) / 4 = 4.25 cm per column.
        Dim dblCellWidthInCM As Double = doc.DefaultPageSetup.PageWidth.Centimeter - 4
        dblCellWidthInCM = (dblCellWidthInCM / 4)
        tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(0.5))
        tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellWidthInCM))
        tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellWidthInCM))
        tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellWidthInCM))
        tbl.AddColumn(MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellWidthInCM))

        ' Row height unit: (page height − 3) / 4. Example: 29.7 cm gives 6.675 cm, so header and
        ' footer spacers are about 3.34 cm and body spacers about 10.01 cm.
        Dim dblCellHeightInCM As Double = doc.DefaultPageSetup.PageHeight.Centimeter
        dblCellHeightInCM -= 3
        dblCellHeightInCM = (dblCellHeightInCM / 4)

        Dim r As MigraDocCore.DocumentObjectModel.Tables.Row = tbl.AddRow
        Dim cl As MigraDocCore.DocumentObjectModel.Tables.Cell = r.Cells(0)
        ' Column 0 of each row holds an empty text frame whose height sets the row's minimum
        ' height.
        cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM / 2)
        cl = r.Cells(1)
        cl.MergeRight = 3
        GenerateElement(cl, pageToRender, enPageElems.Header)
        tbl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center

        r = tbl.AddRow
        cl = r.Cells(0)
        cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM + (dblCellHeightInCM / 2))
        ' Layout picks which merged cells hold the body. 2 spans columns 2–4, 3 spans 1–3, 4 and
        ' the default span 1–4, 6 spans 2–3, and 5 puts the body in the following row. Every
        ' branch except 5 also merges down into that extra row.
        Select Case GetSeperatorLayout(pageToRender)
            Case 2
                'Right
                tbl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                cl = r.Cells(2)
                cl.MergeRight = 2
                cl.MergeDown = 1
                GenerateElement(cl, pageToRender, enPageElems.Body)
                r = tbl.AddRow
                cl = r.Cells(0)
                cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM + (dblCellHeightInCM / 2))
            Case 3
                'Left
                tbl.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                cl = r.Cells(1)
                cl.MergeRight = 2
                cl.MergeDown = 1
                GenerateElement(cl, pageToRender, enPageElems.Body)
                r = tbl.AddRow
                cl = r.Cells(0)
                cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM + (dblCellHeightInCM / 2))
            Case 4
                'Top
                cl = r.Cells(1)
                cl.MergeRight = 3
                GenerateElement(cl, pageToRender, enPageElems.Body)
                r = tbl.AddRow
                cl = r.Cells(0)
                cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM + (dblCellHeightInCM / 2))
            Case 5
                'Bottom
                r = tbl.AddRow
                cl = r.Cells(0)
                cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM + (dblCellHeightInCM / 2))
                cl = r.Cells(1)
                cl.MergeRight = 3
                GenerateElement(cl, pageToRender, enPageElems.Body)
            Case 6
                'Column
                cl = r.Cells(2)
                cl.MergeRight = 1
                cl.MergeDown = 1
                GenerateElement(cl, pageToRender, enPageElems.Body)
                r = tbl.AddRow
                cl = r.Cells(0)
                cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM + (dblCellHeightInCM / 2))
            Case Else 'Center
                cl = r.Cells(1)
                cl.MergeRight = 3
                cl.MergeDown = 1
                GenerateElement(cl, pageToRender, enPageElems.Body)
                r = tbl.AddRow
                cl = r.Cells(0)
                cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM + (dblCellHeightInCM / 2))
        End Select

        r = tbl.AddRow
        cl = r.Cells(0)
        cl.AddTextFrame().Height = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(dblCellHeightInCM / 2)
        cl = r.Cells(1)
        cl.MergeRight = 3
        GenerateElement(cl, pageToRender, enPageElems.Footer)

        If bShowConstructionLines Then tbl.Borders.Visible = True

    End Sub

    ''' <summary>
    ''' Appends an A4 portrait section for one separator page. The section Comment is set to the
    ''' kind plus "Page", which AddHeaderFooters uses to skip the section and ParseNodeText uses to
    ''' choose revision tables.
    ''' </summary>
    Friend Sub GenerateSeparatorPage(ByRef doc As MigraDocCore.DocumentObjectModel.Document, pageToRender As enSeperatorPages, Optional bShowConstructionLines As Boolean = False)
        Dim sect As MigraDocCore.DocumentObjectModel.Section = doc.AddSection
        sect.PageSetup.Orientation = MigraDocCore.DocumentObjectModel.Orientation.Portrait
        sect.PageSetup.PageFormat = MigraDocCore.DocumentObjectModel.PageFormat.A4

        Select Case pageToRender
            Case enSeperatorPages.Cover
                sect.Comment = "CoverPage"
            Case enSeperatorPages.Chapter
                sect.Comment = "ChapterPage"
            Case enSeperatorPages.Group
                sect.Comment = "GroupPage"
            Case enSeperatorPages.Section
                sect.Comment = "SectionPage"
            Case enSeperatorPages.System
                sect.Comment = "SystemPage"
            Case enSeperatorPages.Appendix
                sect.Comment = "AppendixPage"
        End Select

        ' Starts from the publication's margins. The top and bottom values are then recomputed to
        ' leave room for the header and footer.
        sect.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Top)
        sect.PageSetup.LeftMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Left)
        sect.PageSetup.RightMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Right)
        sect.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Bottom)


        ' HeadHeight 0, whether unset or unreadable, means the separator page reserves space for
        ' the normal running header plus 0.5 cm. A set HeadHeight reserves that height plus 2.5
        ' cm.
        Dim dblHeight As Double = 0D
        dblHeight = GetSeperatorHeaderHeight(pageToRender)

        If dblHeight = 0D Then
            ' Example: a 2 cm top margin with a 0 pt header height gives 2 + 0 + 0.5 = 2.5 cm.
            ' With HeadHeight 72 pt (2.54 cm), the else branch gives 2 + 2.54 + 2.5 = 7.04 cm.
            sect.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Top + MigraDocCore.DocumentObjectModel.Unit.FromPoint(TypographicManager.SharedManager.GetHeaderHeight).Centimeter + 0.5)
        Else
            sect.PageSetup.TopMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Top + MigraDocCore.DocumentObjectModel.Unit.FromPoint(dblHeight).Centimeter + 2.5)
        End If
        ' The header starts at the normal top margin, while the enlarged TopMargin pushes the body
        ' below it.
        sect.PageSetup.HeaderDistance = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Top)
        sect.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(PageManager.SharedManager.MarginInCM_Bottom)
        ' The bottom margin grows by the running footer's height plus 9 pt. Example: 2 cm (about
        ' 56.7 pt) + 20 pt + 9 pt gives about 85.7 pt.
        sect.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromPoint(sect.PageSetup.BottomMargin.Point + TypographicManager.SharedManager.GetFooterHeight)
        sect.PageSetup.BottomMargin = MigraDocCore.DocumentObjectModel.Unit.FromPoint(sect.PageSetup.BottomMargin.Point + 9)

        ' The header is rebuilt from empty: one paragraph for the Header slot, then the optional
        ' watermark paragraph.
        sect.Headers.Primary.Elements.Clear()
        Dim para As MigraDocCore.DocumentObjectModel.Paragraph = sect.Headers.Primary.AddParagraph
        GenerateElement(para, pageToRender, enPageElems.Header)

        AddWatermark(sect.Headers.Primary)
        Dim bodyPara As MigraDocCore.DocumentObjectModel.Paragraph = sect.AddParagraph
        ' Placement by layout: 2 indents the body 5 cm from the left, 3 indents it 5 cm from the
        ' right, 4 and 5 set a 10 cm border distance below or above, 6 indents 3 cm on both sides,
        ' and any other value leaves the body unindented.
        Select Case GetSeperatorLayout(pageToRender)
            Case 2
                'Right
                bodyPara.Format.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(5)
                GenerateElement(bodyPara, pageToRender, enPageElems.Body)
            Case 3
                'Left
                bodyPara.Format.RightIndent = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(5)
                GenerateElement(bodyPara, pageToRender, enPageElems.Body)
            Case 4
                'Top
                bodyPara.Format.Borders.DistanceFromBottom = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(10)
                GenerateElement(bodyPara, pageToRender, enPageElems.Body)
            Case 5
                'Bottom
                bodyPara.Format.Borders.DistanceFromTop = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(10)
                GenerateElement(bodyPara, pageToRender, enPageElems.Body)
            Case 6
                'Column
                bodyPara.Format.LeftIndent = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(3)
                bodyPara.Format.RightIndent = MigraDocCore.DocumentObjectModel.Unit.FromCentimeter(3)
                GenerateElement(bodyPara, pageToRender, enPageElems.Body)
            Case Else 'Center
                GenerateElement(bodyPara, pageToRender, enPageElems.Body)
        End Select

        para = sect.Footers.Primary.AddParagraph
        GenerateElement(para, pageToRender, enPageElems.Footer)

    End Sub

    ''' <summary>
    ''' Adds an 18 × 24 cm image from a fixed file path, positioned relative to the page and wrapped
    ''' through so text runs over it. It does this only while the watermark feature toggle is on.
    ''' </summary>
    Friend Sub AddWatermark(header As MigraDocCore.DocumentObjectModel.HeaderFooter)
        If QUAVOVEXSpecificationUtil.FeatureToggle.IsFeatureEnabled("FT_Watermark") Then
            Dim shp As MigraDocCore.DocumentObjectModel.Shapes.Image = header.AddParagraph().AddImage(MigraDocCore.DocumentObjectModel.Shapes.ImageFile.FromFile("C:\WaterMark.png"))

            shp.Height = "24cm"
            shp.Width = "18cm"
            shp.RelativeVertical = MigraDocCore.DocumentObjectModel.Shapes.RelativeVertical.Page
            shp.RelativeHorizontal = MigraDocCore.DocumentObjectModel.Shapes.RelativeHorizontal.Page
            shp.WrapFormat.Style = MigraDocCore.DocumentObjectModel.Shapes.WrapStyle.Through
        End If
    End Sub

    ''' <summary>
    ''' ParseNodeText sets the alignment first, then this method sets it again. A non-empty align
    ''' other than the three known words ends up Left here, although ParseNodeText centred it; an
    ''' empty align stays centred.
    ''' </summary>
    Private Sub GenerateElement(ByRef para As MigraDocCore.DocumentObjectModel.Paragraph, pageToRender As enSeperatorPages, elemToRender As enPageElems)
        Dim xElem As XElement = GetSeperatorXElement(pageToRender, elemToRender)
        ParseNodeText(xElem, para)

        If xElem.@align <> "" Then
            Select Case xElem.@align
                Case "right"
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                Case "left"
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                Case "center"
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                Case Else
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Cell version: the inner paragraph gets its alignment from ParseNodeText, and the cell format
    ''' is centred for an empty or unknown align.
    ''' </summary>
    Private Sub GenerateElement(ByRef cel As MigraDocCore.DocumentObjectModel.Tables.Cell, pageToRender As enSeperatorPages, elemToRender As enPageElems)
        Dim xElem As XElement = GetSeperatorXElement(pageToRender, elemToRender)
        ParseNodeText(xElem, cel.AddParagraph())
        If xElem.@align <> "" Then
            Select Case xElem.@align
                Case "right"
                    cel.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                Case "left"
                    cel.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                Case "center"
                    cel.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                Case Else
                    cel.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            End Select
        Else
            cel.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        End If

    End Sub

    ''' <summary>
    ''' Centres the paragraph for an empty or unknown align, then fills one FormattedText. When Txt
    ''' descendants have child nodes, text nodes are appended directly and each element node is
    ''' handled on its own. Elements holding a revision placeholder become revision tables; all
    ''' others go through the generic converter. Without Txt content, the element's concatenated
    ''' text is added as plain text.
    ''' </summary>
    Private Sub ParseNodeText(xElem As XElement, ByVal para As MigraDocCore.DocumentObjectModel.Paragraph)
        If xElem.@align <> "" Then
            Select Case xElem.@align
                Case "right"
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Right
                Case "left"
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Left
                Case "center"
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
                Case Else
                    para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
            End Select
        Else
            para.Format.Alignment = MigraDocCore.DocumentObjectModel.ParagraphAlignment.Center
        End If

        Dim txt As MigraDocCore.DocumentObjectModel.FormattedText = para.AddFormattedText()
        If xElem.Descendants("Txt").Nodes.Any Then

            ' Nodes of every Txt descendant are visited in document order. A Txt nested in another
            ' Txt contributes its nodes again, once as part of the outer element and once on its
            ' own.
            For Each xTxt As XObject In xElem.Descendants("Txt").Nodes
                If xTxt.NodeType = XmlNodeType.Text Then
                    Dim xtt As XText = DirectCast(xTxt, XText)
                    If Not String.IsNullOrEmpty(xtt.Value) Then
                        txt.AddText(xtt.Value)
                    End If
                Else
                    ' Value includes all nested text, so a placeholder anywhere inside the element
                    ' triggers the table, and the rest of that element's content is not rendered.
                    If CType(xTxt, XElement).Value.Contains("[!Details of amended sections]") Then
                        Dim intGroup As Integer
                        Try
                            ' Uses the section Comment set by GenerateSeparatorPage, such as
                            ' "ChapterPage". An unmatched chapter title, a non-chapter/group page,
                            ' or an exception leaves intGroup at 0, and the table is still
                            ' generated with that value.
                            If para.Section.Comment.Contains("Chapter") Then
                                Select Case AutosDictionary.GetValue("ChapterTitle")
                                    Case "Project Management"
                                        intGroup = RevisonManager.RevisionsListChapterTitle.ProjectManagement
                                    Case "Outline Specification"
                                        intGroup = RevisonManager.RevisionsListChapterTitle.OutlineSpecification
                                    Case "Specification"
                                        intGroup = RevisonManager.RevisionsListChapterTitle.Specification
                                    Case "Schedules"
                                        intGroup = RevisonManager.RevisionsListChapterTitle.Schedules
                                End Select
                            ElseIf para.Section.Comment.Contains("Group") Then
                                ' A group title starting with "00" is treated as project
                                ' management; every other group title maps to specification.
                                If AutosDictionary.GetValue("GroupTitle").StartsWith("00") Then
                                    intGroup = RevisonManager.RevisionsListChapterTitle.ProjectManagement
                                Else
                                    intGroup = RevisonManager.RevisionsListChapterTitle.Specification
                                End If
                            End If

                        Catch ex As Exception
                            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Warning, ex.Message)
                        End Try
                        RevisonManager.SharedManager.GenerateCoverPageRevisionTable(para.Section, intGroup)
                    ElseIf CType(xTxt, XElement).Value.Contains("[!Details of amended clauses]") Then
                        Dim strSecType As String = ""
                        ' Only system and section separator pages get a section type. Other pages
                        ' pass "".
                        Select Case para.Section.Comment
                            Case "SystemPage"
                                strSecType = "system"
                            Case "SectionPage"
                                strSecType = "worksection"
                        End Select
                        Dim strSecID As String = ""
                        strSecID = AutosDictionary.GetValue("SectID")

                        RevisonManager.SharedManager.GenerateSeperatorPageRevisionTable(para.Section, strSecID, strSecType)

                    Else
                        QUAVOVEX_MigraHelper.GenerateMigraContentFromXElment(txt, CType(xTxt, XElement))
                    End If

                End If
            Next
        Else
            ' Fallback when no Txt node exists: all text under the slot, with markup dropped.
            txt.AddText(xElem.Value)
        End If


    End Sub

#End Region

#Region "Get All Fonts Logic"
    ''' <summary>
    ''' Collects fonts from header, footer and separator pages, in that order. Fonts that appear
    ''' several times are listed each time.
    ''' </summary>
    Friend Function GetAllFonts() As List(Of MigraDocCore.DocumentObjectModel.Font)
        Dim lstFonts As New List(Of MigraDocCore.DocumentObjectModel.Font)
        lstFonts.AddRange(GetAllFonts(m_XHeader))
        lstFonts.AddRange(GetAllFonts(m_XFooter))
        lstFonts.AddRange(GetAllFonts(m_xSeperatorPages.Root))
        Return lstFonts
    End Function
    Friend Function GetAllFonts(xElement As XElement) As List(Of MigraDocCore.DocumentObjectModel.Font)
        Dim lstFonts As New List(Of MigraDocCore.DocumentObjectModel.Font)
        ' Descendants makes a nested Fnt yield its own entry as well. An outer Fnt also counts Bd,
        ' It or Und markers that sit inside an inner Fnt.
        For Each xF As XElement In xElement.Descendants("Fnt")
            Dim fnt As New MigraDocCore.DocumentObjectModel.Font
            ' A missing face attribute gives a Nothing name. Properties other than bold, italic
            ' and single underline keep their defaults.
            fnt.Name = xF.@face
            If xF.Descendants("Bd").Any Then fnt.Bold = True
            If xF.Descendants("It").Any Then fnt.Italic = True
            If xF.Descendants("Und").Any Then fnt.Underline = MigraDocCore.DocumentObjectModel.Underline.Single
            lstFonts.Add(fnt)
        Next
        Return lstFonts
    End Function
#End Region

#Region " Open XML Export"
    ''' <summary>
    ''' Open XML path: an oxSeparatorPage is built from the page kind and specification and writes
    ''' itself into the Word exporter. This method passes none of this instance's XML to it.
    ''' </summary>
    Public Sub GenerateSeparatorPage(document As Welronor.Common.OpenXML.Helpers.WordExporter, pageType As enSeperatorPages, spec As DorvaBex.Specification)
        Dim sep As New oxSeparatorPage(pageType, spec)
        sep.Generate(document)
    End Sub
#End Region
End Class
