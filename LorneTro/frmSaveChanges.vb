' Asks whether to save changes to a named item and records the answer in Result. The constructor
' shows the full name as a tooltip and a trimmed, possibly shortened name in the message. Each
' button stores its choice and hides the form, so the caller reads Result afterwards. Escape and a
' user-initiated close both count as cancel. After DisableCancelButton, Escape does nothing.
Imports ElteNex
Imports ElteNex.Enums

Public Class frmSaveChanges

    Private _result As modEnum.SaveDialogResult
    Public Property Result() As modEnum.SaveDialogResult
        Get
            Return _result
        End Get
        Set(ByVal value As modEnum.SaveDialogResult)
            _result = value
        End Set
    End Property

    Public Sub New(ByVal systemName As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim toolTip1 As New System.Windows.Forms.ToolTip()
        toolTip1.AutoPopDelay = 5000
        toolTip1.InitialDelay = 1000
        toolTip1.ReshowDelay = 500
        toolTip1.ShowAlways = True

        ' Add the ToolTip text to the controls for which they'll be appearing.
        toolTip1.SetToolTip(Me.SaveDialogMessage, systemName)

        ' Set message for dialog.  NOTE: compress the element's name if it is greater than x characters.
        systemName = systemName.Replace("*", "")
        systemName = systemName.Trim()
        ' VB does not expand escapes, so "\r\n" is four literal characters; the next line swaps
        ' them for a real line break.
        systemName = "Do you want to save changes to\r\n" + StringLengthAdjust(systemName + "?")
        SaveDialogMessage.Text = systemName.Replace("\r\n", System.Environment.NewLine)

        JalriVik.Insights.Client.Telemetry.TrackPageView("SaveDialog")

    End Sub

    Private Function StringLengthAdjust(textString As String) As String
        ' Text of 220 characters or fewer is returned unchanged; a 300-character text is passed on
        ' with 105 and 199 (300 - 101).
        If textString.Length > 220 Then
            textString = StringOperations.CompressString(textString, 105, textString.Length - 101)
            Return textString
        Else
            Return textString
        End If
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Result = modEnum.SaveDialogResult.eCancel
        ' Hiding instead of closing keeps the form object usable for reading Result.
        Me.Hide()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Result = modEnum.SaveDialogResult.eSave
        Me.Hide()
    End Sub

    Private Sub btnDiscard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDiscard.Click
        Result = modEnum.SaveDialogResult.eDiscard
        Me.Hide()
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If keyData = Keys.Escape Then 'You can choose to catch any specific key combination here...
            ' With Cancel disabled, Escape is still consumed, so the dialog stays open and Result
            ' is unchanged.
            If Not btnCancel.Enabled Then Return True
            Result = modEnum.SaveDialogResult.eCancel
            Me.Hide()
            Return True
        Else 'Otherwise....
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function
    Private _enableCancel As Boolean
    Private Sub frmSaveChanges_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close (such as the title-bar X) forces eCancel; other close reasons keep
        ' whatever Result already holds.
        If e.CloseReason = CloseReason.UserClosing Then
            Result = ElteNex.Enums.modEnum.SaveDialogResult.eCancel
        End If
    End Sub

    Public Sub DisableCancelButton()
        btnCancel.Enabled = False
    End Sub

End Class
