' Builds a Word numbering definition for a single bullet list, with one level per supplied bullet
' character and a numbering instance that points at it. CreateOpenXMLBulletList calls
' CreateNumbering, which calls CreateBulletListLevel for each character in array order, so an
' array index becomes its level index. The characters and the indentation step are fixed at
' construction and reread on every call.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class WordBulletList
    ''' <summary>
    ''' One bullet string per list level, with index 0 as the outermost level; an empty array yields
    ''' a definition with no levels.
    ''' </summary>
    Private _bulletCharacters As String()
    ''' <summary>
    ''' Indent added per level of depth; the default of 0 puts every level at zero indent, keeping
    ''' only the fixed hanging amount.
    ''' </summary>
    Private _indentationSize As Integer

    Public Sub New(bulletCharacters As String(), Optional indentationSize As Integer = 0)
        _bulletCharacters = bulletCharacters
        _indentationSize = indentationSize
    End Sub

    Public Function CreateOpenXMLBulletList() As Numbering
        Dim bulletNumbering As Numbering = CreateNumbering(_bulletCharacters, _indentationSize)
        ' AbstractNumId 0 must match the AbstractNumberId set in CreateNumbering, or the instance
        ' would point at no definition; NumberID 1 is the id that paragraphs reference.
        Dim instance As NumberingInstance = New NumberingInstance(
            New AbstractNumId() With {
                .Val = 0
            }
        ) With {
            .NumberID = 1
        }
        bulletNumbering.Append(instance)

        Return bulletNumbering
    End Function

    Private Function CreateNumbering(bulletCharacters As String(), indentationSize As Short) As Numbering
        Dim numbering As Numbering = New Numbering()
        numbering.MCAttributes = New DocumentFormat.OpenXml.MarkupCompatibilityAttributes()

        Dim abstractNum As AbstractNum = New AbstractNum(New MultiLevelType() With {.Val = MultiLevelValues.HybridMultilevel}) With {.AbstractNumberId = 0}

        For i As Integer = 0 To bulletCharacters.Count - 1
            abstractNum.Append(CreateBulletListLevel(i, bulletCharacters(i), indentationSize))
        Next

        numbering.Append(abstractNum)

        Return numbering
    End Function

    Private Function CreateBulletListLevel(levelNumber As Short, bulletCharacter As String, indentationSize As Integer) As DocumentFormat.OpenXml.Wordprocessing.Level
        Dim hangingSize As Integer = 360
        ' Indent grows linearly with depth: with indentationSize 720, level 0 gets 720 and level 2
        ' gets 720 * 3 = 2160.
        Dim indentSize As Integer = indentationSize * (levelNumber + 1)

        ' Each level is left-justified and uses the given character as its bullet text. Start and
        ' Left are both set to the computed indent, with a 360 hanging indent, and the bullet run
        ' uses the Symbol font.
        Dim listLevel As Level = New Level(
                New OpenXmlElement() {
                    New NumberingFormat() With {
                        .Val = NumberFormatValues.Bullet},
                    New LevelText() With {
                        .Val = bulletCharacter
                    },
                    New LevelJustification() With {
                        .Val = LevelJustificationValues.Left
                    },
                    New PreviousParagraphProperties(
                        New OpenXmlElement() {
                            New Indentation() With {
                                .Start = indentSize.ToString(),
                                .Left = indentSize,
                                .Hanging = hangingSize.ToString
                            }
                        }
                    ),
                    New NumberingSymbolRunProperties(
                        New OpenXmlElement() {
                            New RunFonts() With {
                                .Hint = FontTypeHintValues.Default,
                                .Ascii = "Symbol",
                                .HighAnsi = "Symbol"
                            }
                        }
                    )
                }
            ) With {.LevelIndex = levelNumber}

        Return listLevel
    End Function


End Class
