Option Strict On
Option Explicit On

Imports DorvaBex
Imports ElteNex
Imports QUAVOVEXSpecificationMisc
Imports DevComponents.DotNetBar
Partial Public Class ucOfficeMasterEditor
    Implements ElteNex.UI.IEditorToolbar

    ''' <summary>
    ''' Host subscribes to these; the control only notifies it, leaving guidance display and system
    ''' refresh to the host.
    ''' </summary>
    Public Event ShowGuidance(sender As Object, e As ShowGuidanceEventArgs)
    Public Event SystemUpdated(sender As Object, e As SystemEventArgs)
    Public Event SystemDeleted(sender As Object, e As SystemEventArgs)
End Class
