<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl

End Class
