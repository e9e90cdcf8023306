' Builds a WordprocessingML RunProperties element from optional formatting settings. Each nullable
' setting left as Nothing adds no child element, so callers set only what they want to change.
' GetRunProperties creates a new element on every call.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing


Public Class WordFontStyle

    Public Property Bold As Boolean?

    Public Property Italic As Boolean?

    Public Property Underline As Boolean?

    Public Property Color As Wordprocessing.Color

    Public Property FontSize As Short?

    Public Property Font As String

    Public Property Strikeout As Boolean?

    Public Property DoubleStrikeout As Boolean?

    Public Property ContextualSpacing As Boolean = False

    Public Property Spacing As Integer?

    Public Property Kern As Integer?

    Public Function GetRunProperties() As RunProperties
        Dim oRunProperties As New RunProperties

        If Font IsNot Nothing Then
            oRunProperties.Append(New RunFonts With {.Ascii = Font, .HighAnsiTheme = ThemeFontValues.MinorHighAnsi, .EastAsiaTheme = ThemeFontValues.MinorEastAsia, .ComplexScriptTheme = ThemeFontValues.MinorBidi}) ' <w:rFonts w:ascii="Calibri" w:eastAsiaTheme="minorEastAsia" w:hAnsiTheme="minorHAnsi" w:cstheme="minorBidi"/>
        End If

        ' A Nothing Boolean? compared with True gives Nothing, which If treats as false, so
        ' Nothing and False both skip this and the other "= True" checks.
        If Bold = True Then
            oRunProperties.Append(New Bold()) '<w:b/>
            oRunProperties.Append(New BoldComplexScript()) '<w:bCs/>
        End If

        If Color IsNot Nothing Then
            ' A new Color is built from the caller's four attributes so the caller's own element
            ' never becomes a child of this tree.
            oRunProperties.Append(New Color With {.Val = Color.Val, .ThemeColor = Color.ThemeColor, .ThemeShade = Color.ThemeShade, .ThemeTint = Color.ThemeTint}) ' <w:color w:val="auto"/>
        End If

        If FontSize IsNot Nothing Then
            ' OpenXML sizes are half-points, so a FontSize of 11 is written as "22".
            oRunProperties.Append(New FontSize With {.Val = (FontSize * 2).ToString}) ' font size multiplié par 2 (WOW!)
            oRunProperties.Append(New FontSizeComplexScript With {.Val = (FontSize * 2).ToString}) ' font size multiplié par 2 (WOW!)
        End If

        If Italic = True Then
            oRunProperties.Append(New Italic())
        End If

        If Underline = True Then
            oRunProperties.Append(New DocumentFormat.OpenXml.Wordprocessing.Underline With {.Val = New EnumValue(Of UnderlineValues)(UnderlineValues.Single)})
        End If

        If Strikeout = True Then
            oRunProperties.Append(New Strike())
        End If

        ' Unlike the other flags, this one is written whenever set, so False gives an explicit off
        ' value.
        If DoubleStrikeout IsNot Nothing Then
            oRunProperties.Append(New DoubleStrike With {.Val = New OnOffValue(DoubleStrikeout.Value)})
        End If

        If Spacing IsNot Nothing Then
            oRunProperties.Append(New DocumentFormat.OpenXml.Wordprocessing.Spacing With {.Val = New Int32Value(Spacing.Value)})
        End If

        If Kern IsNot Nothing Then
            ' CUInt throws an OverflowException for a negative Kern.
            oRunProperties.Append(New Kern With {.Val = New UInt32Value(CUInt(Kern.Value))})
        End If

        Return oRunProperties
    End Function
End Class
