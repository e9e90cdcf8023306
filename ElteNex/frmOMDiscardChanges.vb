''' <summary>
''' Dialog whose two buttons close it, setting DialogResult to OK for Discard or Cancel for Return,
''' for the caller to read.
''' </summary>
Public Class frmOMDiscardChanges

    Private Sub btnDiscard_Click(sender As Object, e As EventArgs) Handles btnDiscard.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub btnReturn_Click(sender As Object, e As EventArgs) Handles btnReturn.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
