' Dialog that asks the user to pick an export format and exposes the choice through the Type
' property for the calling code to read. Pressing OK maps whichever radio button is checked onto a
' modCommon.ExportType value, and Cancel just closes the form. The help region sends both the help
' link and the F1 key to the same support page, whose key is set once in the constructor.
Imports ElteNex
Imports ElteNex.Help

Public Class frmExport
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' This must come after InitializeComponent, because InitHelpLink styles the HelpLink
        ' control, which only exists once the designer code has run.
        Me.SetupHelpLink("PublishExport")

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        ' Each check is independent, so if several buttons were checked the last match wins; if
        ' none is checked, Type keeps its earlier value.
        If radCSV.Checked Then _
            Me.Type = modCommon.ExportType.CSV
        If radRTF.Checked Then _
            Me.Type = modCommon.ExportType.RTF
        If radRevitTxt.Checked Then _
            Me.Type = modCommon.ExportType.AutoDeskRevit
        If radAutoCadMDB.Checked Then _
            Me.Type = modCommon.ExportType.AutoDeskCAD
        If radBentleySPC.Checked Then _
            Me.Type = modCommon.ExportType.Bentley
        If radCOBIE.Checked Then _
            Me.Type = modCommon.ExportType.COBIE
        If radCostTracking.Checked Then _
            Me.Type = modCommon.ExportType.CostTracking
        If RadVectorworksTXT.Checked Then _
            Me.Type = modCommon.ExportType.Nemetschek
        If radCSVSchedule.Checked Then _
            Me.Type = modCommon.ExportType.ScheduleCSV
        If radDOCX.Checked Then
            Me.Type = modCommon.ExportType.Docx
        End If
    End Sub

    Private Sub linkTHENBS_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles linkTHENBS.LinkClicked
        System.Diagnostics.Process.Start("http://www.specvendor.example/addons")
    End Sub
    Public Property Type As modCommon.ExportType

#Region "Help Links"

    Protected Property HelpPage As String
    Private Sub SetupHelpLink(ByVal helpPage As String)
        Me.HelpPage = helpPage
        InitHelpLink()
    End Sub
    Protected Sub InitHelpLink()
        Me.HelpLink.LinkBehavior = LinkBehavior.HoverUnderline
    End Sub
    Private Sub HelpLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles HelpLink.LinkClicked
        HelpManager.ShowSupportWebsite(HelpPage)
    End Sub
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' F1 opens help, but the key is still handed to the base handler, so normal command-key
        ' processing carries on.
        If keyData = Keys.F1 Then
            HelpManager.ShowSupportWebsite(HelpPage)
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
#End Region

End Class
