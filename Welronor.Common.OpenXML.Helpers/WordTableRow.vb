' Builds one Open XML table row cell by cell, wrapping a TableRow that callers read through
' OpenXmlTableRow once the cells are added. Each AddCell call creates a cell with width, span,
' shading and a right margin. It then appends the paragraphs, appends the cell to the row and
' finally adds any borders. Both overloads return the row, so calls can be chained.
Imports System.Linq
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class WordTableRow
    Private _openXmlTableRow As TableRow

    Private ReadOnly defaultBackground = System.Drawing.Color.White

    Public ReadOnly Property OpenXmlTableRow() As TableRow
        Get
            Return Me._openXmlTableRow
        End Get
    End Property

    Public Sub New()
        Me._openXmlTableRow = New TableRow
    End Sub

    ''' <summary>
    ''' Rejects a null paragraph, a negative width or a span below 1, then passes the paragraph on
    ''' to the array overload as a one-element array.
    ''' </summary>
    Public Function AddCell(paragraph As WordParagraph, width As Integer, Optional columnSpan As Integer = 1, Optional backgroundColour As System.Drawing.Color = Nothing,
                            Optional borders As WordTableCellBorder = Nothing) As WordTableRow
        If paragraph Is Nothing Then
            Throw New NullReferenceException()
        End If

        If width < 0 Or columnSpan <= 0 Then
            Throw New ArgumentOutOfRangeException()
        End If


        AddCell(New WordParagraph() {paragraph}, width, columnSpan, backgroundColour, borders)
        Return Me
    End Function

    Public Function AddCell(paragraphs As WordParagraph(), width As Integer, Optional columnSpan As Integer = 1, Optional backgroundColour As System.Drawing.Color = Nothing,
                            Optional borders As WordTableCellBorder = Nothing) As WordTableRow
        Dim DefaultRightMargin As Integer = 100

        ' Color is a structure, so Nothing here means Color.Empty; an unset colour, or Color.Empty
        ' passed in, gives a white fill.
        If backgroundColour = Nothing Then backgroundColour = defaultBackground

        ' Width is in dxa, and the right margin is always 100 dxa, which is five points. The
        ' children are created in the schema order tcW, gridSpan, shd, tcMar, which the border
        ' insert below depends on.
        Dim cell As New TableCell(
            New TableCellProperties(
                New TableCellWidth() With {.Type = TableWidthUnitValues.Dxa, .Width = width.ToString},
                New GridSpan() With {.Val = columnSpan},
                New Shading() With {.Fill = StringValue.FromString(WordExporter.ColorToHex(backgroundColour, False)), .Val = ShadingPatternValues.Clear},
                New TableCellMargin(New RightMargin() With {.Width = CStr(DefaultRightMargin), .Type = TableWidthUnitValues.Dxa})))

        For Each paragraph As WordParagraph In paragraphs
            cell.Append(paragraph.OpenXmlParagraph)
        Next

        Me._openXmlTableRow.Append(cell)

        ' The borders go into the properties element created above, before the shading.
        SetCellBorders(cell, borders)

        Return Me
    End Function

    Private Sub SetCellBorders(ByRef cell As TableCell, borders As WordTableCellBorder)
        If Not borders Is Nothing Then
            Dim cellProperties As New TableCellBorders
            If borders.Top Then
                cellProperties.TopBorder = New TopBorder() With {.Val = BorderValues.Single}
            End If
            If borders.Bottom Then
                cellProperties.BottomBorder = New BottomBorder() With {.Val = BorderValues.Single}
            End If
            If borders.Left Then
                cellProperties.LeftBorder = New LeftBorder() With {.Val = BorderValues.Single}
            End If
            If borders.Right Then
                cellProperties.RightBorder = New RightBorder() With {.Val = BorderValues.Single}
            End If

            ' The schema puts tcBorders ahead of shd in the cell properties, hence the anchor on
            ' the Shading child. With all four flags false, an empty tcBorders element is still
            ' inserted.
            Dim tcPr As TableCellProperties = cell.GetFirstChild(Of TableCellProperties)()
            tcPr.InsertBefore(cellProperties, tcPr.GetFirstChild(Of Shading)())
        End If
    End Sub
End Class
