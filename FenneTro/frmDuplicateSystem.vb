''' <summary>
''' Dialog that asks how many times to duplicate a system and returns the count through
''' NumberOfTimes. Both handlers switch the label between "time" and "times".
''' </summary>
Public Class frmDuplicateSystem


    Private Sub NumericUpDown1_KeyUp(sender As Object, e As KeyEventArgs) Handles NumericUpDown1.KeyUp

        If Me.NumericUpDown1.Value = 1 Then
            Me.Label2.Text = "time"
        Else
            Me.Label2.Text = "times"

        End If

    End Sub

    Private Sub NumericUpDown1_ValueChanged(sender As Object, e As EventArgs) Handles NumericUpDown1.ValueChanged
        If Me.NumericUpDown1.Value = 1 Then
            Me.Label2.Text = "time"
        ElseIf Me.NumericUpDown1.Value > 10 Then
            Me.Label2.Text = "times"
            Me.NumericUpDown1.Value = 10
        Else
            Me.Label2.Text = "times"

        End If
    End Sub

    Public ReadOnly Property NumberOfTimes As Integer
        Get
            ' NumericUpDown.Value is a Decimal and is converted to Integer on return.
            Return Me.NumericUpDown1.Value
        End Get
    End Property

    Private Sub frmDuplicateSystem_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.NumericUpDown1.Focus()
    End Sub
End Class
