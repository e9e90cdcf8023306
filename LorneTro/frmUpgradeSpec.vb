''' <summary>
''' Shows a specification's file name, without folder or extension, and its last write time, both
''' taken from the given path; Jobs\Pump.spec shows Pump. Cancel closes the dialog with
''' DialogResult.Cancel.
''' </summary>
Public Class frmUpgradeSpec

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Public Sub New(strSpecURL As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim strShortName As String
        Dim intLast As Integer
        Dim intMax As Integer

        intLast = strSpecURL.LastIndexOf("\") + 1
        intMax = strSpecURL.LastIndexOf(".")

        strShortName = strSpecURL.Substring(intLast, intMax - intLast)
        lblSpecTitle.Text = strShortName
        lblDateModified.Text = "Date Modified: " & System.IO.File.GetLastWriteTime(strSpecURL)
    End Sub

End Class
