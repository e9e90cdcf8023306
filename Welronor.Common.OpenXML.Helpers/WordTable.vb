' Builds one Word table through chained calls that return the same instance. The constructor gives
' the table a TableProperties holding an empty TableBorders and, optionally, a style, before any
' row is added. Rows are then appended in call order. Each border setter looks up that
' TableBorders through the table's first TableProperties and replaces one side's border.
' ToggleBorders applies a single-line border of size 1 to each side it is asked for.
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class WordTable

    Private _openXmlTable As Table

    Public ReadOnly Property OpenXmlTable() As Table
        Get
            Return _openXmlTable
        End Get
    End Property

    Public Sub New(Optional ByVal style As String = Nothing)
        _openXmlTable = New Table()
        SetTableProperties(style)
    End Sub

    ''' <summary>
    ''' The style is prepended so TableStyle comes before TableBorders inside the properties. The
    ''' properties are appended while the table is still empty, which makes them the table's first
    ''' child, ahead of every row.
    ''' </summary>
    Private Sub SetTableProperties(Optional ByVal style As String = Nothing)
        Dim tProperties As New TableProperties
        tProperties.Append(New TableBorders())
        If style IsNot Nothing Then
            tProperties.PrependChild(New TableStyle() With {
                .Val = style
            })
        End If
        _openXmlTable.AppendChild(tProperties)
    End Sub

    ''' <summary>
    ''' Appends the row's own element, so rows keep the order in which they are added.
    ''' </summary>
    Public Function AddRow(ByVal row As WordTableRow) As WordTable
        _openXmlTable.Append(row.OpenXmlTableRow)
        Return Me
    End Function

    ''' <summary>
    ''' Replaces any earlier top border. Size 0 passes validation. The border-type argument is
    ''' stored as given.
    ''' </summary>
    Public Function SetTopBorder(ByVal size As Integer, ByVal borderType As BorderValues) As WordTable
        ValidateSetBorderArguments(size, borderType)
        Dim tBorders As TableBorders = _openXmlTable.GetFirstChild(Of TableProperties).TableBorders
        Dim tBorder As New TopBorder
        tBorder.Val = New EnumValue(Of BorderValues)(borderType)
        tBorder.Size = size
        tBorders.TopBorder = tBorder
        Return Me
    End Function

    Public Function SetBottomBorder(ByVal size As Integer, ByVal borderType As BorderValues) As WordTable
        ValidateSetBorderArguments(size, borderType)
        Dim tBorders As TableBorders = _openXmlTable.GetFirstChild(Of TableProperties).TableBorders
        Dim tBorder As New BottomBorder
        tBorder.Val = New EnumValue(Of BorderValues)(borderType)
        tBorder.Size = size
        tBorders.BottomBorder = tBorder
        Return Me
    End Function

    Public Function SetLeftBorder(ByVal size As Integer, ByVal borderType As BorderValues) As WordTable
        ValidateSetBorderArguments(size, borderType)
        Dim tBorders As TableBorders = _openXmlTable.GetFirstChild(Of TableProperties).TableBorders
        Dim tBorder As New LeftBorder
        tBorder.Val = New EnumValue(Of BorderValues)(borderType)
        tBorder.Size = size
        tBorders.LeftBorder = tBorder
        Return Me
    End Function

    Public Function SetRightBorder(ByVal size As Integer, ByVal borderType As BorderValues) As WordTable
        ValidateSetBorderArguments(size, borderType)
        Dim tBorders As TableBorders = _openXmlTable.GetFirstChild(Of TableProperties).TableBorders
        Dim tBorder As New RightBorder
        tBorder.Val = New EnumValue(Of BorderValues)(borderType)
        tBorder.Size = size
        tBorders.RightBorder = tBorder
        Return Me
    End Function

    Public Function SetInsideHorizontalBorder(ByVal size As Integer, ByVal borderType As BorderValues) As WordTable
        ValidateSetBorderArguments(size, borderType)
        Dim tBorders As TableBorders = _openXmlTable.GetFirstChild(Of TableProperties).TableBorders
        Dim tBorder As New InsideHorizontalBorder
        tBorder.Val = New EnumValue(Of BorderValues)(borderType)
        tBorder.Size = size
        tBorders.InsideHorizontalBorder = tBorder
        Return Me
    End Function

    Public Function SetInsideVerticalBorder(ByVal size As Integer, ByVal borderType As BorderValues) As WordTable
        ValidateSetBorderArguments(size, borderType)
        Dim tBorders As TableBorders = _openXmlTable.GetFirstChild(Of TableProperties).TableBorders
        Dim tBorder As New InsideVerticalBorder
        tBorder.Val = New EnumValue(Of BorderValues)(borderType)
        tBorder.Size = size
        tBorders.InsideVerticalBorder = tBorder
        Return Me
    End Function

    ''' <summary>
    ''' Only a negative size is rejected. The border type is not checked, and the exception's
    ''' message is the word "size".
    ''' </summary>
    Private Sub ValidateSetBorderArguments(ByVal size As Integer, ByVal borderType As BorderValues)
        If size < 0 Then
            Throw New ArgumentException("size")
        End If
    End Sub

    ''' <summary>
    ''' Only turns borders on: a True flag sets that side to a single line of size 1. A False flag
    ''' leaves the side as it was. For example, ToggleBorders(top:=False) sets the other five sides
    ''' and leaves the top unchanged, still empty if it was never set.
    ''' </summary>
    Public Function ToggleBorders(Optional top As Boolean = True, _
                                  Optional bottom As Boolean = True, _
                                  Optional left As Boolean = True, _
                                  Optional right As Boolean = True, _
                                  Optional innerHorizontal As Boolean = True, _
                                  Optional innerVertical As Boolean = True
                                ) As WordTable
        Dim borderSize As Integer = 1
        Dim borderType As BorderValues = BorderValues.Single
        If top = True Then
            SetTopBorder(borderSize, borderType)
        End If
        If bottom = True Then
            SetBottomBorder(borderSize, borderType)
        End If
        If left = True Then
            SetLeftBorder(borderSize, borderType)
        End If
        If right = True Then
            SetRightBorder(borderSize, borderType)
        End If
        If innerHorizontal = True Then
            SetInsideHorizontalBorder(borderSize, borderType)
        End If
        If innerVertical = True Then
            SetInsideVerticalBorder(borderSize, borderType)
        End If
        Return Me
    End Function

End Class
