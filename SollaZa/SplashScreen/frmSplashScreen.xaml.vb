Imports System.Windows

Namespace SplashScreen
''' <summary>
''' Interaction logic for frmSplashScreen.xaml
''' </summary>
Partial Public Class frmSplashScreen

	''' <summary>
	''' May be Nothing, and then a close request from the inner control is ignored.
	''' </summary>
	Private m_objListener As ISplashScreenListener

	Public Sub SetApplicationInfo(ByVal applicationInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo)
		UcSplashScreen1.txtCopyright.Text = applicationInfo.Copyright
		UcSplashScreen1.txtRights.Text = String.Format("{0} is produced by {1}, the publishers of the QUAVOVEX.", applicationInfo.ProductName, applicationInfo.CompanyName)
	End Sub

	Public Sub New(ByVal objListener As ISplashScreenListener)
		MyBase.New
		' This call is required by the designer.
		InitializeComponent()
		m_objListener = objListener
		' ForceCursor makes the busy cursor apply over child elements too, not only the window
		' itself.
		Cursor = Input.Cursors.AppStarting
		ForceCursor = True
    End Sub

    Public Sub ShowMessage(ByVal strMessage As String)
		UcSplashScreen1.ShowMessage(strMessage)
	End Sub

	Private Sub UcSplashScreen1_CloseForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcSplashScreen1.CloseForm
		If (Not m_objListener Is Nothing) Then
			m_objListener.CloseApp(sender, e)
		End If
	End Sub

	Private Sub UcSplashScreen1_MinimizeForm(ByVal sender As Object, ByVal e As System.EventArgs) Handles UcSplashScreen1.MinimizeForm
		If (Not ShowInTaskbar) Then ShowInTaskbar = True
		WindowState = WindowState.Minimized
    End Sub

    ''' <summary>
    ''' Removes the taskbar entry added on minimise once the window returns to normal or maximised
    ''' state.
    ''' </summary>
    Private Sub frmSplashScreen_StateChanged(sender As Object, e As EventArgs) Handles MyClass.StateChanged
        If (WindowState <> WindowState.Minimized) Then
            ShowInTaskbar = False
        End If
    End Sub
End Class
End Namespace
