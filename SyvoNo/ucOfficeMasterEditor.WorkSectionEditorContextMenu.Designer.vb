Partial Class ucOfficeMasterEditor
    Inherits System.Windows.Forms.UserControl

End Class
