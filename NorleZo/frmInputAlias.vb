''' <summary>
''' A dialog collects a display name that the caller reads back through UserAlias. An emptied box
''' shows an italic gray hint and disables Save. Clicking the hint sets a flag and clears the box,
''' and typing restores normal styling and enables Save. Save closes with OK only for non-blank
''' text, and Later closes with Cancel.
''' </summary>
Public Class frmInputAlias

    Public Property UserAlias As String

        Get
            Return txtAlias.Text


        End Get
        Set(value As String)
            txtAlias.Text = value

        End Set
    End Property

    ''' <summary>
    ''' Once set by clicking the hint it is never reset, so emptying the box later shows no hint and
    ''' leaves Save as it was.
    ''' </summary>
    Private Property DisplayNameFieldCleared As Boolean
        Get
            Return DisplayNameEmptyField
        End Get
        Set(value As Boolean)
            DisplayNameEmptyField = value
        End Set
    End Property

    Private DisplayNameEmptyField As Boolean

    Private Sub lblMoreOnDisplayNames_Click(sender As Object, e As EventArgs) Handles lblMoreOnDisplayNames.Click
        ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Whitespace-only input is rejected and the dialog stays open.
        If String.IsNullOrWhiteSpace(txtAlias.Text) Then
            MessageBox.Show("Please enter text, less than 5 characters.",
                            Application.ProductName,
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If


    End Sub

    Private Sub btnLater_Click(sender As Object, e As EventArgs) Handles btnLater.Click
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub frmInputAlias_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub

    Private Sub txtAlias_TextChanged(sender As Object, e As EventArgs) Handles txtAlias.TextChanged

        If txtAlias.Text Is String.Empty Then

            If Not DisplayNameFieldCleared Then

                ' Setting Text raises TextChanged again with non-empty text, so the nested call
                ' applies regular styling first; the lines below then re-apply the hint styling.
                txtAlias.Text = "Between 1 and 10 characters"
                txtAlias.Font = New Font(txtAlias.Font, FontStyle.Italic)
                txtAlias.ForeColor = Color.Gray
                btnSave.Enabled = False


            End If
        Else

            If txtAlias IsNot String.Empty Then

                txtAlias.Font = New Font(txtAlias.Font, FontStyle.Regular)
                txtAlias.ForeColor = Color.Black
                btnSave.Enabled = True

            End If

        End If


    End Sub

    Private Sub txtAlias_TextBoxClicked(sender As Object, e As EventArgs) Handles txtAlias.Click

        ' This matches the exact hint text, so a typed value equal to it is also cleared on click.
        If txtAlias.Text = "Between 1 and 10 characters" Then
            DisplayNameFieldCleared = True
            txtAlias.Text = String.Empty
        End If


    End Sub


End Class
