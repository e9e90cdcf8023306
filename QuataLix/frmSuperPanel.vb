''' <summary>
''' A popup form with a drop shadow that shows text in a panel. It hides itself when it loses focus,
''' when its picture box is clicked, or when a panel markup link is clicked.
''' </summary>
Public Class frmSuperPanel

    Private Const CS_DROPSHADOW As Integer = &H20000

    Public Event MarkupLinkClick(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.MarkupLinkClickEventArgs)

    Public Property LabelText() As String
        Get
            Return PanelEx1.Text
        End Get
        Set(value As String)
            PanelEx1.Text = value
        End Set
    End Property

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' OR-ing in the class style adds the shadow while keeping the base styles.
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Private Sub frmSuperPanel_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        Me.Hide()
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        Me.Hide()
    End Sub

    Private Sub PanelEx1_MarkupLinkClick(sender As Object, e As DevComponents.DotNetBar.MarkupLinkClickEventArgs) Handles PanelEx1.MarkupLinkClick
        ' The form hides before the event is raised again, so subscribers handle the click after
        ' the popup is gone.
        Me.Hide()
        RaiseEvent MarkupLinkClick(sender, e)
    End Sub
End Class
