' Lets the user pick a title for saving a report, either typing a new one or picking an existing
' title from the sorted list, and lets them mark existing reports for removal. The constructor
' keeps the passed array and lists its titles. Save looks up the typed title, asks before
' overwriting, and on Yes switches _report to the matched report. After an OK result the caller
' can read ReportName, ReportId, IsUpdate and ItemsToRemove.
Imports DorvaBex

Public Class frmSaveReport
  ''' <summary>
  ''' Holds a fresh report until an overwrite is confirmed, when it becomes the matched existing
  ''' one.
  ''' </summary>
  Private _report As New PrintReport
  Private _reportCollection As PrintReport()
  Private ReadOnly _itemsToRemove As New List(Of PrintReport)

  Private Const OverwriteMessage As String = "Do you want to overwrite"

  Public ReadOnly Property ReportName As String
    Get
      Return _report.Title
    End Get
  End Property

  Public ReadOnly Property ReportId As Guid
    Get
      Return _report.ReportID
    End Get
  End Property

  Public ReadOnly Property IsUpdate As Boolean
    Get
      ' True only after a confirmed overwrite, since a fresh report is never added to the array.
      Return _reportCollection.Contains(_report)
    End Get
  End Property

  Public ReadOnly Property ItemsToRemove As List(Of PrintReport)
    Get
      Return _itemsToRemove
    End Get
  End Property

  Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
    If Not String.IsNullOrEmpty(tbName.Text) Then
      ' With duplicate titles only the first match is used.
      Dim name = _reportCollection.FirstOrDefault(Function(item) item.Title = tbName.Text)

      If Not IsNothing(name) Then
        Dim result As New ElteNex.UI.frmSaveChanges(name.Title, OverwriteMessage)
        result.ShowDialog()

        ' Any answer but Yes leaves the dialog open and nothing changed.
        If Not result.Result = ElteNex.Enums.modEnum.SaveDialogResult.Yes Then
          Return
        Else
          _report = name
        End If
      End If

      'Either new report or they want to update an existing one
      _report.Title = tbName.Text
      Me.DialogResult = Windows.Forms.DialogResult.OK
      Me.Close()
    Else
      tbName.Focus()
    End If
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
    Me.Close()
  End Sub

  Public Sub New(prtReports As PrintReport())
    ' This call is required by the designer.
    InitializeComponent()
    ' Add any initialization after the InitializeComponent() call.

    For Each rep In prtReports
      lbReports.Items.Add(rep.Title)
    Next

    ' The list order can differ from the array, so removal finds the report by title, not index.
    lbReports.Sorted = True
    _reportCollection = prtReports
  End Sub

  Private Sub lbReports_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbReports.SelectedIndexChanged
    tbName.Text = lbReports.SelectedItem
  End Sub

  Private Sub cmsReports_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsReports.Opening
    If Not IsNothing(lbReports.SelectedItem) Then
      cmiRemoveReport.Enabled = True
    Else
      cmiRemoveReport.Enabled = False
    End If

  End Sub

  Private Sub cmiRemoveReport_Click(sender As Object, e As EventArgs) Handles cmiRemoveReport.Click
    Dim result = MessageBox.Show("Would you like to remove this report?", "Remove report", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

    If result = Windows.Forms.DialogResult.Yes Then
      ' First throws on no match; the menu item is disabled when nothing is selected.
      Dim report = _reportCollection.First(Function(item) item.Title = lbReports.SelectedItem)
      _itemsToRemove.Add(report)
      ' Later saves and IsUpdate no longer see the removed report.
      _reportCollection = _reportCollection.Where(Function(f) Not f.Equals(report)).ToArray

      lbReports.Items.RemoveAt(lbReports.SelectedIndex)
    End If
  End Sub

  Private Sub frmSaveReport_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    tbName.Focus()
  End Sub

  Private Sub tbName_TextChanged(sender As Object, e As EventArgs) Handles tbName.TextChanged
    ' btnSave_Click still checks for empty text as well.
    If tbName.Text.Any Then
      btnSave.Enabled = True
    Else
      btnSave.Enabled = False
    End If
  End Sub
End Class
