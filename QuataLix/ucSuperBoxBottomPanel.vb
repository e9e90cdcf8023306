''' <summary>
''' User control holding the OK and Cancel buttons at the bottom of a panel, with a label counting
''' the selected items. It only passes actions outward: a click or the Enter key on either button
''' raises OKClicked or CancelClicked for the host to handle, with the button as sender. It also
''' draws a two-tone separator along its top edge and moves focus to OK when the mouse enters.
''' </summary>
Public Class ucSuperBoxBottomPanel

    Public Event OKClicked(sender As Object, e As System.EventArgs)
    Public Event CancelClicked(sender As Object, e As System.EventArgs)

    'OK and cancel buttons

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        RaiseEvent OKClicked(sender, e)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As System.EventArgs) Handles btnCancel.Click
        RaiseEvent CancelClicked(sender, e)
    End Sub

    ''' <summary>
    ''' The singular form is chosen only for exactly 1, so 1 gives "1 item selected" and 0 gives "0
    ''' items selected".
    ''' </summary>
    Public Sub SetNumSelctedItems(intNumItems As Integer)
        If intNumItems = 1 Then
            lblNumItems.Text = intNumItems & " item selected"
        Else
            lblNumItems.Text = intNumItems & " items selected"
        End If
    End Sub

    Private Sub ucSuperBoxBottomPanel_MouseEnter(sender As Object, e As System.EventArgs) Handles MyBase.MouseEnter
        btnOK.Focus()
    End Sub

    Private Sub ucSuperBoxBottomPanel_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics
        Dim p As New Pen(Color.FromArgb(226, 228, 231))
        Dim p2 As New Pen(Color.FromArgb(245, 245, 245))
        ' Draws two one-pixel lines at rows 0 and 1, darker above lighter; starting at x = -1
        ' makes sure the leftmost pixel is covered.
        g.DrawLine(p, -1, 0, Width, 0)
        g.DrawLine(p2, -1, 1, Width, 1)
        p.Dispose()
        p2.Dispose()
    End Sub

    ''' <summary>
    ''' When Cancel loses focus, the parent, if there is one, is asked to take focus instead of the
    ''' next control in order.
    ''' </summary>
    Private Sub btnCancel_LostFocus(sender As Object, e As EventArgs) Handles btnCancel.LostFocus
        If Parent IsNot Nothing Then
            Parent.Focus()
        End If
    End Sub


    Private Sub btnOK_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles btnOK.PreviewKeyDown
        If e.KeyCode = Keys.Enter Then
            ' Handled here only: as an input key, Enter goes on to the button alone and clicks
            ' nothing else, such as the button itself as its form's default button.
            e.IsInputKey = True
            RaiseEvent OKClicked(sender, e)
        End If
    End Sub

    Private Sub btnCancel_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles btnCancel.PreviewKeyDown
        If e.KeyCode = Keys.Enter Then
            ' As with OK, Enter is kept for this button and raises CancelClicked rather than
            ' clicking anything else.
            e.IsInputKey = True
            RaiseEvent CancelClicked(sender, e)
        End If
    End Sub

End Class
