' Shows a save prompt for a named item and records the user's choice instead of closing with a
' button result. The constructor builds the message from a prefix line and a name that may be
' shortened, and puts the full name in a tooltip. Each button and the Escape key set Result and
' hide the form, and the closing handler treats a title-bar close as Cancel. Callers read Result
' afterwards and may call DisableCancelButton to disable the Cancel button.
Imports ElteNex.Enums
Imports JalriVik.Insights

Namespace UI
Public Class frmSaveChanges

    Private _result As modEnum.SaveDialogResult
    Private _enableCancel As Boolean

    Public Property Result As modEnum.SaveDialogResult
        Get
            Return _result
        End Get
        Set(value As modEnum.SaveDialogResult)
            _result = value
        End Set
    End Property

    Public Sub New(ByVal systemName As String, Optional alternativeText As String = Nothing)

        ' This call is required by the designer.
        InitializeComponent()

        Dim messageToolTip As New ToolTip()
        messageToolTip.AutoPopDelay = 5000
        messageToolTip.InitialDelay = 1000
        messageToolTip.ReshowDelay = 500
        messageToolTip.ShowAlways = True

        ' The tooltip gets the untrimmed, uncut name so a shortened message can still be read in
        ' full.
        messageToolTip.SetToolTip(SaveDialogMessage, systemName) 'ToolTip for long names

        systemName = systemName.Trim()

        ' In Visual Basic "\r\n" is four literal characters, not a newline; the Replace below
        ' turns them into real line breaks, including any in alternativeText or the name.
        Dim startString = "Do you want to save changes to" & "\r\n"
        ' Visual Basic compares Nothing as an empty string here, so an empty alternativeText also
        ' keeps the default prefix.
        If (alternativeText <> Nothing) Then
            startString = alternativeText & "\r\n"
        End If

        systemName = startString & StringLengthAdjust(systemName & "?")
        SaveDialogMessage.Text = systemName.Replace("\r\n", Environment.NewLine)

        Client.Telemetry.TrackPageView("SaveDialog")
    End Sub

    Private Function StringLengthAdjust(ByVal textString As String) As String
        Dim maxLengthBeforeTruncation As Integer = 220
        Dim maxLengthAfterTruncation As Integer = 105
        ' For a 250-character text this gives 149; the value is computed for every input but used
        ' only above 220 characters.
        Dim minTruncatedChar As Integer = textString.Length - 101

        ' A text of exactly 220 characters, question mark included, is kept whole; 221 or more
        ' goes to CompressString with a target of 105.
        If textString.Length > maxLengthBeforeTruncation Then
            textString = StringOperations.CompressString(textString, maxLengthAfterTruncation, minTruncatedChar)
            Return textString
        Else
            Return textString
        End If
    End Function

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Result = modEnum.SaveDialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub btnSave_Click(sender As System.Object, e As System.EventArgs) Handles btnSave.Click
        Result = modEnum.SaveDialogResult.Save
        Me.Hide()
    End Sub

    Private Sub btnDiscard_Click(sender As System.Object, e As System.EventArgs) Handles btnDiscard.Click
        Result = modEnum.SaveDialogResult.DontSave
        Me.Hide()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Windows.Forms.Message, ByVal keyData As Windows.Forms.Keys) As Boolean
        ' While Cancel is disabled, Escape passes to the base handling and does not set Result.
        If keyData = Keys.Escape AndAlso btnCancel.Enabled Then
            Result = modEnum.SaveDialogResult.Cancel
            Me.Hide()
            Return True
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub frmSaveChanges_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing through the title bar counts as Cancel. A button hides the form first, and the
        ' closing that ends the hidden modal dialog (as Mono's Windows Forms raises it) keeps its choice;
        ' it gets a DialogResult, without which Mono does not enable again the windows the dialog disabled.
        If e.CloseReason = CloseReason.UserClosing AndAlso Me.Visible Then
            Result = modEnum.SaveDialogResult.Cancel
        ElseIf Not Me.Visible Then
            DialogResult = DialogResult.Cancel
        End If
    End Sub

    Public Sub DisableCancelButton()
        ' This also stops Escape from cancelling, because ProcessCmdKey checks btnCancel.Enabled.
        btnCancel.Enabled = False
    End Sub
End Class
End Namespace
