<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl

End Class
