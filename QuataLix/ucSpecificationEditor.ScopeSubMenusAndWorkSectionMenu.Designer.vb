Partial Class ucSpecificationEditor
    Inherits System.Windows.Forms.UserControl

End Class
