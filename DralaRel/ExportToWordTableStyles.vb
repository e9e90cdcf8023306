' Defines a small set of Word table style definitions as shared read-only properties. Each getter
' builds and returns a new WordTableStyle on every read, so a caller can change the returned
' object without affecting later reads. The styles are linked only through BorderedTable, whose
' BasedOn value matches the second constructor argument of TableNormal.
Imports Welronor.Common.OpenXML.Helpers
Imports DocumentFormat.OpenXml.Wordprocessing
Public Class ExportToWordTableStyles

    ''' <summary>
    ''' Hidden base style with 0.19 cm left and right cell margins and zero top and bottom margins.
    ''' UnborderedTable and FinancialSummaryTable repeat these same four margin values.
    ''' </summary>
    Public Shared ReadOnly Property TableNormal As WordTableStyle
        Get
            Return New WordTableStyle("Table Normal", "TableNormal") With {
                .LeftMarginInCM = 0.19D,
                .RightMarginInCM = 0.19D,
                .TopMarginInCM = 0,
                .BottomMarginInCM = 0,
                .IsHidden = True
            }
        End Get
    End Property

    ''' <summary>
    ''' All six edges get the same Single border with 4 as the second argument, so the outer and
    ''' inner lines match. It sets no margins of its own and instead names "TableNormal" as BasedOn.
    ''' </summary>
    Public Shared ReadOnly Property BorderedTable As WordTableStyle
        Get
            Return New WordTableStyle("Table Grid", "Table Grid") With {
                .TopBorder = New WordTableBorderStyle(BorderValues.Single, 4),
                .BottomBorder = New WordTableBorderStyle(BorderValues.Single, 4),
                .LeftBorder = New WordTableBorderStyle(BorderValues.Single, 4),
                .RightBorder = New WordTableBorderStyle(BorderValues.Single, 4),
                .InnerHorizontalBorder = New WordTableBorderStyle(BorderValues.Single, 4),
                .InnerVerticalBorder = New WordTableBorderStyle(BorderValues.Single, 4),
                .BasedOn = "TableNormal",
                .UIPriority = 60,
                .SpacingAfter = 0,
                .Line = 240
            }
        End Get
    End Property

    ''' <summary>
    ''' Every edge, outer and inner, uses BorderValues.None with 0, so the table has no border
    ''' lines, while its margins copy TableNormal's.
    ''' </summary>
    Public Shared ReadOnly Property UnborderedTable As WordTableStyle
        Get
            Return New WordTableStyle("Unbordered table", "Unbordered table") With {
                .TopBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .BottomBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .LeftBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .RightBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .InnerHorizontalBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .InnerVerticalBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .LeftMarginInCM = 0.19D,
                .RightMarginInCM = 0.19D,
                .TopMarginInCM = 0,
                .BottomMarginInCM = 0
            }
        End Get
    End Property

    ''' <summary>
    ''' The top and left edges are None, while the bottom, right and both inner edges are Single
    ''' with 1. The grid is therefore closed on only two outer sides.
    ''' </summary>
    Public Shared ReadOnly Property FinancialSummaryTable As WordTableStyle
        Get
            Return New WordTableStyle("Financial summary table", "Financial summary table") With {
                .TopBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .BottomBorder = New WordTableBorderStyle(BorderValues.Single, 1),
                .LeftBorder = New WordTableBorderStyle(BorderValues.None, 0),
                .RightBorder = New WordTableBorderStyle(BorderValues.Single, 1),
                .InnerHorizontalBorder = New WordTableBorderStyle(BorderValues.Single, 1),
                .InnerVerticalBorder = New WordTableBorderStyle(BorderValues.Single, 1),
                .LeftMarginInCM = 0.19D,
                .RightMarginInCM = 0.19D,
                .TopMarginInCM = 0,
                .BottomMarginInCM = 0
            }
        End Get
    End Property

End Class
