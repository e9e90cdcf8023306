Imports System.Reflection.Assembly
Imports System.Windows.Forms
Imports DevComponents.AdvTree
Imports DevComponents.DotNetBar
Imports DevComponents.DotNetBar.Ribbon
Imports DevComponents.DotNetBar.SuperGrid
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.CrossThread
Imports ElteNex.QUAVOVEXDocumentSectionManager
Imports DorvaBex
Imports DorvaBex.DatabaseService
Imports DorvaBex.QUAVOVEXSpecModels
Imports DorvaBex.QUAVOVEXSpecDataServices
Imports QUAVOVEXSpecificationMisc
Imports LorneRen
Imports JalriVik
Imports JalriVik.Commands
Imports JalriVik.UI
Imports JalriVik.Controls

Partial Public Class ucProjectNavigator
    Implements ElteNex.UI.IEditorToolbar

End Class
