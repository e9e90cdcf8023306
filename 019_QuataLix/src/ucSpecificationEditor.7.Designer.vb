<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Class ucSpecificationEditor
End Class
