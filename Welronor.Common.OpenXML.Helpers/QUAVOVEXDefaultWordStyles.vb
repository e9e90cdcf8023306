''' <summary>
''' Builds the standard set of Word styles. Every call creates new Style objects, so each result
''' can be appended to its own styles part.
''' </summary>
Public Class QUAVOVEXDefaultWordStyles

    ''' <summary>
    ''' Shared across the whole process. Heading1, Title, Subtitle and
    ''' QUAVOVEXRevisionTableHeading read it when they are built, so set it before calling
    ''' GetAllStyles.
    ''' </summary>
    Private Shared PageBreakBeforeValue As Boolean = True

    ''' <summary>
    ''' Because the flag lives in a shared field, every export in the process sees the same value.
    ''' An export that needs a different page-break setting has to set this property right before it
    ''' builds its styles. Style objects returned earlier keep whatever value was in force when they
    ''' were built.
    ''' </summary>
    Public Shared Property PageBreakBefore As Boolean
        Get
            ' Gives back the shared field as it stands, with no default applied beyond the True it
            ' starts with.
            Return PageBreakBeforeValue
        End Get
        Set(value As Boolean)
            ' Only affects styles built after this assignment; nothing already returned is
            ' updated.
            PageBreakBeforeValue = value
        End Set
    End Property

    ''' <summary>
    ''' The paragraph half of the linked "Heading 1" style. Heading1Char must stay built from
    ''' the same settings.
    ''' </summary>
    Public Shared Function Heading1() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' SpacingBefore is 240 * 2, which is 480, the widest spacing of the three heading levels.
        ' OutlineLevel 0 gives this heading the top outline level, and Heading2 uses 1 for the
        ' next one down. The ThemeShade "BF" darkens the Accent1 theme color, while Val "365F91"
        ' is the fixed hex color stored beside it. PageBreakBefore copies the shared flag at this
        ' moment.
        Dim style As New WordDefinedFontStyle("Heading 1",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Bold = True,
            .FontSize = 14,
            .Font = "Cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "365F91",
                                                                             .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1,
                                                                             .ThemeShade = "BF"},
            .BasedOn = "Normal",
            .NextParagraphStyle = "Normal",
            .UIPriority = 10,
            .QuickStyle = True,
            .KeepNext = True,
            .KeepLines = True,
            .OutlineLevel = 0,
            .SpacingBefore = 240 * 2,
            .SpacingAfter = 0,
            .PageBreakBefore = PageBreakBeforeValue
        }

        ' CreateOpenXMLStyle builds both halves of the linked style, but only the paragraph half
        ' is kept. Heading1Char rebuilds the same object to get the character half.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Same settings as Heading1. Only the character half of the linked style is returned.
    ''' </summary>
    Public Shared Function Heading1Char() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Every property here repeats Heading1, including OutlineLevel and PageBreakBefore. Any
        ' change to one of the two must be made to the other, or the two halves of "Heading 1"
        ' will disagree.
        Dim style As New WordDefinedFontStyle("Heading 1",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Bold = True,
            .FontSize = 14,
            .Font = "Cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "365F91",
                                                                             .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1,
                                                                             .ThemeShade = "BF"},
            .BasedOn = "Normal",
            .NextParagraphStyle = "Normal",
            .UIPriority = 10,
            .QuickStyle = True,
            .KeepNext = True,
            .KeepLines = True,
            .OutlineLevel = 0,
            .SpacingBefore = 240 * 2,
            .SpacingAfter = 0,
            .PageBreakBefore = PageBreakBeforeValue
            }
        ' Of the pair that CreateOpenXMLStyle builds, only the character half is returned.
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function


    ''' <summary>
    ''' Marked as the default style. Every other paragraph style here ultimately rests on
    ''' "Normal".
    ''' </summary>
    Public Shared Function Normal() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Only the default flag and QuickStyle are set, with no font, size, color or spacing.
        ' Styles that name "Normal" as BasedOn therefore inherit only what the document's own
        ' defaults supply for those values.
        Return New WordDefinedFontStyle("Normal",
                                        WordDefinedFontStyle.StyleType.Paragraph,
                                        Nothing) With {.IsDefaultStyle = True,
                                                       .QuickStyle = True}.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' 240 * 0.833333 is 199.99992, which CInt rounds to 200.
    ''' </summary>
    Public Shared Function Heading2() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Underline is set to False explicitly, and UnhideWhenUsed is set, which Heading1 does not
        ' do. Val "4F81BD" is the fixed color kept next to the Accent1 theme color, with no shade
        ' applied. OutlineLevel 1 places this heading one level below Heading1.
        Dim style As New WordDefinedFontStyle("Heading 2",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Bold = True,
            .FontSize = 13,
            .Underline = False,
            .Font = "Cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "4F81BD", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1},
            .BasedOn = "Normal",
            .UIPriority = 10,
            .NextParagraphStyle = "Normal",
            .UnhideWhenUsed = True,
            .QuickStyle = True,
            .KeepNext = True,
            .KeepLines = True,
            .OutlineLevel = 1,
            .SpacingBefore = CInt(240 * 0.833333),
            .SpacingAfter = 0
            }

        ' The character half of this build is dropped, and Heading2Char rebuilds it.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Unlike Heading2, this one does not set OutlineLevel.
    ''' </summary>
    Public Shared Function Heading2Char() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Apart from the missing OutlineLevel, every setting matches Heading2 and has to be kept
        ' in step with it.
        Dim style As New WordDefinedFontStyle("Heading 2",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Bold = True,
            .FontSize = 13,
            .Underline = False,
            .Font = "Cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "4F81BD", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1},
            .BasedOn = "Normal",
            .UIPriority = 10,
            .NextParagraphStyle = "Normal",
            .UnhideWhenUsed = True,
            .QuickStyle = True,
            .KeepNext = True,
            .KeepLines = True,
            .SpacingBefore = CInt(240 * 0.833333),
            .SpacingAfter = 0
            }

        ' Returns the character half of "Heading 2".
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' Heading 3 sets no FontSize, so it keeps the size it inherits from "Normal".
    ''' </summary>
    Public Shared Function Heading3() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Neither Heading3 nor Heading3Char sets OutlineLevel, so this level gets none from this
        ' class. Heading1 uses 0 and Heading2 uses 1. SpacingBefore is the same 200 used for
        ' Heading 2.
        Dim style As New WordDefinedFontStyle("Heading 3",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Bold = True,
            .Font = "Cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "4F81BD", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1},
            .BasedOn = "Normal",
            .UIPriority = 10,
            .NextParagraphStyle = "Normal",
            .UnhideWhenUsed = True,
            .QuickStyle = True,
            .KeepNext = True,
            .KeepLines = True,
            .SpacingBefore = CInt(240 * 0.833333),
            .SpacingAfter = 0
            }

        ' Returns the paragraph half of "Heading 3".
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Returns the character half of "Heading 3"; it has to stay in step with Heading3.
    ''' </summary>
    Public Shared Function Heading3Char() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Same settings as Heading3, built again so that this call also returns new objects.
        Dim style As New WordDefinedFontStyle("Heading 3",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Bold = True,
            .Font = "Cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "4F81BD", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1},
            .BasedOn = "Normal",
            .UIPriority = 10,
            .NextParagraphStyle = "Normal",
            .UnhideWhenUsed = True,
            .QuickStyle = True,
            .KeepNext = True,
            .KeepLines = True,
            .SpacingBefore = CInt(240 * 0.833333),
            .SpacingAfter = 0
            }

        ' Only the character half is returned.
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' QUAVOVEXReportList is based on this style and sets its own left indent, so it overrides the
    ''' 720 set here. ContextualSpacing suppresses spacing between consecutive paragraphs of the
    ''' same style. At 1440 dxa per inch, 720 is the half inch noted below.
    ''' </summary>
    Public Shared Function ListParagraph() As DocumentFormat.OpenXml.Wordprocessing.Style
        Dim style As New WordDefinedFontStyle("List Paragraph",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
            .BasedOn = "Normal",
            .UIPriority = 35,
            .QuickStyle = True,
            .ContextualSpacing = True,
            .Indentation = 720 'This value appears to be 0.5 inches = 720 dxa
           }

        ' The result is a plain paragraph style, not a linked pair.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function


    ''' <summary>
    ''' Built like TitleChar, but this paragraph half also gets a bottom border that the
    ''' character half cannot carry.
    ''' </summary>
    Public Shared Function Title() As DocumentFormat.OpenXml.Wordprocessing.Style
        Dim style As New WordDefinedFontStyle("title",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              "Title") With {
            .Kern = 28,
            .Spacing = 5,
            .FontSize = 26,
            .Font = "cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "17365d", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Text2, .ThemeShade = "bf"},
            .BasedOn = "Normal",
            .UIPriority = 11,
            .NextParagraphStyle = "Normal",
            .QuickStyle = True,
            .SpacingAfter = 300,
            .Line = 240,
            .ContextualSpacing = True,
            .PageBreakBefore = PageBreakBeforeValue
            }
        ' Only the paragraph half is built here. TitleChar builds the character half again from
        ' identical settings.
        Dim paragraphStyle As DocumentFormat.OpenXml.Wordprocessing.Style = style.CreateOpenXMLStyle.ParagraphStyle
        ' Used without a null check, so CreateOpenXMLStyle has to have produced paragraph
        ' properties for this style.
        Dim paragraphStyleProperties As DocumentFormat.OpenXml.Wordprocessing.StyleParagraphProperties = paragraphStyle.StyleParagraphProperties

        ' A bottom border has to sit inside a ParagraphBorders element before it can be attached
        ' to the paragraph properties.
        Dim paragraphBorder As New DocumentFormat.OpenXml.Wordprocessing.ParagraphBorders()

        ' In OOXML a border's Size counts eighths of a point, so 8 gives a 1 pt line. Space counts
        ' points, so 4 leaves a 4 pt gap between the text and the line. The color repeats the
        ' Accent1 pair used by the headings.
        Dim bottomBorder As New DocumentFormat.OpenXml.Wordprocessing.BottomBorder() With {.Val = DocumentFormat.OpenXml.Wordprocessing.BorderValues.Single,
                                                                                           .Color = "4f81bd",
                                                                                           .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1,
                                                                                           .Size = 8UI,
                                                                                           .Space = 4UI}
        ' Bottom is the only side added, so the title gets no top, left or right border.
        paragraphBorder.Append(bottomBorder)
        ' Set after the style is created; the property places it in schema order among the
        ' paragraph properties already set.
        paragraphStyleProperties.ParagraphBorders = paragraphBorder

        ' paragraphStyleProperties is the child element of paragraphStyle, so the border set above
        ' is already part of the style returned here.
        Return paragraphStyle
    End Function

    ''' <summary>
    ''' Character half of the linked title style. It has no border.
    ''' </summary>
    Public Shared Function TitleChar() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Every property must match Title. The border is not repeated here, because it is attached
        ' only to the paragraph half.
        Dim style As New WordDefinedFontStyle("title",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              "Title") With {
            .Kern = 28,
            .Spacing = 5,
            .FontSize = 26,
            .Font = "cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "17365d", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Text2, .ThemeShade = "bf"},
            .BasedOn = "Normal",
            .UIPriority = 11,
            .NextParagraphStyle = "Normal",
            .QuickStyle = True,
            .SpacingAfter = 300,
            .Line = 240,
            .ContextualSpacing = True,
            .PageBreakBefore = PageBreakBeforeValue
            }

        ' Returns the character half of the linked title style.
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' Character style, so it can bold a run inside a clause paragraph without changing the
    ''' paragraph.
    ''' </summary>
    Public Shared Function QUAVOVEXClauseItemTitle() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' No method here builds "DefaultParagraphFont", so the styles part this style goes into
        ' must already define it for this BasedOn to resolve. The same holds for every other
        ' character style below that names it.
        Dim style As New WordDefinedFontStyle("QUAVOVEX Clause Item Title",
                                              WordDefinedFontStyle.StyleType.Character,
                                              Nothing) With {
            .Bold = True,
            .BasedOn = "DefaultParagraphFont",
            .UIPriority = 50,
            .CustomStyle = True,
            .QuickStyle = True
        }
        ' The result is the character half of the object that CreateOpenXMLStyle builds.
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' The color comes from WordExporter.ColorToHex rather than a literal.
    ''' </summary>
    Public Shared Function QUAVOVEXDeletedClause() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' DoubleStrikeout is set to False explicitly, so only the single strike line applies. The
        ' color is computed through WordExporter on every call instead of being a literal, unlike
        ' QUAVOVEXRevisedClause, which stores "FF0000" directly.
        Dim style As New WordDefinedFontStyle("QUAVOVEX Deleted Clause",
                                              WordDefinedFontStyle.StyleType.Character,
                                              Nothing) With {.Strikeout = True,
                                                             .DoubleStrikeout = False,
                                                             .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = WordExporter.ColorToHex(System.Drawing.Color.Red, False)},
                                                             .BasedOn = "DefaultParagraphFont",
                                                             .UIPriority = 50,
                                                             .CustomStyle = True,
                                                             .QuickStyle = True
        }
        ' Returns the character style that marks deleted clause text.
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' Its UIPriority of 2 sorts it near the top of Word's style list.
    ''' </summary>
    Public Shared Function SubtleEmphasis() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' ThemeTint "7F" lightens the Text1 theme color to roughly half strength, and Val "808080"
        ' is the fixed grey stored beside it. QUAVOVEXEndOfSection uses the same tint without the
        ' fixed value.
        Dim style As New WordDefinedFontStyle("Subtle Emphasis",
                                              WordDefinedFontStyle.StyleType.Character,
                                              Nothing) With {.Italic = True,
                                                             .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "808080", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Text1, .ThemeTint = "7F"},
                                                             .BasedOn = "DefaultParagraphFont",
                                                             .UIPriority = 2,
                                                             .QuickStyle = True
        }
        ' Returns the character style for subtle emphasis.
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' Unlike most styles here, this one sets neither QuickStyle nor CustomStyle. The Hyperlink
    ''' theme color is paired with a fixed "0000FF". QUAVOVEXCompactPrinting repeats these settings.
    ''' </summary>
    Public Shared Function Hyperlink() As DocumentFormat.OpenXml.Wordprocessing.Style
        Dim style As New WordDefinedFontStyle("Hyperlink",
                                              WordDefinedFontStyle.StyleType.Character,
                                              Nothing) With {
            .Underline = True,
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "0000FF", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Hyperlink},
            .BasedOn = "DefaultParagraphFont",
            .UIPriority = 100,
            .UnhideWhenUsed = True
        }
        ' Returns the character style for hyperlinks.
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' Paragraph style, unlike QUAVOVEXDeletedClause, so it applies to whole paragraphs.
    ''' </summary>
    Public Shared Function QUAVOVEXRevisedClause() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Only Val is set, with no theme color, so the red stays fixed whatever theme the document
        ' uses.
        Dim style As New WordDefinedFontStyle("QUAVOVEX Revised Clause",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
            .Italic = True,
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "FF0000"},
            .BasedOn = "Normal",
            .CustomStyle = True,
            .UIPriority = 50,
            .QuickStyle = True
        }
        ' Returns the paragraph style for revised clauses.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Sets only a theme color with a tint and no Val, so there is no fallback hex color.
    ''' </summary>
    Public Shared Function QUAVOVEXEndOfSection() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' NextParagraphStyle returns typing to "Normal" after this paragraph, as the headings do.
        Dim style As New WordDefinedFontStyle("QUAVOVEX End Of Section",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Text1, .ThemeTint = "7F"},
            .BasedOn = "Normal",
            .CustomStyle = True,
            .UIPriority = 50,
            .QuickStyle = True,
            .NextParagraphStyle = "Normal"
        }
        ' Returns the paragraph style for section ends.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Paragraph half of the linked "Subtitle" style, which QUAVOVEXSubtitle is based on.
    ''' </summary>
    Public Shared Function Subtitle() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Spacing 15 widens the gaps between characters, and FontSize 12 is the value
        ' QUAVOVEXSubtitle overrides with 20. Unlike SubtitleChar, this half is not marked as a
        ' custom style.
        Dim style As New WordDefinedFontStyle("Subtitle",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Italic = True,
            .Spacing = 15,
            .FontSize = 12,
            .Font = "cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "4F81BD", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1},
            .BasedOn = "Normal",
            .UIPriority = 12,
            .NextParagraphStyle = "Normal",
            .QuickStyle = True,
            .PageBreakBefore = PageBreakBeforeValue
            }
        ' Only the paragraph half is returned. QUAVOVEXSubtitle names it as BasedOn, so both have
        ' to go into the same styles part.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Unlike Subtitle, this half is also marked as a custom style.
    ''' </summary>
    Public Shared Function SubtitleChar() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Settings must match Subtitle, except for the CustomStyle flag already noted.
        Dim style As New WordDefinedFontStyle("Subtitle",
                                              WordDefinedFontStyle.StyleType.Linked,
                                              Nothing) With {
            .Italic = True,
            .Spacing = 15,
            .FontSize = 12,
            .Font = "cambria",
            .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "4F81BD", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Accent1},
            .BasedOn = "Normal",
            .UIPriority = 12,
            .NextParagraphStyle = "Normal",
            .QuickStyle = True,
            .CustomStyle = True,
            .PageBreakBefore = PageBreakBeforeValue
            }
        ' Returns the character half of "Subtitle".
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function

    ''' <summary>
    ''' Based on "Subtitle" and overrides only the font size. The rest is inherited, including
    ''' the page break taken from PageBreakBefore.
    ''' </summary>
    Public Shared Function QUAVOVEXSubtitle() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' This style never reads PageBreakBeforeValue itself. Its page break follows whichever
        ' Subtitle style sits in the same styles part, so that Subtitle has to be built with the
        ' intended flag.
        Dim style As New WordDefinedFontStyle("QUAVOVEX Subtitle",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
        .FontSize = 20,
        .BasedOn = "Subtitle",
        .UIPriority = 50,
        .QuickStyle = True,
        .CustomStyle = True
    }

        ' Returns the paragraph style for the product's subtitles.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    Public Shared Function QUAVOVEXRevisionTableHeading() As DocumentFormat.OpenXml.Wordprocessing.Style
        Dim style As New WordDefinedFontStyle("QUAVOVEX Revision Table Heading",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
            .Bold = True,
            .BasedOn = "Normal",
            .UIPriority = 50,
            .QuickStyle = True,
            .SpacingAfter = 0,
            .Line = 240,
            .CustomStyle = True,
            .PageBreakBefore = PageBreakBeforeValue
        }

        ' Returns the paragraph style for revision table headings.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Same as QUAVOVEXReportTableSubheading except for SpacingBefore 200. It has no page break,
    ''' whatever the shared flag holds.
    ''' </summary>
    Public Shared Function QUAVOVEXReportTableHeading() As DocumentFormat.OpenXml.Wordprocessing.Style
        Dim style As New WordDefinedFontStyle("QUAVOVEX Report Table Heading",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
            .Bold = True,
            .SpacingBefore = 200,
            .QuickStyle = True,
            .UIPriority = 50,
            .BasedOn = "Normal",
            .NextParagraphStyle = "Normal",
            .CustomStyle = True
        }

        ' Returns the paragraph style for report table headings.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Bold with no spacing override, so its spacing comes from "Normal".
    ''' </summary>
    Public Shared Function QUAVOVEXReportTableSubheading() As DocumentFormat.OpenXml.Wordprocessing.Style
        Dim style As New WordDefinedFontStyle("QUAVOVEX Report Table Subheading",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
            .Bold = True,
            .QuickStyle = True,
            .UIPriority = 50,
            .BasedOn = "Normal",
            .NextParagraphStyle = "Normal",
            .CustomStyle = True
        }

        ' Returns the paragraph style for report table subheadings.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Left and hanging indents are equal, so the first line starts at the paragraph's left
    ''' edge and the following lines are indented by 0.4 cm.
    ''' </summary>
    Public Shared Function QUAVOVEXReportList() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' CMToDxa is given a Decimal, and CInt rounds its result to the nearest whole dxa, sending
        ' exact halves to the even neighbour. Both indents use the same expression and must stay
        ' equal for the hanging layout. NumberingReference is passed as 1 as it stands.
        Dim style As New WordDefinedFontStyle("QUAVOVEX Report List",
                                              WordDefinedFontStyle.StyleType.Paragraph,
                                              Nothing) With {
            .IndentationLeft = CInt(UnitConverter.CMToDxa(0.4D)),
            .IndentationHanging = CInt(UnitConverter.CMToDxa(0.4D)),
            .SpacingAfter = 0,
            .Line = 240,
            .CustomStyle = True,
            .QuickStyle = True,
            .UIPriority = 50,
            .BasedOn = "List Paragraph",
            .NumberingReference = 1
        }

        ' Returns the paragraph style for report lists.
        Return style.CreateOpenXMLStyle.ParagraphStyle
    End Function

    ''' <summary>
    ''' Stored in the document under the name "QUAVOVEX Compacted Clause", not the method name.
    ''' </summary>
    Public Shared Function QUAVOVEXCompactPrinting() As DocumentFormat.OpenXml.Wordprocessing.Style
        ' Apart from the name, CustomStyle and the three zero spacing values, the settings are
        ' those of Hyperlink: underline, the Hyperlink theme color with "0000FF", UIPriority 100
        ' and UnhideWhenUsed. Whether the spacing values appear in a character style depends on
        ' CreateOpenXMLStyle.
        Dim style As New WordDefinedFontStyle("QUAVOVEX Compacted Clause",
                                              WordDefinedFontStyle.StyleType.Character,
                                              Nothing) With {.Underline = True,
                                                             .Color = New DocumentFormat.OpenXml.Wordprocessing.Color() With {.Val = "0000FF", .ThemeColor = DocumentFormat.OpenXml.Wordprocessing.ThemeColorValues.Hyperlink},
                                                             .BasedOn = "DefaultParagraphFont",
                                                             .UIPriority = 100,
                                                             .UnhideWhenUsed = True,
                                                             .CustomStyle = True,
                                                             .Spacing = 0,
                                                             .SpacingAfter = 0,
                                                             .SpacingBefore = 0
        }
        ' Returns the character style stored as "QUAVOVEX Compacted Clause".
        Return style.CreateOpenXMLStyle.CharacterStyle
    End Function


    ''' <summary>
    ''' Includes the "Normal", "List Paragraph" and "Subtitle" styles that other entries name as
    ''' BasedOn, so the whole array should be added together. Linked styles appear as paragraph
    ''' and character pairs.
    ''' </summary>
    Public Shared Function GetAllStyles() As DocumentFormat.OpenXml.Wordprocessing.Style()
        ' The 23 entries are freshly built on each call, and the shared page-break flag is read
        ' while they are built. Appending the result of two calls to one styles part would give
        ' every style twice. The order does not put based-on styles first; for example, Heading1
        ' comes before Normal, and Subtitle comes after several styles based on Normal.
        Return {
            Heading1(),
            Heading1Char(),
            Heading2(),
            Heading2Char(),
            Heading3(),
            Heading3Char(),
            Normal(),
            Hyperlink(),
            ListParagraph(),
            Title(),
            TitleChar(),
            QUAVOVEXEndOfSection(),
            QUAVOVEXClauseItemTitle(),
            QUAVOVEXDeletedClause(),
            QUAVOVEXRevisedClause(),
            Subtitle(),
            SubtitleChar(),
            QUAVOVEXSubtitle(),
            QUAVOVEXRevisionTableHeading(),
            QUAVOVEXReportTableHeading(),
            QUAVOVEXReportTableSubheading(),
            QUAVOVEXReportList(),
            QUAVOVEXCompactPrinting()
        }
    End Function
End Class
