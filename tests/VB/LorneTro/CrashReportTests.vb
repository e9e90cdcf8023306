Imports System.Windows.Forms
Imports LorneTro

''' <summary>The crash report: it is written for any error, and tells the user the deepest message it reports.</summary>
Public Class CrashReportTests

    <Fact>
    Public Sub TheReportShowsTheInnerErrorsMessageEvenWithoutALicence()
        Dim objError As New InvalidOperationException("The save failed", New IOException("The disk is full"))

        Using frm As New frmCrashReport(objError, Nothing, "tower.spex")
            Dim strInfo = frm.Controls.Find("lblInfo", True).Single().Text
            Assert.StartsWith("An error report has been saved.", strInfo)
            Assert.EndsWith("""The disk is full""", strInfo)
        End Using
    End Sub

End Class
