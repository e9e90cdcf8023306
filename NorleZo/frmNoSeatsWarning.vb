''' <summary>
''' A warning dialog that lets the user open read-only, try again or close, and reports the choice
''' through DialogResult. Two link-styled labels raise GoToLicenceManager without closing the
''' dialog. A details section starts collapsed on load. It is toggled by a pair of buttons that
''' share one spot. The form's height is pinned using CLOSED_SIZE and OPEN_SIZE. SetLibraryDetails
''' fills the details text.
''' </summary>
Public Class frmNoSeatsWarning
    ''' <summary>
    ''' Holds the state the next ToggleDetails call will apply, not the current one. Starting False
    ''' makes the Load call collapse the details and flip this to True.
    ''' </summary>
    Private ShowDetails As Boolean = False

    Public CLOSED_SIZE As Integer = 214
    Public OPEN_SIZE As Integer = 336

    Public Event GoToLicenceManager()

    Private Sub frmNoSeatsWarning_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = Me.ProductName

        pbWarning.Image = SystemIcons.Warning.ToBitmap()
        ' Both toggle buttons occupy the same location, and ToggleDetails keeps exactly one of
        ' them visible.
        btnShowDetails.Location = btnHideDetails.Location

        ToggleDetails()

    End Sub

    Public Sub SetLibraryDetails(ByVal strDetails As String)
        lblInstruction3.Text = strDetails
    End Sub

    Private Sub ToggleDetails()
        If ShowDetails Then
            btnHideDetails.Visible = True
            btnShowDetails.Visible = False
            Me.MinimumSize = New System.Drawing.Size(Me.Width, OPEN_SIZE)
        Else
            btnHideDetails.Visible = False
            btnShowDetails.Visible = True
            Me.MinimumSize = New System.Drawing.Size(Me.Width, CLOSED_SIZE)
            Me.MaximumSize = New System.Drawing.Size(Me.Width, CLOSED_SIZE)
        End If
        ' Flipping after applying leaves the flag pointing at the opposite state for the next
        ' click.
        ShowDetails = Not ShowDetails
    End Sub

    Private Sub Toggle_Clicked(sender As Object, e As EventArgs) Handles btnHideDetails.Click, btnShowDetails.Click
        ToggleDetails()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        ' Each button sets a distinct result for the caller: Abort here, OK for read-only, Retry
        ' for try again.
        DialogResult = Windows.Forms.DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub btnOpenReadOnly_Click(sender As Object, e As EventArgs) Handles btnOpenReadOnly.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnTryAgain_Click(sender As Object, e As EventArgs) Handles btnTryAgain.Click
        DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub

    Private Sub lblMoreInformation_Click(sender As Object, e As EventArgs) Handles lblMoreInformation.Click
        RaiseEvent GoToLicenceManager()
    End Sub

    Private Sub lblManageLic_Click(sender As Object, e As EventArgs) Handles lblManageLic.Click
        RaiseEvent GoToLicenceManager()
    End Sub

    Private Sub lblManageLic_MouseEnter(sender As Object, e As EventArgs) Handles lblManageLic.MouseEnter, lblMoreInformation.MouseEnter
        ' sender is late-bound, so whichever label raised the event gets the lighter hover colour,
        ' and MouseLeave restores the darker one.
        sender.ForeColor = ColorTranslator.FromHtml("#3399FF")
        Cursor.Current = Cursors.Hand
    End Sub

    Private Sub lblManageLic_MouseLeave(sender As Object, e As EventArgs) Handles lblManageLic.MouseLeave, lblMoreInformation.MouseLeave
        sender.ForeColor = ColorTranslator.FromHtml("#0066CC")

    End Sub

    Private Sub lblManageLic_MouseMove(sender As Object, e As MouseEventArgs) Handles lblManageLic.MouseMove, lblMoreInformation.MouseMove
        ' Cursor.Current does not persist across mouse moves, so the hand cursor is set again on
        ' each move.
        Cursor.Current = Cursors.Hand

    End Sub

End Class
