Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports Welronor.Common.OpenXML.Helpers

Namespace OpenXMLHelpers

    ''' <summary>
    ''' Each case builds a document through WordExport and saves it with Finish. It then reopens the
    ''' saved file with the Open XML SDK and checks the parts and elements written.
    ''' </summary>
    Public Class WordExporterTests

        ''' <summary>
        ''' A Word export as the publishing part derives one: the document with its styles part,
        ''' the default styles and a table style, then whatever the test adds.
        ''' </summary>
        Private Class WordExport
            Inherits WordExporter

            ''' <summary>
            ''' The steps run in this order: file path, document, styles part, then the default
            ''' styles, which are applied once the styles part they go into exists.
            ''' </summary>
            Public Sub New(filePath As String)
                MyBase.New(New OpenXMLExportType(OpenXMLExportType.Type.Docx))
                SetFilePath(filePath)
                InitialiseDocument()
                CreateStylePart()
                DefineDefaultStyles()
            End Sub

            Protected Overrides Sub SetDefaultLocation(originalFilePath As String)
                SetDefaultFileLocation(originalFilePath)
            End Sub

            ''' <summary>
            ''' Every default style is applied first, then the Table Grid style that the tables here
            ''' use, with its cell margins given in centimetres.
            ''' </summary>
            Protected Overrides Sub DefineDefaultStyles()
                For Each style As Style In QUAVOVEXDefaultWordStyles.GetAllStyles()
                    ApplyStyle(style)
                Next
                AddTableStyle(New WordTableStyle("Table Grid", "TableGrid") With {
                    .TopBorder = New WordTableBorderStyle(BorderValues.Single, 4),
                    .BasedOn = "TableNormal",
                    .UIPriority = 60,
                    .SpacingAfter = 0,
                    .LeftMarginInCM = 0.19D, .RightMarginInCM = 0.19D, .TopMarginInCM = 0, .BottomMarginInCM = 0})
            End Sub

            ''' <summary>
            ''' CleanUpDocumentEnd runs before SaveAndClose, so the reopened file shows the
            ''' document's end after its clean-up.
            ''' </summary>
            Public Sub Finish()
                CleanUpDocumentEnd()
                SaveAndClose()
            End Sub
        End Class

        ''' <summary>
        ''' xUnit makes a new instance for each case, so each case gets its own unique file name.
        ''' </summary>
        Private ReadOnly _path As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".docx")

        <Fact>
        Public Sub Document_ReadsBackWithItsParagraphTableStylesAndFooter()
            Dim export As New WordExport(_path)
            export.AddTableOfContents()
            ' This defines one bullet level with a single character. The paragraph made bulleted
            ' below refers to this list, which the file holds as numbering id 1.
            export.DefineBulletList({ChrW(&HB7)})
            export.AddParagraph(New WordParagraph("Heading 1").AppendText("F10 Brick walling"))
            export.AddParagraph(New WordParagraph().AppendText("Facing bricks").MakeBulleted(0))
            ' The second cell, 1500 wide, gets a red background. It is checked later as fill
            ' FF0000 on the last shading in the table.
            export.AddTable(New WordTable("TableGrid").AddRow(New WordTableRow().AddCell(New WordParagraph().AppendText("Item"), 2000).AddCell(New WordParagraph().AppendText("Cost"), 1500, backgroundColour:=System.Drawing.Color.Red)))
            ' The footer holds literal text plus a PAGE field. Reopened, its texts join to read
            ' Page 1, and its field code is checked on its own.
            export.SetFooter(New WordParagraph().AppendText("Page ").AppendAutoField("PAGE"))
            export.AddPageBreak()
            export.Finish()

            Try
                Using doc = WordprocessingDocument.Open(_path, False)
                    Dim main = doc.MainDocumentPart
                    Dim body = main.Document.Body
                    ' The body holds exactly one simple field: the table of contents, whose \o
                    ' "1-3" switch takes heading levels 1 to 3.
                    Assert.Contains("TOC \o ""1-3""", body.Descendants(Of SimpleField)().Single().Instruction.Value)
                    Dim heading = body.Elements(Of Paragraph)().First(Function(p) p.InnerText = "F10 Brick walling")
                    Assert.Equal("Heading 1", heading.ParagraphProperties.ParagraphStyleId.Val.Value)
                    ' Single also proves that only one paragraph carries that text; its numbering
                    ' id is compared as a string.
                    Assert.Equal("1", body.Elements(Of Paragraph)().Single(Function(p) p.InnerText = "Facing bricks").ParagraphProperties.NumberingProperties.NumberingId.Val.ToString())
                    ' There is a single LevelText because one bullet list with one level was
                    ' defined, and its level text is the bullet character.
                    Assert.Equal(ChrW(&HB7), main.NumberingDefinitionsPart.Numbering.Descendants(Of LevelText)().Single().Val.Value)

                    Dim table = body.Elements(Of Table)().Single()
                    Assert.Equal("TableGrid", table.GetFirstChild(Of TableProperties)().TableStyle.Val.Value)
                    Assert.Equal({"Item", "Cost"}, table.Descendants(Of TableCell)().Select(Function(c) c.InnerText).ToArray())
                    ' Last picks the shading of the second cell, the last one added.
                    Assert.Equal("FF0000", table.Descendants(Of Shading)().Last().Fill.Value)

                    Dim styles = main.StyleDefinitionsPart.Styles.Elements(Of Style)().ToList()
                    Assert.Contains(styles, Function(s) s.StyleId = "Heading 1" AndAlso s.Type.Value = StyleValues.Paragraph)
                    ' The table style is looked up by its id TableGrid, the second argument given
                    ' to WordTableStyle, and must appear exactly once.
                    Dim grid = styles.Single(Function(s) s.StyleId = "TableGrid")
                    Assert.Equal(StyleValues.Table, grid.Type.Value)
                    Assert.Equal("TableNormal", grid.BasedOn.Val.Value)
                    Assert.Equal(59, grid.UIPriority.Val.Value)
                    Assert.Equal("0", grid.StyleParagraphProperties.SpacingBetweenLines.After.Value)
                    Dim borders = grid.StyleTableProperties.TableBorders
                    Assert.Equal(BorderValues.Single, borders.TopBorder.Val.Value)
                    ' Border size 4 is kept as given, while the bottom border, never set, is
                    ' written as None.
                    Assert.Equal(4UI, borders.TopBorder.Size.Value)
                    Assert.Equal(BorderValues.None, borders.BottomBorder.Val.Value)
                    ' The 0.19 cm margin becomes twips: 0.19 / 2.54 × 1440 ≈ 107.7, which comes
                    ' back rounded to 108.
                    Assert.Equal("108", grid.StyleTableProperties.TableCellMarginDefault.TableCellLeftMargin.Width.ToString())

                    Assert.Equal("14", main.DocumentSettingsPart.Settings.Descendants(Of CompatibilitySetting)().Single().Val.Value)
                    Dim footer = main.FooterParts.Single().Footer
                    ' The text runs are joined: the literal Page plus the field's shown result 1.
                    Assert.Equal("Page 1", String.Concat(footer.Descendants(Of Text)().Select(Function(t) t.Text)))
                    Assert.Equal(" PAGE \* MERGEFORMAT ", footer.Descendants(Of FieldCode)().Single().Text)
                    ' No header was set: its part and reference are gone; so is the trailing page break.
                    Assert.Empty(main.HeaderParts)
                    Assert.Empty(body.Descendants(Of HeaderReference)())
                    Assert.IsNotType(Of Break)(body.LastChild)
                End Using
            Finally
                File.Delete(_path)
            End Try
        End Sub

        ''' <summary>
        ''' Defining a bullet list a second time replaces the first definition, so only one level
        ''' text remains, holding the second character.
        ''' </summary>
        <Fact>
        Public Sub BulletListDefinedAgain_ReplacesTheFirst()
            Dim export As New WordExport(_path)
            export.DefineBulletList({ChrW(&HB7)})
            export.DefineBulletList({"o"})
            export.Finish()

            Try
                Using doc = WordprocessingDocument.Open(_path, False)
                    Assert.Equal("o", doc.MainDocumentPart.NumberingDefinitionsPart.Numbering.Descendants(Of LevelText)().Single().Val.Value)
                End Using
            Finally
                File.Delete(_path)
            End Try
        End Sub

        ''' <summary>
        ''' Two sections parted by a page break, as the publishing part writes them: the break sits
        ''' in a run of its own paragraph and the section properties close the body, as Word needs.
        ''' </summary>
        <Fact>
        Public Sub PageBreakBetweenSections_IsInAParagraphAndTheSectionPropertiesEndTheBody()
            Dim export As New WordExport(_path)
            export.AddParagraph(New WordParagraph("Heading 1").AppendText("F10 Brick walling"))
            export.AddPageBreak()
            export.AddParagraph(New WordParagraph("Heading 1").AppendText("F30 Accessories"))
            export.Finish()

            Try
                Using doc = WordprocessingDocument.Open(_path, False)
                    Dim body = doc.MainDocumentPart.Document.Body
                    ' No break element may sit directly under the body; the one added has to be
                    ' inside a paragraph.
                    Assert.DoesNotContain(body.ChildElements, Function(e) e.LocalName = "br")
                    ' The break's paragraph is the only one with no text, and it holds exactly one
                    ' Break, of type Page.
                    Assert.Equal(BreakValues.Page, body.Elements(Of Paragraph)().Single(Function(p) p.InnerText = "").Descendants(Of Break)().Single().Type.Value)
                    Assert.IsType(Of SectionProperties)(body.LastChild)
                End Using
            Finally
                File.Delete(_path)
            End Try
        End Sub

        ''' <summary>A style set on a paragraph after its bullet and spacing, or taken off it, leaves a document Word reads as valid.</summary>
        <Fact>
        Public Sub StyleSetAfterBulletAndSpacing_KeepsTheDocumentValid()
            Dim export As New WordExport(_path)
            export.DefineBulletList({ChrW(&HB7)})
            ' Bullet and spacing are set before SetStyle, so the style element has to be placed
            ' among paragraph properties that already exist.
            Dim bulleted = New WordParagraph("Normal").MakeBulleted(0)
            bulleted.SetSpaceAfter(120)
            export.AddParagraph(bulleted.SetStyle("Heading 1").AppendText("Facing bricks"))
            Dim plain = New WordParagraph("Normal")
            plain.SetSpaceAfter(120)
            ' SetStyle(Nothing) takes the style off a paragraph that already has spacing.
            export.AddParagraph(plain.SetStyle(Nothing).AppendText("Mortar"))
            export.Finish()

            Try
                Using doc = WordprocessingDocument.Open(_path, False)
                    ' The validator's error descriptions are selected so that a failure prints the
                    ' schema errors. An empty list means the main part validates.
                    Assert.Empty(New DocumentFormat.OpenXml.Validation.OpenXmlValidator().Validate(doc.MainDocumentPart).Select(Function(e) e.Description))
                    Assert.Equal("Heading 1", doc.MainDocumentPart.Document.Body.Elements(Of Paragraph)().First().ParagraphProperties.ParagraphStyleId.Val.Value)
                End Using
            Finally
                File.Delete(_path)
            End Try
        End Sub

        ''' <summary>Links appended with no style name no run style, as a run given no font style names none.</summary>
        <Fact>
        Public Sub HyperlinksWithNoStyle_NameNoRunStyle()
            ' A bookmark named F10 is added and an internal link points to it by that name. The
            ' external link uses the relationship id that CreateHyperlinkRelationship returns.
            Dim export As New WordExport(_path)
            export.AddParagraph(New WordParagraph().AddBookmark("F10").AppendInternalHyperlink("F10 Brick walling", "F10") _
                                .AppendExternalHyperlink("Guidance", export.CreateHyperlinkRelationship("http://127.0.0.1/guidance")))
            export.Finish()

            Try
                Using doc = WordprocessingDocument.Open(_path, False)
                    Dim links = doc.MainDocumentPart.Document.Body.Descendants(Of Hyperlink)().ToList()
                    Assert.Equal({"F10 Brick walling", "Guidance"}, links.Select(Function(l) l.InnerText).ToArray())
                    ' Outer XML is selected so that any run style found is shown in the failure
                    ' message.
                    Assert.Empty(links.SelectMany(Function(l) l.Descendants(Of RunStyle)()).Select(Function(r) r.OuterXml))
                End Using
            Finally
                File.Delete(_path)
            End Try
        End Sub

        <Fact>
        Public Sub HeaderImageAndHyperlink_PointAtTheirParts()
            ' The image bytes are held inline and written beside the document with a png
            ' extension, so the header image has a file to read.
            Dim png = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAIAAACQd1PeAAAADElEQVR4nGP4z8AAAAMBAQDJ/pLvAAAAAElFTkSuQmCC")
            Dim logo = Path.ChangeExtension(_path, ".png")
            File.WriteAllBytes(logo, png)
            Dim export As New WordExport(_path)
            ' The first size argument is the width in centimetres; it comes back as the extent's
            ' Cx, converted to EMU.
            Dim image = export.CreateHeaderImage(logo, 2D, 1D, New WordImagePosition() With {.IsWrapped = True, .XinCM = 1D})
            export.SetHeader(New List(Of WordParagraph) From {New WordParagraph().AddImage(image)})
            export.AddParagraph(New WordParagraph().AppendExternalHyperlink("Guidance", export.CreateHyperlinkRelationship("http://127.0.0.1/guidance")))
            export.Finish()

            Try
                Using doc = WordprocessingDocument.Open(_path, False)
                    Dim header = doc.MainDocumentPart.HeaderParts.Single()
                    Dim blip = header.Header.Descendants(Of DocumentFormat.OpenXml.Drawing.Blip)().Single()
                    ' The blip's embed id is resolved through the header part, so the image part
                    ' has to be related to the header part.
                    Dim imagePart = CType(header.GetPartById(blip.Embed.Value), ImagePart)
                    Assert.Equal("image/png", imagePart.ContentType)
                    Using stream = imagePart.GetStream(), copy As New MemoryStream()
                        stream.CopyTo(copy)
                        ' The stored image is read back whole and must equal the bytes written.
                        Assert.Equal(png, copy.ToArray())
                    End Using
                    Assert.Equal(UnitConverter.CMToEMU(2D), header.Header.Descendants(Of DocumentFormat.OpenXml.Drawing.Wordprocessing.Extent)().Single().Cx.Value)

                    Dim link = doc.MainDocumentPart.Document.Body.Descendants(Of Hyperlink)().Single()
                    Assert.Equal("Guidance", link.InnerText)
                    ' The link's id must name one of the main part's hyperlink relationships, and
                    ' that relationship keeps the address that was given.
                    Assert.Equal(New Uri("http://127.0.0.1/guidance"), doc.MainDocumentPart.HyperlinkRelationships.Single(Function(r) r.Id = link.Id.Value).Uri)
                End Using
            Finally
                ' Both the document and the image file are deleted, whatever the checks did.
                File.Delete(_path)
                File.Delete(logo)
            End Try
        End Sub

    End Class

End Namespace
