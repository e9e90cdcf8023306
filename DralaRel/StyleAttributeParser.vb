''' <summary>
''' Splits an inline style string such as "width:144px;height:225px" into name/value pairs once, at
''' construction. Lookups then match names exactly and case-sensitively. GetWidth and GetHeight look
''' only for the upper-case keys "WIDTH" and "HEIGHT" and reduce each value to a whole number.
''' </summary>
Public Class StyleAttributeParser
    Private attributes As Dictionary(Of String, String)

    Public Sub New(styleAttributes As String)

        'style=""width:144px;height:225px""

        CreateDictionary(styleAttributes)

    End Sub

    Private Sub CreateDictionary(styleAttributes As String)

        attributes = New Dictionary(Of String, String)

        Dim pairs = styleAttributes.Split(";"c)

        For Each pair In pairs
            Dim data = pair.Split(":"c)
            ' Pieces without a colon are skipped, such as the empty piece after a trailing ";". A
            ' value holding a second colon keeps only the text before it. A repeated name makes
            ' Add throw.
            If data.Length < 2 Then Continue For
            attributes.Add(data(0).Trim, data(1).Trim)
        Next

    End Sub

    Public Function GetAttribute(attributeName As String) As String

        If Me.attributes.ContainsKey(attributeName) Then
            Return Me.attributes(attributeName)
        End If

        ' An absent name gives Nothing, not an empty string.
        Return Nothing

    End Function

    Public Function GetWidth() As Integer

        If Me.attributes.ContainsKey("WIDTH") Then

            Dim x = Me.attributes("WIDTH")
            ' Only digits, a decimal point and a minus sign are kept, so "144px" gives 144. A
            ' value with no digits makes the conversion throw.
            Dim digits = New String(x.Where(Function(c) Char.IsDigit(c) OrElse c = "."c OrElse c = "-"c).ToArray())

            ' Convert.ToInt32 rounds halves to even, so "12.5px" gives 12 and "13.5px" gives 14.
            Return Convert.ToInt32(Convert.ToDouble(digits, System.Globalization.CultureInfo.InvariantCulture))

        End If

        ' A missing WIDTH key gives 0.
        Return 0

    End Function

    Public Function GetHeight() As Integer

        If Me.attributes.ContainsKey("HEIGHT") Then

            Dim x = Me.attributes("HEIGHT")
            ' The same filtering as in GetWidth is applied, so "225px" gives 225.
            Dim digits = New String(x.Where(Function(c) Char.IsDigit(c) OrElse c = "."c OrElse c = "-"c).ToArray())

            Return Convert.ToInt32(Convert.ToDouble(digits, System.Globalization.CultureInfo.InvariantCulture))

        End If

        Return 0

    End Function


End Class
