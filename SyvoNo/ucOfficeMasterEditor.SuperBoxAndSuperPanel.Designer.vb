<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("WinForms Designer", "")> _
Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl

End Class
