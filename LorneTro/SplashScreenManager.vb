' Shows a WPF splash window on its own STA thread, with its own message loop, while the main
' program starts, and lets other threads update or close it. DisplaySplashScreen starts that
' thread, and ShowSplashScreen builds the window there unless a close has already been requested.
' CloseSplashScreen runs DestroySplashScreen on the window's dispatcher or, if no window exists
' yet, sets a flag so that none is created. The shared lock guards this handoff between the window
' field and the flag.
Imports System.Threading
Imports System.Windows.Forms
Imports System.Windows.Forms.Integration
Imports System.Windows.Threading
Imports SollaZa
Imports SollaZa.SplashScreen

Public Class SplashScreenManager
    Implements ISplashScreenListener

    ' Typed Object (the window is a frmSplashScreen) so that the class loads where WPF is missing (Mono).
    Private Shared m_objWpfWindow As Object
    ''' <summary>
    ''' Passed to the window as its listener, so the window can call CloseApp.
    ''' </summary>
    Private Shared m_objSharedManager As SplashScreenManager
    ''' <summary>
    ''' True when a close arrives before the window exists.
    ''' </summary>
    Private Shared m_blnCloseRequested As Boolean
    Private Shared ReadOnly m_objLock As New Object


    Public Shared Sub DisplaySplashScreen()
        Cursor.Current = Cursors.WaitCursor

        m_objSharedManager = New SplashScreenManager
        SyncLock m_objLock
            m_blnCloseRequested = False
        End SyncLock

        Dim objThread As New Thread(New ThreadStart(AddressOf ShowSplashScreen))
        ' WPF windows need a single-threaded apartment.
        objThread.SetApartmentState(ApartmentState.STA)
        objThread.Start()
        Application.DoEvents()

    End Sub

    Public Shared Sub CloseSplashScreen()
        Dim objWindow As Object
        SyncLock m_objLock
            objWindow = m_objWpfWindow
            If objWindow Is Nothing Then m_blnCloseRequested = True
        End SyncLock
        If objWindow IsNot Nothing Then
            ' Invoke runs the teardown on the thread that owns the window and waits until it
            ' finishes.
            objWindow.Dispatcher.Invoke(New MethodInvoker(AddressOf DestroySplashScreen))
        End If
    End Sub

    Public Shared Sub ShowSplashScreenMessage(ByVal strMessage As String)
        If m_objWpfWindow IsNot Nothing Then
            m_objWpfWindow.ShowMessage(strMessage)
        End If
    End Sub

    Private Shared Sub DestroySplashScreen()
        m_objWpfWindow.Close()
        m_objWpfWindow = Nothing

        ' Ends the Application.Run loop on the splash thread so that the thread can finish.
        Application.ExitThread()

        m_objSharedManager = Nothing
    End Sub

    Private Shared Sub ShowSplashScreen()
        SyncLock m_objLock
            ' A close was already requested, so the thread returns without a window or a message
            ' loop.
            If m_blnCloseRequested Then Return
            m_objWpfWindow = New frmSplashScreen(m_objSharedManager)
        End SyncLock
        ' Lets keyboard input reach the WPF window from the Windows Forms message loop.
        ElementHost.EnableModelessKeyboardInterop(m_objWpfWindow)

        m_objWpfWindow.SetApplicationInfo(My.Application.Info)
        m_objWpfWindow.Show()
        m_objWpfWindow.ShowMessage("Starting")

        Application.Run()
        Application.DoEvents()
    End Sub

    Public Sub CloseApp(sender As Object, e As EventArgs) Implements ISplashScreenListener.CloseApp
        SplashScreenManager.CloseSplashScreen()
        Application.Exit()
    End Sub

End Class
