<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl

End Class
