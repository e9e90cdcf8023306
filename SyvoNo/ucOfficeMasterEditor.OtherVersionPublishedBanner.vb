Option Explicit On

Imports QuataLix
Imports QuataLix.UI
Imports DorvaBex
Imports ElteNex.UI
Imports QUAVOVEXSpecificationMisc
Imports ElteNex
Imports JalriVik.UI
Imports QUAVOVEXLogging

Partial Public Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl
    Implements IEditorToolbar

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' All three fields are Friend and WithEvents, so other code in the assembly can reach them,
    ''' and methods of this class can handle their events with Handles clauses.
    ''' </summary>
    Friend WithEvents rsPublished As JalriVik.UI.clsRightScroll
    Friend WithEvents imgPublished As System.Windows.Forms.PictureBox
    Friend WithEvents lblPublished As System.Windows.Forms.Label

#End Region

End Class
