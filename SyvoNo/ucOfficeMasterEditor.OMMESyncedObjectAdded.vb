Option Explicit On

Imports Microsoft.VisualBasic

Imports ElteNex
Imports DorvaBex
Imports QuataLix
Imports ElteNex.UI
Imports QuataLix.UI
Imports JalriVik.UI

Partial Public Class ucOfficeMasterEditor
    Implements IEditorToolbar
End Class
