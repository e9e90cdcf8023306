Imports System.Windows.Forms
Imports LorneTro

''' <summary>The crash report: it is written for any error, tells the user the deepest message it reports, and is sent.</summary>
<Collection("DorvaBex job files")> ' (its window is not to show while the start test looks for a crash report)
Public Class CrashReportTests
    Implements IClassFixture(Of StandInServer)

    <Fact>
    Public Sub TheReportShowsTheInnerErrorsMessageEvenWithoutALicenceAndIsSent()
        Dim objError As New InvalidOperationException("The save failed", New IOException("The disk is full"))

        Using frm As New frmCrashReport(objError, Nothing, "tower.spex")
            Dim strInfo = frm.Controls.Find("lblInfo", True).Single().Text
            Assert.StartsWith("An error report has been saved.", strInfo)
            Assert.EndsWith("""The disk is full""", strInfo)
            ' Send closes the report once the error-report service has it.
            frm.Show()
            DirectCast(frm.Controls.Find("btnSend", True).Single(), Button).PerformClick()
            Assert.False(frm.Visible)
        End Using
    End Sub

End Class
