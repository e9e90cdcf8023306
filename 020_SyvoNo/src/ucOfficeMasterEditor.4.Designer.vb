<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl

End Class
