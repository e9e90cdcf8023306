' Declares nine public DotNetBar button items for the user control, each in a WithEvents field so
' methods with Handles clauses can receive its events.
Imports DorvaBex
Imports ElteNex
Imports ElteNex.ExportCSV
Imports SelmeLia
Imports JalriVik.Search
Imports FenneTro.Utilities
Imports JalriVik.Insights
Imports QuadaTix

Partial Public Class ucQUAVOVEXNavigator
    Inherits UserControl

    ''' <summary>
    ''' Assigning another button to a WithEvents field, which public access lets outside code do,
    ''' moves Handles-bound handlers from the old item to the new one.
    ''' </summary>
    Public WithEvents btnContractSpecific As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnContractCommon As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnSystemOutline As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnManuProduct As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnCustomProd As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnExecution As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnPerformance As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnCompletion As DevComponents.DotNetBar.ButtonItem
    Public WithEvents btnManagement As DevComponents.DotNetBar.ButtonItem

#Region " Events "

#End Region

End Class
