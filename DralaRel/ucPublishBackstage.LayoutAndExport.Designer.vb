Partial Class ucPublishBackstage
    Inherits System.Windows.Forms.UserControl

End Class
