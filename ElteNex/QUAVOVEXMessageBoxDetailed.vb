''' <summary>
''' Shows a modal error dialog whose details pane is collapsed or expanded by switching between two
''' fixed pairs of window and panel sizes. The constructor sets _detailsOpen to True and then calls
''' ToggleDetails once, which applies the smaller sizes, leaves only the show-details button visible
''' and flips the flag to False, so each new dialog opens collapsed. Details wraps its text in
''' double quotes, so setting abc makes the getter return "abc" with the quotes. Each shared helper
''' builds a dialog with fixed texts and a bitmap of the system error icon, shows it modally, then
''' disposes both.
''' </summary>
Public Class QUAVOVEXMessageBoxDetailed

    ' store original dialog sizes so they can be replicated when resizing
    Private _minSize = New Size(400, 207)
    Private _maxSize = New Size(400, 279)
    Private _detailsMinSize = New Size(384, 43)
    Private _detailsMaxSize = New Size(384, 115)

    Private _detailsOpen = True


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MyBase.AutoSize = False
        Me.AutoSize = False

        ToggleDetails(Nothing, Nothing)
    End Sub


    Public Property Details As String
        Get
            Return fullErrorMessage.Text
        End Get
        Set(value As String)
            fullErrorMessage.Text = String.Format("""{0}""", value)
        End Set
    End Property


    Private Sub ToggleDetails(sender As Object, e As EventArgs) Handles btnHideDetails.Click, btnShowDetails.Click

        If _detailsOpen Then
            Me.Size = _minSize
            pnlButtons.Size = _detailsMinSize

            btnHideDetails.Hide()
            btnShowDetails.Show()
        Else
            Me.Size = _maxSize
            pnlButtons.Size = _detailsMaxSize

            btnHideDetails.Show()
            btnShowDetails.Hide()
        End If

        _detailsOpen = Not _detailsOpen
    End Sub

    Public Shared Sub ShowFileInUseMessageExportToWord(subText As String, details As String)
        Dim fileInUseDialog As New QUAVOVEXMessageBoxDetailed()
        fileInUseDialog.Title = "Can't export to Microsoft Word because this file is already in use"
        fileInUseDialog.Caption = "Export to Microsoft Word"
        fileInUseDialog.SubMessage = subText
        fileInUseDialog.Details = details
        Dim errorIcon As Bitmap = SystemIcons.Error.ToBitmap
        fileInUseDialog.MessageIcon = errorIcon
        fileInUseDialog.ShowDialog()
        fileInUseDialog.Dispose()
        errorIcon.Dispose()
    End Sub

    Public Shared Sub ShowFileInUseMessageExportToCobie(subText As String, details As String)
        Dim fileInUseDialog As New QUAVOVEXMessageBoxDetailed()
        fileInUseDialog.Title = "Can't export to COBie because this file is already in use"
        fileInUseDialog.Caption = "Export to COBie"
        fileInUseDialog.SubMessage = subText
        fileInUseDialog.Details = details
        Dim errorIcon As Bitmap = SystemIcons.Error.ToBitmap
        fileInUseDialog.MessageIcon = errorIcon
        fileInUseDialog.ShowDialog()
        fileInUseDialog.Dispose()
        errorIcon.Dispose()
    End Sub

    Public Shared Sub ShowFileInUseMessageOfficeMasterContentIndex(subText As String, details As String)
        Dim fileInUseDialog As New QUAVOVEXMessageBoxDetailed()
        fileInUseDialog.Title = "Can't print Content Index because this file is already in use"
        fileInUseDialog.Caption = "Office Master Content Index"
        fileInUseDialog.SubMessage = subText
        fileInUseDialog.Details = details
        Dim errorIcon As Bitmap = SystemIcons.Error.ToBitmap
        fileInUseDialog.MessageIcon = errorIcon
        fileInUseDialog.ShowDialog()
        fileInUseDialog.Dispose()
        errorIcon.Dispose()
    End Sub
End Class
