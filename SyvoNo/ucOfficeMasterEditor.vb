' Declares part of the editor control, which implements the toolbar interface and raises guidance
' and system update or deletion events for a host.
Option Strict On
Option Explicit On

Imports DorvaBex
Imports ElteNex
Imports QUAVOVEXSpecificationMisc
Imports DevComponents.DotNetBar
Partial Public Class ucOfficeMasterEditor
    Implements ElteNex.UI.IEditorToolbar

    Public Event ShowGuidance(sender As Object, strGuidanceID As String, objEntityID As Guid)
    Public Event SystemUpdated(sender As Object, objSystem As SystemEntity)
    Public Event SystemDeleted(sender As Object, objSystem As SystemEntity)
End Class
