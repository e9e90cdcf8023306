''' <summary>
''' Fills toolbar combo boxes, clearing old items first: sizes come from a fixed list of point
''' values from 6 to 72, and names from FontChecker's filtered list of installed families.
''' </summary>
Public Class FontsProvider
    Private ReadOnly _fontSizes() As String = {6, 7, 8, 9, 10, 11, 12, 14, 16, 18, 20, 22, 24, 26, 28, 32, 36, 48, 72}

    Public Sub New()
    End Sub

    Public Sub PopulateFontSizes(comboBox As DevComponents.DotNetBar.ComboBoxItem)
        comboBox.Items.Clear()
        comboBox.Items.AddRange(_fontSizes)
    End Sub

    Public Sub PopulateFontNames(comboBox As DevComponents.DotNetBar.ComboBoxItem)
        comboBox.Items.Clear()
        comboBox.Items.AddRange(FontChecker.ListOfValidFonts.ToArray())
    End Sub

End Class
