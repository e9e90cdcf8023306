Imports System.Windows.Forms
Imports FenneTro

Namespace FenneTroTests

    ''' <summary>Duplicating a system N times asks for N, from 1 to 10.</summary>
    Public Class DuplicateSystemTests

        <Fact>
        Public Sub NumberOfTimesIsCappedAtTen()
            Using dlg As New frmDuplicateSystem()
                ' The box is found by its designer name at any depth of the form's controls.
                Dim upDown As NumericUpDown = DirectCast(dlg.Controls.Find("NumericUpDown1", True).Single(), NumericUpDown)
                upDown.Value = 3
                Assert.Equal(3, dlg.NumberOfTimes)
                ' 15 is above the allowed range, so NumberOfTimes must report the cap of 10.
                upDown.Value = 15
                Assert.Equal(10, dlg.NumberOfTimes)
            End Using
        End Sub

    End Class

End Namespace
