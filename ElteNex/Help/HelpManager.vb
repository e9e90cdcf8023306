Imports System.Windows.Forms

Namespace Help
    ''' <summary>
    ''' Shared helpers for opening the online and offline help. MustInherit means this class cannot
    ''' be created directly; every member is Shared.
    ''' </summary>
    Public MustInherit Class HelpManager

        '''---------------------------------------------------------------------------------------------------
        ''' <summary>   The contextual help name. </summary>
        '''---------------------------------------------------------------------------------------------------
        Public Shared Property ContextualHelpName() As String
            Get
                Return m_strToolstripSourceCtrlName
            End Get
            Set(value As String)
                m_strToolstripSourceCtrlName = value
            End Set
        End Property
        ''' <summary>
        ''' When this is non-empty, it takes precedence over any form name passed to
        ''' GetSupportWebsiteURL.
        ''' </summary>
        Private Shared m_strToolstripSourceCtrlName = String.Empty

        '''---------------------------------------------------------------------------------------------------
        ''' <summary>   Shows the support website. </summary>
        '''
        ''' <param name="strFormName">  Name of the form. </param>
        '''---------------------------------------------------------------------------------------------------
        Public Shared Sub ShowSupportWebsite(Optional strFormName As String = "")


            ' The flag is set only after a launch and is cleared by the next timer tick two
            ' seconds later. Repeated calls within that window do nothing.
            If Not m_bTimerRunning Then
                Cursor.Current = Cursors.AppStarting

                Dim url = GetSupportWebsiteURL(strFormName)
                ElteNex.Util.GeneralUtils.LaunchExternalApp(url, True, Nothing, Nothing)
                JalriVik.Insights.Client.Telemetry.TrackPageView(String.Format("Support website: {0}", url))

                Cursor.Current = Cursors.Default
                ' Start the timer to prevent the launching of multiple help web pages
                StartTimer()
            End If
        End Sub

        ''' <summary>
        ''' The contextual help name wins over strFormName. If both are empty, the bare HelpURL is
        ''' returned. For example, ContextualHelpName "Editor" gives HelpURL followed by
        ''' "?ref=Editor". The name is appended as it stands.
        ''' </summary>
        Public Shared Function GetSupportWebsiteURL(Optional strFormName As String = "") As Object
            Dim extension = String.Empty
            If Not String.IsNullOrEmpty(ContextualHelpName) Then
                extension = "?ref=" & ContextualHelpName
            ElseIf Not String.IsNullOrEmpty(strFormName) Then
                extension = "?ref=" & strFormName
            End If
            Return Settings.OnlineResourceSettings.HelpURL & extension
        End Function


        '''---------------------------------------------------------------------------------------------------
        ''' <summary>   Shows the support website. </summary>
        '''
        ''' <param name="sender">   Source of the event. </param>
        ''' <param name="e">        Event information to send to registered event handlers. </param>
        '''---------------------------------------------------------------------------------------------------
        Public Shared Sub ShowSupportWebsite(sender As Object, e As EventArgs)
            ' This overload matches the event handler signature so it can be wired to click
            ' events. It passes no form name, so only the contextual help name can add a ref.
            ShowSupportWebsite()
        End Sub

        ''' <summary>
        ''' Prevent launching the help website loads of times.
        ''' This is because one click can sometimes trigger multiple events.
        ''' </summary>
        Private Shared WithEvents m_tmrTimer As New Timer
        Private Shared m_bTimerRunning As Boolean = False

        '''---------------------------------------------------------------------------------------------------
        ''' <summary>   Starts the timer. </summary>
        '''---------------------------------------------------------------------------------------------------
        Private Shared Sub StartTimer()
            ' Assigning a new instance to a WithEvents field moves the Tick handler from the old
            ' timer to the new one.
            m_tmrTimer = New Timer
            m_tmrTimer.Interval = 2000    ' 2 second delay
            m_tmrTimer.Start()
            m_bTimerRunning = True
        End Sub

        '''---------------------------------------------------------------------------------------------------
        ''' <summary>   Timer event processor. </summary>
        '''
        ''' <param name="sender">       The timer. </param>
        ''' <param name="e">            Event information to send to registered event handlers. </param>
        '''---------------------------------------------------------------------------------------------------
        Private Shared Sub TimerEventProcessor(ByVal sender As Object, ByVal e As EventArgs) Handles m_tmrTimer.Tick
            ' Stopping on the first tick makes the timer one-shot, so the flag clears once per
            ' launch.
            m_tmrTimer.Stop()
            m_bTimerRunning = False
        End Sub

        '''---------------------------------------------------------------------------------------------------
        ''' <summary>   Launches the offline help. </summary>
        '''---------------------------------------------------------------------------------------------------
        Public Shared Sub LaunchOfflineHelp()
            Try
                ' The file opened is InstallLocation\Resources\Offlinehelp.chm. Process.Start
                ' opens it through its shell association. Any failure, such as a missing file, is
                ' logged and not raised.
                System.Diagnostics.Process.Start(System.IO.Path.Combine(System.IO.Path.Combine(Settings.GeneralSettings.InstallLocation, "Resources"), "Offlinehelp.chm"))
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            End Try
        End Sub

    End Class
End Namespace
