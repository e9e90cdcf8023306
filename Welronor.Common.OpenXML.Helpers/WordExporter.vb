' Builds a Word document package through the Open XML SDK for derived exporters.
' InitialiseDocument creates the file at FilePath with a main part, an empty body, a
' section-properties element with header and footer parts, and a settings part; content methods
' then append paragraphs, tables, page breaks, a table of contents, images and bullet numbering to
' the body in call order. CreateStylePart and ApplyStyle fill a shared style part. Before saving,
' CleanUpDocumentEnd drops a trailing page-break paragraph and deletes header or footer parts left
' without content, and SaveAndClose moves the section properties to the end of the body and closes
' the package.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports System.IO


''' <summary>
''' Pairs an optional character style with an optional paragraph style; both start as Nothing.
''' </summary>
Public Class StyleContainer

    Public Property CharacterStyle As Style = Nothing

    Public Property ParagraphStyle As Style = Nothing

End Class


Partial Public MustInherit Class WordExporter
    Inherits ExportBase

    ''' <summary>
    ''' Created by InitialiseDocument and read by nearly every instance member, so those members
    ''' fail if called before it.
    ''' </summary>
    Protected _wordProcessingDocument As WordprocessingDocument


    ''' <summary>
    ''' Kept as a field so SaveAndClose can move it to the end of the body and
    ''' CleanEmptyHeaderAndFooters can strip its header and footer references.
    ''' </summary>
    Protected _sectionProperties As SectionProperties

    ''' <summary>
    ''' Created empty with the section properties; SetHeader fills it, and
    ''' CleanEmptyHeaderAndFooters deletes it if no Header was ever set.
    ''' </summary>
    Protected _headerPart As HeaderPart

    Protected _footerPart As FooterPart

    ''' <summary>
    ''' Used by DefineBulletList whenever the caller passes 0 as the indentation.
    ''' </summary>
    Public Shared ReadOnly DefaultBulletIndentation As Integer = 720


    Protected Sub New(exportType As OpenXMLExportType)

        MyBase.New(exportType)

    End Sub

    ''' <summary>
    ''' Must run before any content method, since it creates the package that every other instance
    ''' member writes into.
    ''' </summary>
    Protected Sub InitialiseDocument()

        _wordProcessingDocument = WordprocessingDocument.Create(Me.FilePath, WordprocessingDocumentType.Document)

        CreateWordDocument()

    End Sub


    ''' <summary>
    ''' The body must exist before CreateSectionProperties, which appends the section element to it.
    ''' </summary>
    Protected Sub CreateWordDocument()

        AssertIsNotNull(_wordProcessingDocument)

        Dim _mainDocumentPart As MainDocumentPart = _wordProcessingDocument.AddMainDocumentPart()
        _mainDocumentPart.Document = New Document()
        _mainDocumentPart.Document.Body = New Body()

        ' The section element goes into the still-empty body, so all later content lands after it;
        ' SaveAndClose relocates it for that reason.
        CreateSectionProperties()

        CreateSettingsPart(WordVersions.Version.Word2010)

    End Sub

    ''' <summary>
    ''' Remove followed by Append moves the single existing element rather than duplicating it. Call
    ''' CleanUpDocumentEnd first, because after this move the body's last child is the section
    ''' element, not content.
    ''' </summary>
    Protected Sub SaveAndClose()

        AssertIsNotNull(_wordProcessingDocument)

        ' Section properties must be the last child of the body.
        _sectionProperties.Remove()
        _wordProcessingDocument.MainDocumentPart.Document.Body.Append(_sectionProperties)

        _wordProcessingDocument.Close()

    End Sub

    ''' <summary>
    ''' Releases the package without moving the section properties to the end of the body.
    ''' </summary>
    Public Sub CloseWithoutSaving()

        AssertIsNotNull(_wordProcessingDocument)

        _wordProcessingDocument.Dispose()

    End Sub

    ''' <summary>
    ''' Throws ArgumentNullException for a Nothing paragraph and NullReferenceException when the
    ''' document or its main part has not been created yet.
    ''' </summary>
    Public Sub AddParagraph(paragraph As WordParagraph)

        AssertArgumentIsNotNull(paragraph)
        AssertIsNotNull(_wordProcessingDocument)
        AssertIsNotNull(_wordProcessingDocument.MainDocumentPart)

        _wordProcessingDocument.MainDocumentPart.Document.Body.Append(paragraph.OpenXmlParagraph)

    End Sub


    ''' <summary>
    ''' Builds the default character style, marked Default, hidden and unhidden once used;
    ''' CreateStylePart calls it right after making the style part.
    ''' </summary>
    Protected Sub DefineStyle_DefaultParagraphFont()

        Dim style As Style
        style = New Style() With {
            .StyleId = "DefaultParagraphFont",
            .Type = StyleValues.Character,
            .[Default] = True
        }

        style.Append(New StyleName()) : style.GetFirstChild(Of StyleName).Val = "Default Paragraph Font"
        style.Append(New UIPriority()) : style.GetFirstChild(Of UIPriority).Val = 1

        style.Append(New SemiHidden())
        style.Append(New UnhideWhenUsed())


        ApplyStyle(style)

    End Sub


    ''' <summary>
    ''' Needs the style part to exist, so CreateStylePart must run first or StyleDefinitionsPart is
    ''' Nothing here.
    ''' </summary>
    Protected Sub ApplyStyle(style As Style)
        _wordProcessingDocument.MainDocumentPart.StyleDefinitionsPart.Styles.Append(style)
    End Sub


    ''' <summary>
    ''' Like ApplyStyle, this depends on CreateStylePart having created the style part.
    ''' </summary>
    Protected Sub AddTableStyle(tableStyle As WordTableStyle)
        _wordProcessingDocument.MainDocumentPart.StyleDefinitionsPart.Styles.Append(tableStyle.CreateOpenXMLStyle())
    End Sub

    ''' <summary>
    ''' Derived exporters supply their own styles here.
    ''' </summary>
    Protected MustOverride Sub DefineDefaultStyles()

    ''' <summary>
    ''' Acts only when no style part exists, so repeated calls neither replace existing styles nor
    ''' add a second default paragraph font.
    ''' </summary>
    Protected Sub CreateStylePart()


        If _wordProcessingDocument.MainDocumentPart.StyleDefinitionsPart Is Nothing Then

            _wordProcessingDocument.MainDocumentPart.AddNewPart(Of StyleDefinitionsPart).Styles = New Styles(GetDocDefaults())

            DefineStyle_DefaultParagraphFont()

        End If

    End Sub

    ''' <summary>
    ''' Sizes are in half-points, so "22" is 11 pt. Spacing After "200" is in twentieths of a point,
    ''' giving 10 pt. Line "276" with the Auto rule is in 240ths of a line, giving 1.15 lines.
    ''' </summary>
    Protected Function GetDocDefaults() As DocDefaults

        Dim runPropertiesDefault As RunPropertiesDefault = New RunPropertiesDefault()

        Dim runPropertiesBaseStyle As RunPropertiesBaseStyle = New RunPropertiesBaseStyle()
        Dim runFonts As RunFonts = New RunFonts() With {
            .AsciiTheme = ThemeFontValues.MinorHighAnsi,
            .HighAnsiTheme = ThemeFontValues.MinorHighAnsi,
            .EastAsiaTheme = ThemeFontValues.MinorEastAsia,
            .ComplexScriptTheme = ThemeFontValues.MinorBidi
            }

        Dim fontSize As FontSize = New FontSize() With {
            .Val = "22"
        }

        Dim fontSizeComplexScript As FontSizeComplexScript = New FontSizeComplexScript() With {
            .Val = "22"
        }

        Dim languages As Languages = New Languages() With {
            .Val = "en-GB",
            .EastAsia = "en-US",
            .Bidi = "ar-SA"
            }

        runPropertiesBaseStyle.Append(runFonts)
        runPropertiesBaseStyle.Append(fontSize)
        runPropertiesBaseStyle.Append(fontSizeComplexScript)
        runPropertiesBaseStyle.Append(languages)

        runPropertiesDefault.Append(runPropertiesBaseStyle)

        Dim paragraphPropertiesDefault As ParagraphPropertiesDefault = New ParagraphPropertiesDefault()

        Dim paragraphPropertiesBaseStyle As ParagraphPropertiesBaseStyle = New ParagraphPropertiesBaseStyle()
        Dim spacingBetweenLines As SpacingBetweenLines = New SpacingBetweenLines() With {
             .After = "200",
             .Line = "276",
             .LineRule = LineSpacingRuleValues.Auto
             }

        paragraphPropertiesBaseStyle.Append(spacingBetweenLines)

        paragraphPropertiesDefault.Append(paragraphPropertiesBaseStyle)

        Dim documentDefaults As DocDefaults = New DocDefaults()

        documentDefaults.Append(runPropertiesDefault)
        documentDefaults.Append(paragraphPropertiesDefault)

        Return documentDefaults

    End Function


    ''' <summary>
    ''' Appends the table of contents at the current end of the body, then a page break so following
    ''' content starts on a new page.
    ''' </summary>
    Public Sub AddTableOfContents()

        Dim body As Body = _wordProcessingDocument.MainDocumentPart.Document.Body

        Dim toc As New WordTableOfContents("Table of Contents", "No table of contents entries found.", 3)

        body.Append(toc.CreateOpenXMLTableOfContents())

        AddPageBreak()

    End Sub

    Public Sub AddPageBreak()

        Dim body As Body = _wordProcessingDocument.MainDocumentPart.Document.Body

        ' The break sits in a run inside its own paragraph; CleanUpDocumentEnd only removes a
        ' trailing paragraph of exactly this shape.
        body.Append(New Paragraph(New Run(New Break() With {.Type = BreakValues.Page})))

    End Sub


    ''' <summary>
    ''' Alpha is ignored. For example, R=255, G=10, B=255 gives "#FF0AFF", or "FF0AFF" when
    ''' usePrefix is False; X2 pads each channel to two uppercase hex digits.
    ''' </summary>
    Public Shared Function ColorToHex(color As System.Drawing.Color, Optional usePrefix As Boolean = True) As String

        Return String.Format("{0}{1}{2}{3}", If(usePrefix, "#", ""), color.R.ToString("X2"), color.G.ToString("X2"), color.B.ToString("X2"))

    End Function


    Public Sub DefineBulletList(bulletCharacters() As String, Optional indentationSize As Integer = 0)

        ' A value of 0 selects DefaultBulletIndentation, so 0 itself can never be passed on as an
        ' indentation.
        indentationSize = If(indentationSize = 0, DefaultBulletIndentation, indentationSize)

        ' The document holds one numbering definitions part; a later call replaces its numbering.
        Dim numberingPart As NumberingDefinitionsPart = If(_wordProcessingDocument.MainDocumentPart.NumberingDefinitionsPart, _wordProcessingDocument.MainDocumentPart.AddNewPart(Of NumberingDefinitionsPart)())

        Dim bullet As New WordBulletList(bulletCharacters, indentationSize)

        numberingPart.Numbering = bullet.CreateOpenXMLBulletList()

    End Sub

    ''' <summary>
    ''' Returns Nothing when the string cannot be parsed as a relative or absolute URI; otherwise
    ''' the relationship is added to the main part and marked external.
    ''' </summary>
    Public Function CreateHyperlinkRelationship(url As String) As DocumentFormat.OpenXml.Packaging.HyperlinkRelationship
        Dim uri As Uri = Nothing
        If System.Uri.TryCreate(url, UriKind.RelativeOrAbsolute, uri) Then
            Return _wordProcessingDocument.MainDocumentPart.AddHyperlinkRelationship(uri, True)
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' Unlike AddParagraph, this performs no null checks before appending.
    ''' </summary>
    Public Sub AddTable(table As WordTable)
        _wordProcessingDocument.MainDocumentPart.Document.Body.Append(table.OpenXmlTable)
    End Sub

    ''' <summary>
    ''' Replaces any earlier header content, appends the paragraphs in list order and returns the
    ''' exporter for chaining. An empty list still leaves a Header set, so the cleanup step keeps
    ''' the part.
    ''' </summary>
    Public Function SetHeader(paragraphs As List(Of WordParagraph)) As WordExporter
        _headerPart.Header = New Header

        paragraphs.ForEach(Sub(p As WordParagraph) _headerPart.Header.Append(p.OpenXmlParagraph))

        Return Me
    End Function

    ''' <summary>
    ''' Sets the footer to the given paragraph
    ''' </summary>
    ''' <param name="paragraph">Paragraph shown in the footer</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetFooter(paragraph As WordParagraph) As WordExporter

        ' Replaces any earlier footer content, which keeps the footer part from being deleted by
        ' CleanEmptyHeaderAndFooters.
        _footerPart.Footer = New Footer(paragraph.OpenXmlParagraph)

        Return Me
    End Function

    Protected Sub CreateSectionProperties()

        ' The guard ensures only one section element, header part and footer part are created.
        ' Each part is added under its wrapper's ReferenceID, which ties the reference in the
        ' section element to that part.
        If _sectionProperties Is Nothing Then
            _sectionProperties = New SectionProperties
            _wordProcessingDocument.MainDocumentPart.Document.Body.Append(_sectionProperties)

            'Add the header
            Dim headerWrapper As WordHeaderFooter = New WordHeaderFooter

            _sectionProperties.Append(headerWrapper.CreateOpenXMLHeader())

            'also add to document
            _headerPart = _wordProcessingDocument.MainDocumentPart.AddNewPart(Of HeaderPart)(headerWrapper.ReferenceID)


            'Add the footer
            Dim footerWrapper As WordHeaderFooter = New WordHeaderFooter()

            _sectionProperties.Append(footerWrapper.CreateOpenXMLFooter())

            'also add to document
            _footerPart = _wordProcessingDocument.MainDocumentPart.AddNewPart(Of FooterPart)(footerWrapper.ReferenceID)

        End If

    End Sub

    ''' <summary>
    ''' Only works before SaveAndClose, while content is still the last child. A body ending in
    ''' paragraph, run and break, such as the one left by AddPageBreak or AddTableOfContents, loses
    ''' that paragraph. A paragraph whose run also holds text is kept.
    ''' </summary>
    Public Sub CleanUpDocumentEnd()

        Dim lastElement As OpenXmlElement = _wordProcessingDocument.MainDocumentPart.Document.Body.LastChild

        If TypeOf lastElement Is Paragraph AndAlso lastElement.ChildElements.Count = 1 AndAlso TypeOf lastElement.FirstChild Is Run AndAlso lastElement.FirstChild.ChildElements.Count = 1 AndAlso TypeOf lastElement.FirstChild.FirstChild Is DocumentFormat.OpenXml.Wordprocessing.Break Then
            lastElement.Remove()
        End If

        CleanEmptyHeaderAndFooters()

    End Sub

    ''' <summary>
    ''' Header and footer parts start without content, so any that SetHeader or SetFooter never
    ''' filled are deleted. Their references are removed too, so the section does not point at
    ''' missing parts.
    ''' </summary>
    Private Sub CleanEmptyHeaderAndFooters()

        If _headerPart.Header Is Nothing Then
            _wordProcessingDocument.MainDocumentPart.DeletePart(_headerPart)

            _sectionProperties.RemoveAllChildren(Of HeaderReference)()

        End If

        If _footerPart.Footer Is Nothing Then
            _wordProcessingDocument.MainDocumentPart.DeletePart(_footerPart)

            _sectionProperties.RemoveAllChildren(Of FooterReference)()
        End If

    End Sub

    Public Sub AddEmptyLine()
        ' Appends a paragraph built from Nothing, which serves as a blank line.
        AddParagraph(New WordParagraph(Nothing))
    End Sub

    Private Sub AssertIsNotNull(obj As Object)
        If obj Is Nothing Then
            ' The message is always "obj", whichever value was missing.
            Throw New NullReferenceException("obj")
        End If
    End Sub

    Private Sub AssertArgumentIsNotNull(obj As Object)
        If obj Is Nothing Then
            Throw New ArgumentNullException("obj")
        End If
    End Sub


    ''' <summary>
    ''' The image bytes are copied into a part of the main document. The returned id is only valid
    ''' in body content, so header images must use CreateHeaderImage.
    ''' </summary>
    Public Function CreateDocumentImage(fileName As String, widthInCM As Decimal, heightInCM As Decimal, positionInfo As WordImagePosition) As WordImage

        'Add Image Part
        Dim imagePart As ImagePart = _wordProcessingDocument.MainDocumentPart.AddImagePart(GetImageTypeFromExtension(fileName))

        ' and the image file.
        Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            imagePart.FeedData(stream)
        End Using

        Return New WordImage(_wordProcessingDocument.MainDocumentPart.GetIdOfPart(imagePart), Path.GetFileName(fileName), widthInCM, heightInCM, positionInfo)

    End Function

    ''' <summary>
    ''' The relationship id comes from the header part, so the resulting image belongs in header
    ''' content only.
    ''' </summary>
    Public Function CreateHeaderImage(fileName As String, widthInCM As Decimal, heightInCM As Decimal, positionInfo As WordImagePosition) As WordImage

        'Add Image Part
        Dim imagePart As ImagePart = _headerPart.AddImagePart(GetImageTypeFromExtension(fileName))

        ' and the image file.
        Using stream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            imagePart.FeedData(stream)
        End Using

        Return New WordImage(_headerPart.GetIdOfPart(imagePart), Path.GetFileName(fileName), widthInCM, heightInCM, positionInfo)

    End Function


    Private Function GetImageTypeFromExtension(fileName As String) As ImagePartType
        Dim extension As String = Path.GetExtension(fileName)
        ' Extensions are matched without regard to case. Any extension not listed, such as
        ' ".tiff", falls through to Bmp.
        Dim imageTypes As New Dictionary(Of String, ImagePartType)(StringComparer.OrdinalIgnoreCase)

        imageTypes.Add(".png", ImagePartType.Png)
        imageTypes.Add(".jpg", ImagePartType.Jpeg)
        imageTypes.Add(".jpeg", ImagePartType.Jpeg)
        imageTypes.Add(".gif", ImagePartType.Gif)
        imageTypes.Add(".bmp", ImagePartType.Bmp)
        imageTypes.Add(".tif", ImagePartType.Tiff)
        imageTypes.Add(".ico", ImagePartType.Icon)
        imageTypes.Add(".pcx", ImagePartType.Pcx)
        imageTypes.Add(".emf", ImagePartType.Emf)
        imageTypes.Add(".wmf", ImagePartType.Wmf)

        Dim imageType As ImagePartType = ImagePartType.Bmp

        ' Lookup ignores case, so ".JPG" gives Jpeg; on a miss TryGetValue resets imageType, so
        ' the explicit Bmp return is what applies.
        If imageTypes.TryGetValue(extension, imageType) Then
            Return imageType
        Else
            Return ImagePartType.Bmp
        End If


    End Function


End Class
