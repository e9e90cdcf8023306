''' <summary>
''' A picture box whose background may be transparent, so the parent shows through around the
''' image (the sign-in form's marque).
''' </summary>
Public Class TransparentPictureBox
    Inherits PictureBox

    Public Sub New()
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        BackColor = Color.Transparent
    End Sub

End Class
