<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Class ucProjectNavigator
    Inherits System.Windows.Forms.UserControl

End Class
