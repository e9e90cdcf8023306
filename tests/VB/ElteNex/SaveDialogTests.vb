Imports System.Windows.Forms
Imports ElteNex
Imports ElteNex.Enums

Namespace ElteNexTests

    ''' <summary>The save and delete confirmations return the user's choice, pressed on their buttons.</summary>
    <Collection("Process-wide settings")>
    Public Class SaveDialogTests

        Private Shared Function AnswerSaveChanges() As modEnum.SaveDialogResult()
            Dim results As New List(Of modEnum.SaveDialogResult)
            For Each strButton In {"btnSave", "btnDiscard", "btnCancel", Nothing}
                Using dlg As New UI.frmSaveChanges("Job 1"), answers As New FormAnswers()
                    ' No button: the window is closed, which counts as Cancel.
                    answers.Answer(Of UI.frmSaveChanges)(Sub(f) If strButton Is Nothing Then f.Close() Else FormAnswers.Click(f, strButton))
                    dlg.ShowDialog()
                    results.Add(dlg.Result)
                End Using
            Next
            Return results.ToArray()
        End Function

        <Fact>
        Public Sub SaveChangesReturnsTheUsersChoice()
            Assert.Equal({modEnum.SaveDialogResult.Save, modEnum.SaveDialogResult.DontSave, modEnum.SaveDialogResult.Cancel, modEnum.SaveDialogResult.Cancel},
                         ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerSaveChanges))
        End Sub

    End Class

End Namespace
