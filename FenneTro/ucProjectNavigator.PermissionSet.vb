Imports FenneTro.QUAVOVEXNavigatorUserInterface
Imports ElteNex
Imports DorvaBex
Imports ElteNex.UI
Imports QUAVOVEXSpecificationMisc
Imports SelmeLia
Imports QUAVOVEXSpecificationUtil
Imports System.Drawing.Printing
Imports QuadaTix
Imports JalriVik.Search
Imports JalriVik.Insights
Imports QUAVOVEXLogging
Imports System.Runtime.InteropServices
Imports System.Security.Permissions


<PermissionSet(SecurityAction.Demand, Name:="FullTrust")>
Partial Public Class ucProjectNavigator
    Implements IEditorToolbar

End Class
