' Collects the settings of a table style and turns them into one Open XML Style element of table
' type. Callers construct it with a name and an id, set the optional border, margin, spacing and
' priority properties, then call CreateOpenXMLStyle. Spacing, priority, base style and the cell
' margin block are written only when set, while all six border sides are always written. Building
' the style replaces each border property that is still Nothing with a default border object, so
' the instance keeps those objects afterwards.
Imports System
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing

Public Class WordTableStyle

    ''' <summary>
    ''' Each side is a style and size pair. Nothing is allowed here until CreateOpenXMLStyle swaps
    ''' it for a no-border default.
    ''' </summary>
    Private _TopBorder As WordTableBorderStyle
    Public Property TopBorder() As WordTableBorderStyle
        Get
            Return Me._TopBorder
        End Get
        Set(value As WordTableBorderStyle)
            Me._TopBorder = value
        End Set
    End Property

    Private _BottomBorder As WordTableBorderStyle
    Public Property BottomBorder() As WordTableBorderStyle
        Get
            Return Me._BottomBorder
        End Get
        Set(value As WordTableBorderStyle)
            Me._BottomBorder = value
        End Set
    End Property

    Private _LeftBorder As WordTableBorderStyle
    Public Property LeftBorder() As WordTableBorderStyle
        Get
            Return Me._LeftBorder
        End Get
        Set(value As WordTableBorderStyle)
            Me._LeftBorder = value
        End Set
    End Property

    Private _RightBorder As WordTableBorderStyle
    Public Property RightBorder() As WordTableBorderStyle
        Get
            Return Me._RightBorder
        End Get
        Set(value As WordTableBorderStyle)
            Me._RightBorder = value
        End Set
    End Property

    Private _InnerHorizontalBorder As WordTableBorderStyle
    Public Property InnerHorizontalBorder() As WordTableBorderStyle
        Get
            Return Me._InnerHorizontalBorder
        End Get
        Set(value As WordTableBorderStyle)
            Me._InnerHorizontalBorder = value
        End Set
    End Property

    Private _InnerVerticalBorder As WordTableBorderStyle
    Public Property InnerVerticalBorder() As WordTableBorderStyle
        Get
            Return Me._InnerVerticalBorder
        End Get
        Set(value As WordTableBorderStyle)
            Me._InnerVerticalBorder = value
        End Set
    End Property

    Private _Name As String
    Public ReadOnly Property Name() As String
        Get
            Return Me._Name
        End Get
    End Property

    Private _ID As String
    Public ReadOnly Property ID() As String
        Get
            Return Me._ID
        End Get
    End Property

    ''' <summary>
    ''' Cell margins in centimetres. They take effect only when all four are set, and they are
    ''' converted to dxa (twentieths of a point) when the style is built.
    ''' </summary>
    Private _TopMarginInCM As Nullable(Of Decimal) = Nothing
    Public Property TopMarginInCM() As Nullable(Of Decimal)
        Get
            Return Me._TopMarginInCM
        End Get
        Set(value As Nullable(Of Decimal))
            Me._TopMarginInCM = value
        End Set
    End Property

    Private _LeftMarginInCM As Nullable(Of Decimal) = Nothing
    Public Property LeftMarginInCM() As Nullable(Of Decimal)
        Get
            Return Me._LeftMarginInCM
        End Get
        Set(value As Nullable(Of Decimal))
            Me._LeftMarginInCM = value
        End Set
    End Property

    Private _RightMarginInCM As Nullable(Of Decimal) = Nothing
    Public Property RightMarginInCM() As Nullable(Of Decimal)
        Get
            Return Me._RightMarginInCM
        End Get
        Set(value As Nullable(Of Decimal))
            Me._RightMarginInCM = value
        End Set
    End Property

    Private _BottomMarginInCM As Nullable(Of Decimal) = Nothing
    Public Property BottomMarginInCM() As Nullable(Of Decimal)
        Get
            Return Me._BottomMarginInCM
        End Get
        Set(value As Nullable(Of Decimal))
            Me._BottomMarginInCM = value
        End Set
    End Property

    Private _BasedOn As String = Nothing
    Public Property BasedOn() As String
        Get
            Return Me._BasedOn
        End Get
        Set(value As String)
            Me._BasedOn = value
        End Set
    End Property

    Private _IsHidden As Boolean = False
    Public Property IsHidden() As Boolean
        Get
            Return Me._IsHidden
        End Get
        Set(value As Boolean)
            Me._IsHidden = value
        End Set
    End Property

    Private _UIPriority As Nullable(Of Integer) = Nothing
    Public Property UIPriority() As Nullable(Of Integer)
        Get
            Return Me._UIPriority
        End Get
        Set(value As Nullable(Of Integer))
            Me._UIPriority = value
        End Set
    End Property

    ''' <summary>
    ''' Paragraph spacing before and after, in twentieths of a point, written as text into the
    ''' style's spacing element.
    ''' </summary>
    Private _SpacingBefore As Nullable(Of Integer) = Nothing
    Public Property SpacingBefore() As Nullable(Of Integer)
        Get
            Return Me._SpacingBefore
        End Get
        Set(value As Nullable(Of Integer))
            Me._SpacingBefore = value
        End Set
    End Property

    Private _SpacingAfter As Nullable(Of Integer) = Nothing
    Public Property SpacingAfter() As Nullable(Of Integer)
        Get
            Return Me._SpacingAfter
        End Get
        Set(value As Nullable(Of Integer))
            Me._SpacingAfter = value
        End Set
    End Property

    ''' <summary>
    ''' Line spacing under the Auto rule, in 240ths of a line: 240 gives single spacing and 360
    ''' gives one and a half.
    ''' </summary>
    Private _Line As Nullable(Of Integer) = Nothing
    Public Property Line() As Nullable(Of Integer)
        Get
            Return Me._Line
        End Get
        Set(value As Nullable(Of Integer))
            Me._Line = value
        End Set
    End Property

    ''' <summary>
    ''' The id becomes StyleId and the name becomes StyleName; both are fixed for the life of the
    ''' instance.
    ''' </summary>
    Public Sub New(styleName As String, styleID As String)
        Me._Name = styleName
        Me._ID = styleID
    End Sub

    ''' <summary>
    ''' Builds the table style. As for WordDefinedFontStyle, the written priority is one lower than
    ''' UIPriority. Unset borders are written as no border.
    ''' </summary>
    Public Function CreateOpenXMLStyle() As Style
        Dim style As New Style() With {
            .Type = StyleValues.Table,
            .StyleId = Me.ID,
            .StyleName = New StyleName() With {.Val = Me.Name}
        }

        If Me.BasedOn IsNot Nothing Then
            style.BasedOn = New BasedOn() With {.Val = Me.BasedOn}
        End If

        ' A UIPriority of 1 is written as 0.
        If Me.UIPriority.HasValue Then
            style.UIPriority = New UIPriority() With {.Val = Me.UIPriority.Value - 1}
        End If

        If Me.IsHidden Then
            style.SemiHidden = New SemiHidden()
        End If

        ' Any one of the three spacing values is enough to add a paragraph properties element.
        ' GetSpacing then fills in only the values that are set.
        If Me.SpacingBefore.HasValue OrElse Me.SpacingAfter.HasValue OrElse Me.Line.HasValue Then
            style.StyleParagraphProperties = New StyleParagraphProperties(GetSpacing())
        End If

        ' Must run before the border elements below read .Style and .Size, since any side left
        ' Nothing would otherwise throw a NullReferenceException.
        InitialiseBorderObjects()

        ' Border Size is in eighths of a point, so a size of 4 draws a half-point line. CUInt
        ' throws OverflowException for a negative size.
        Dim tableProperties As New StyleTableProperties(New TableBorders(
            New TopBorder() With {.Val = Me.TopBorder.Style, .Size = CUInt(Me.TopBorder.Size)},
            New LeftBorder() With {.Val = Me.LeftBorder.Style, .Size = CUInt(Me.LeftBorder.Size)},
            New BottomBorder() With {.Val = Me.BottomBorder.Style, .Size = CUInt(Me.BottomBorder.Size)},
            New RightBorder() With {.Val = Me.RightBorder.Style, .Size = CUInt(Me.RightBorder.Size)},
            New InsideHorizontalBorder() With {.Val = Me.InnerHorizontalBorder.Style, .Size = CUInt(Me.InnerHorizontalBorder.Size)},
            New InsideVerticalBorder() With {.Val = Me.InnerVerticalBorder.Style, .Size = CUInt(Me.InnerVerticalBorder.Size)}))

        ' The margin block follows the borders inside the table properties. It is left out unless
        ' all four margins are set.
        Dim margins As TableCellMarginDefault = GetTableCellMarginDefault()
        If margins IsNot Nothing Then
            tableProperties.Append(margins)
        End If

        style.StyleTableProperties = tableProperties

        Return style
    End Function

    ''' <summary>
    ''' Relies on VB passing each property ByRef with copy-in and copy-out, so a border replaced by
    ''' InitialiseBorderObject is written back through the property setter.
    ''' </summary>
    Private Sub InitialiseBorderObjects()
        InitialiseBorderObject(Me.TopBorder)
        InitialiseBorderObject(Me.BottomBorder)
        InitialiseBorderObject(Me.LeftBorder)
        InitialiseBorderObject(Me.RightBorder)
        InitialiseBorderObject(Me.InnerHorizontalBorder)
        InitialiseBorderObject(Me.InnerVerticalBorder)
    End Sub

    ''' <summary>
    ''' Leaves an existing border untouched; only Nothing becomes a WordTableBorderStyle with
    ''' BorderValues.None and size 0.
    ''' </summary>
    Private Sub InitialiseBorderObject(ByRef border As WordTableBorderStyle)
        If border Is Nothing Then
            border = New WordTableBorderStyle
        End If
    End Sub

    Private Function GetTableCellMarginDefault() As TableCellMarginDefault
        If Me.TopMarginInCM.HasValue AndAlso Me.LeftMarginInCM.HasValue AndAlso Me.RightMarginInCM.HasValue AndAlso Me.BottomMarginInCM.HasValue Then
            ' For example, 0.19 cm gives 0.19 / 2.54 × 1440 = 107.7, which CMToDxa returns as 108.
            ' Top and bottom take the width as text, while left and right take a 16-bit number, so
            ' CShort throws OverflowException above 32767 dxa, about 57.8 cm.
            Return New TableCellMarginDefault() With {
                .TopMargin = New TopMargin() With {.Width = CStr(UnitConverter.CMToDxa(Me.TopMarginInCM.Value)), .Type = TableWidthUnitValues.Dxa},
                .TableCellLeftMargin = New TableCellLeftMargin() With {.Width = CShort(UnitConverter.CMToDxa(Me.LeftMarginInCM.Value)), .Type = TableWidthValues.Dxa},
                .TableCellRightMargin = New TableCellRightMargin() With {.Width = CShort(UnitConverter.CMToDxa(Me.RightMarginInCM.Value)), .Type = TableWidthValues.Dxa},
                .BottomMargin = New BottomMargin() With {.Width = CStr(UnitConverter.CMToDxa(Me.BottomMarginInCM.Value)), .Type = TableWidthUnitValues.Dxa}}
        Else
            Return Nothing
        End If
    End Function

    Private Function GetSpacing() As SpacingBetweenLines
        ' LineRule is always Auto, even when only Before or After is set.
        Dim spacing As New SpacingBetweenLines With {.LineRule = LineSpacingRuleValues.Auto}

        If Me.SpacingBefore.HasValue Then
            ' ToString on the nullable gives the number as text; for example, 120 becomes "120",
            ' which is six points.
            spacing.Before = Me.SpacingBefore.ToString
        End If

        If Me.SpacingAfter.HasValue Then
            spacing.After = Me.SpacingAfter.ToString
        End If

        If Me.Line.HasValue Then
            spacing.Line = CStr(Me.Line.Value)
        End If

        Return spacing
    End Function

End Class
