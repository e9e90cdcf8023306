Imports QUAVOVEXLogging

''' <summary>
''' The main window: the ribbon and its backstage, the dock bars (job and resources navigators,
''' guidance and QUAVOVEX Plus, documents) and the status bar. QUAVOVEXFatController builds the
''' managers over these controls and drives them; the window itself only starts and stops it.
''' The application framework runs it as My.Forms.frmMain, so code that reaches the window
''' through frmMain.X finds this instance.
''' </summary>
Public Class frmMain

    ' The controller that owns the commands and the managers of this window.
    Private m_objFatController As QUAVOVEXFatController

    ' The last error reported by HandleError; the same exception is not reported twice when it is
    ' rethrown after being handled.
    Private m_objReportedError As Exception

    ' The host of the backstage's WPF help pages (SollaZa.AboutApp.ucAbout). It is made apart from
    ' InitializeComponent, and typed Object, so that the window still loads where WPF is missing
    ' (Mono); BackStageManager reaches its Child late bound.
    Friend ElementHost2 As Object

    Public Sub New()
        InitializeComponent()
        Try
            CreateAboutHost()
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "The help pages of the backstage are not available: " & ex.Message)
        End Try
    End Sub

    Private Sub CreateAboutHost()
        Dim objHost As New System.Windows.Forms.Integration.ElementHost
        objHost.Name = "ElementHost2"
        objHost.Dock = DockStyle.Fill
        objHost.Child = New SollaZa.AboutApp.ucAbout
        SuperTabControlPanelHelp.Controls.Add(objHost)
        objHost.BringToFront()
        ElementHost2 = objHost
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' The controller is built here rather than in the constructor: by now this instance is the
        ' default instance, so the managers' frmMain.X calls reach it and not a second window.
        m_objFatController = New QUAVOVEXFatController(Me)
        MyBase.OnLoad(e)
    End Sub

    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Closes the splash screen, checks the server date and service messages, then signs in (or
        ' goes read only).
        m_objFatController.OwningFormShown()
    End Sub

    Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the window closes the job first, with its prompt to save; cancelling that prompt
        ' keeps the window open.
        If m_objFatController Is Nothing OrElse m_objFatController.IsCrash Then Return
        If e.CloseReason = CloseReason.UserClosing AndAlso Not m_objFatController.CloseDocument() Then
            e.Cancel = True
        End If
    End Sub

    Private Sub frmMain_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If m_objFatController IsNot Nothing Then
            m_objFatController.Dispose()
            m_objFatController = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reports an error that the program cannot recover from: it is logged, the controller is
    ''' marked as crashed (so no save prompt follows) and the crash report is shown.
    ''' </summary>
    Public Sub HandleError(ex As Exception)
        If ex Is Nothing OrElse ex Is m_objReportedError Then Return
        m_objReportedError = ex

        Logging.WriteLogEntry(ex)

        Dim objController As QUAVOVEXFatController = QUAVOVEXFatController.SharedController
        Dim objLicence As NorleZo.LicenceInfo = Nothing
        Dim strSpec As String = ""
        If objController IsNot Nothing Then
            objController.IsCrash = True
            objLicence = objController.LicenseInfo
            strSpec = objController.SpecURL
        End If

        Using frm As New frmCrashReport(ex, objLicence, strSpec)
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then
                frm.ShowDialog()
            Else
                frm.ShowDialog(Me)
            End If
        End Using
    End Sub

End Class
