Imports System.Windows.Forms
Imports ElteNex
Imports ElteNex.Enums

Namespace ElteNexTests

    ''' <summary>The save and delete confirmations return the user's choice, pressed on their buttons.</summary>
    <Collection("Process-wide settings")>
    Public Class SaveDialogTests

        Private Shared Function AnswerSaveChanges() As modEnum.SaveDialogResult()
            Dim results As New List(Of modEnum.SaveDialogResult)
            ' Nothing stands for closing the window with no button; the four cases are expected to
            ' give Save, DontSave, Cancel and Cancel in that order.
            For Each strButton In {"btnSave", "btnDiscard", "btnCancel", Nothing}
                Using dlg As New UI.frmSaveChanges("Job 1"), answers As New FormAnswers()
                    ' No button: the window is closed, which counts as Cancel.
                    answers.Answer(Of UI.frmSaveChanges)(Sub(f) If strButton Is Nothing Then f.Close() Else FormAnswers.Click(f, strButton))
                    ' ShowDialog's return value is ignored; the choice is read from Result after
                    ' the dialog has closed.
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

        ''' <summary>Escape pressed on the dialog, as the message loop hands a key to the focused form; then Don't Save, where the dialog still shows.</summary>
        Private Shared Function AnswerEscapeWithoutCancel() As modEnum.SaveDialogResult
            Using dlg As New UI.frmSaveChanges("Job 1"), answers As New FormAnswers()
                ' Cancel is disabled before the dialog is shown, so the Escape sent below meets
                ' the dialog in that state.
                dlg.DisableCancelButton()
                answers.Answer(Of UI.frmSaveChanges)(Sub(f)
                                                         Const WM_KEYDOWN As Integer = &H100
                                                         ' A key-down message for Escape, with the key code
                                                         ' as its parameter, is passed to PreProcessMessage,
                                                         ' where a form handles dialog keys such as Escape
                                                         ' before the control sees them.
                                                         Dim msg = Message.Create(f.Handle, WM_KEYDOWN, New IntPtr(Keys.Escape), IntPtr.Zero)
                                                         f.PreProcessMessage(msg)
                                                         ' If Escape had closed the dialog, it would no
                                                         ' longer be visible and Don't Save would not be
                                                         ' pressed, so Result would not be DontSave.
                                                         If f.Visible Then FormAnswers.Click(f, "btnDiscard")
                                                     End Sub)
                dlg.ShowDialog()
                Return dlg.Result
            End Using
        End Function

        <Fact>
        Public Sub EscapeDoesNotCancelWhenCancelIsDisabled()
            Assert.Equal(modEnum.SaveDialogResult.DontSave, ConfiguredDomain.Run(ConfiguredDomain.TelemetryConfig, AddressOf AnswerEscapeWithoutCancel))
        End Sub

    End Class

End Namespace
