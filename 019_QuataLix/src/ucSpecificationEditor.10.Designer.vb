<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.CodeDom.Compiler.GeneratedCode("WinForms Designer", "")>
Partial Class ucSpecificationEditor

End Class
