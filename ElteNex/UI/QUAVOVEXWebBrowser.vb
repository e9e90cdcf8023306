Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

Namespace UI

    ''' <summary>
    ''' The program's WebBrowser: adds clipboard commands and zoom for the HTML editors, raises
    ''' NavigateError when a page fails to load (through the browser's DWebBrowserEvents2 sink),
    ''' raises CtrlAndKeyPressed for Ctrl+key presses, and tells the job's save reminder about typing.
    ''' </summary>
    Public Class QUAVOVEXWebBrowser
        Inherits WebBrowser

        ''' <summary>
        ''' Raised from the COM sink through OnNavigateError; a handler that sets Cancel stops the
        ''' browser's own handling of the failed load.
        ''' </summary>
        Public Event NavigateError As WebBrowserNavigateErrorEventHandler

        ''' <summary>
        ''' Carries the key pressed together with Ctrl: Ctrl+C gives Keys.C.
        ''' </summary>
        Public Event CtrlAndKeyPressed(ByVal key As Keys)

        ''' <summary>
        ''' Links the sink to the ActiveX browser's DWebBrowserEvents2 connection point; Nothing
        ''' while no connection exists, which is what DetachSink checks.
        ''' </summary>
        Private _cookie As AxHost.ConnectionPointCookie
        Private _events As WebBrowserEventSink
        ''' <summary>
        ''' Declared as Object, so RegisterActivity is called late-bound: whatever object is set
        ''' must have that method, or the call fails at run time.
        ''' </summary>
        Private _saveReminderManager As Object

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            MyBase.New()
            ' Adding itself to the container lets the container dispose it along with the form's
            ' other components.
            container.Add(Me)
        End Sub

#Region "Clipboard and zoom"

        Public ReadOnly Property CanCut As Boolean
            Get
                Return QueryCommandEnabled("Cut")
            End Get
        End Property

        Public ReadOnly Property CanCopy As Boolean
            Get
                Return QueryCommandEnabled("Copy")
            End Get
        End Property

        Public ReadOnly Property CanPaste As Boolean
            Get
                Return QueryCommandEnabled("Paste")
            End Get
        End Property

        Public Sub DoCut()
            ExecCommand("Cut")
        End Sub

        Public Sub DoCopy()
            ExecCommand("Copy")
        End Sub

        Public Sub DoPaste()
            ExecCommand("Paste")
        End Sub

        ''' <summary>Shows the page at the given percentage of its size.</summary>
        Public Sub Zoom(ByVal intPercent As Integer)
            If Document IsNot Nothing AndAlso Document.Body IsNot Nothing Then
                ' Example: 150 sets the body style to "zoom: 150%". Before a page has loaded there
                ' is no body and nothing changes.
                Document.Body.Style = String.Format("zoom: {0}%", intPercent)
            End If
        End Sub

        Private Sub ExecCommand(ByVal strCommand As String)
            ' With no document loaded yet the command does nothing.
            If Document IsNot Nothing Then Document.ExecCommand(strCommand, False, Nothing)
        End Sub

        Private Function QueryCommandEnabled(ByVal strCommand As String) As Boolean
            ' The DOM is called late-bound; no document, no DOM or any failure of the call gives
            ' False, so a clipboard action is reported as unavailable rather than raising.
            If Document Is Nothing OrElse Document.DomDocument Is Nothing Then Return False
            Try
                Dim objDom As Object = Document.DomDocument
                Return CBool(objDom.queryCommandEnabled(strCommand))
            Catch ex As Exception
                Return False
            End Try
        End Function

#End Region

#Region "Keys and save reminder"

        ''' <summary>The job's save reminder (DorvaBex.ISaveReminderManager), told of typing in the page.</summary>
        Public Sub SetSaveReminderManager(ByVal saveReminderManager As Object)
            _saveReminderManager = saveReminderManager
        End Sub

        Protected Overrides Sub OnPreviewKeyDown(ByVal e As PreviewKeyDownEventArgs)
            MyBase.OnPreviewKeyDown(e)
            ' Every key down counts as activity, Ctrl combinations and arrow keys included,
            ' because it is recorded before the Ctrl check.
            If _saveReminderManager IsNot Nothing Then _saveReminderManager.RegisterActivity()
            ' Pressing Ctrl on its own arrives as Keys.ControlKey and raises nothing.
            If e.Control AndAlso e.KeyCode <> Keys.ControlKey Then
                RaiseEvent CtrlAndKeyPressed(e.KeyCode)
            End If
        End Sub

#End Region

#Region "NavigateError"

        <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
        Protected Overrides Sub CreateSink()
            ' The base sink is created first; the extra connection for NavigateError follows.
            MyBase.CreateSink()
            Try
                _events = New WebBrowserEventSink(Me)
                ' Connecting throws when there is no ActiveX instance or it lacks the
                ' DWebBrowserEvents2 connection point.
                _cookie = New AxHost.ConnectionPointCookie(Me.ActiveXInstance, _events, GetType(DWebBrowserEvents2))
            Catch ex As Exception
                ' No ActiveX browser behind this control (not on Windows): no error events.
                _cookie = Nothing
            End Try
        End Sub

        <PermissionSet(SecurityAction.LinkDemand, Name:="FullTrust")>
        Protected Overrides Sub DetachSink()
            ' The cookie is cleared after disconnecting, so a second DetachSink does not
            ' disconnect again.
            If _cookie IsNot Nothing Then
                _cookie.Disconnect()
                _cookie = Nothing
            End If
            MyBase.DetachSink()
        End Sub

        ''' <summary>
        ''' Overridable, so a subclass can act on the error before the event's handlers run.
        ''' </summary>
        Protected Overridable Sub OnNavigateError(ByVal e As WebBrowserNavigateErrorEventArgs)
            RaiseEvent NavigateError(Me, e)
        End Sub

        ''' <summary>Receives the browser's DWebBrowserEvents2 calls and hands NavigateError on.</summary>
        <ClassInterface(ClassInterfaceType.None)>
        Private Class WebBrowserEventSink
            Inherits StandardOleMarshalObject
            Implements DWebBrowserEvents2

            Private ReadOnly _browser As QUAVOVEXWebBrowser

            Public Sub New(ByVal browser As QUAVOVEXWebBrowser)
                _browser = browser
            End Sub

            Public Sub NavigateError(ByVal pDisp As Object, ByRef URL As Object, ByRef frame As Object, ByRef statusCode As Object, ByRef cancel As Boolean) Implements DWebBrowserEvents2.NavigateError
                ' COM passes the values as Object variants; they are converted for the event
                ' arguments, and the browser's current cancel value is passed in as the starting
                ' Cancel.
                Dim e As New WebBrowserNavigateErrorEventArgs(CStr(URL), CStr(frame), CInt(statusCode), cancel)
                _browser.OnNavigateError(e)
                ' Cancel is ByRef, so writing the handlers' choice back into it tells the browser
                ' whether to cancel.
                cancel = e.Cancel
            End Sub
        End Class

#End Region

    End Class

End Namespace
