Imports ElteNex
Imports ElteNex.UI
Imports DevComponents.AdvTree
Imports DevComponents.Editors
Imports DorvaBex
Imports FenneTro.NTimes
Imports FenneTro.SearchProject
Imports QUAVOVEXSpecificationUtil
Imports QUAVOVEXSpecificationMisc
Imports DevComponents.Schedule.Model
Imports FenneTro.AreYouSure
Imports FenneTro.settings
Imports System.Runtime.CompilerServices
Imports QUAVOVEXLogging
Imports QuadaTix
Imports JalriVik.Search
Imports FenneTro.Messaging

Partial Public Class ucProjectNavigator
    Implements IEditorToolbar

End Class
