' Drives a looping splash animation and a fading status line in a WPF user control. A
' DispatcherTimer ticks every 1.4 seconds and steps a counter through three storyboard resources
' in turn. ShowMessage moves text onto the UI thread, fading out the old line and fading in the
' new one. The close and minimise buttons only raise events for the host to handle.
Imports System.Windows.Media.Animation
Imports System.Windows.Threading

Namespace SplashScreen
    Public Class ucSplashScreenSimple

        ''' <summary>
        ''' Signals that the minimise button has been clicked
        ''' </summary>
        Public Event MinimizeForm(sender As Object, e As EventArgs)

        ''' <summary>
        ''' Signals that the close button has been clicked
        ''' </summary>
        Public Event CloseForm(sender As Object, e As EventArgs)

        ''' <summary>
        ''' Fade storyboards are looked up once in the constructor and reused for every message.
        ''' </summary>
        Private m_objFadeIn As Storyboard
        Private m_objFadeOut As Storyboard

        Private WithEvents timer As New DispatcherTimer()
        Private counter As Integer = 0

        Private NumSplashScreens As Integer = 3
        Public Sub New()
            ' This call is required by the designer.
            InitializeComponent()

            ' Assigning the WithEvents field again moves the Tick handler onto this new timer
            ' instance.
            timer = New DispatcherTimer()
            timer.Interval = TimeSpan.FromSeconds(1.4)

            counter = 1

            Dim objSplashOneToTwo As Storyboard = CType(Resources("SplashOneToTwo"), Storyboard)
            ' Compose layers this storyboard onto any animation already running instead of
            ' replacing it.
            BeginStoryboard(objSplashOneToTwo, HandoffBehavior.Compose)

            timer.Start()

            ' The timer only runs while the control is in the visual tree.
            AddHandler Unloaded, Sub(s, ev) timer.Stop()
            AddHandler Loaded, Sub(s, ev) timer.Start()

            m_objFadeIn = CType(Resources("FadeInStoryBoard"), Storyboard)
            m_objFadeOut = CType(Resources("FadeOutStoryBoard"), Storyboard)
        End Sub

        ''' <summary>
        ''' Displays a message on the splash screen
        ''' </summary>
        Public Sub ShowMessage(strText As String)
            ' Invoke blocks the caller until ShowText has run on the UI thread, so this can be
            ' called from a loading thread. The text gets a leading ellipsis, so Parsing becomes
            ' ...Parsing.
            Dispatcher.Invoke(New Action(Of String)(AddressOf ShowText), String.Format("...{0}", strText))
        End Sub

        ''' <summary>
        ''' Displays a message on the splash screen
        ''' </summary>
        Private Sub ShowText(strText As String)
            ' The fade-out only runs when a previous message is showing, so the first message just
            ' fades in.
            If String.IsNullOrEmpty(txtLoading.Text) = False Then
                HideText()
            End If

            txtLoading.Text = strText

            BeginStoryboard(m_objFadeIn, HandoffBehavior.Compose)
        End Sub

        Private Sub HideText()
            BeginStoryboard(m_objFadeOut, HandoffBehavior.Compose)
        End Sub

        Private Sub btnClose_Click(sender As Object, e As System.Windows.RoutedEventArgs)
            RaiseEvent CloseForm(Me, e)
        End Sub

        Private Sub btnMinimise_Click(sender As Object, e As System.Windows.RoutedEventArgs)
            RaiseEvent MinimizeForm(Me, e)
        End Sub

        Private Sub timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timer.Tick

            ' The queued lambda reads counter when it runs, after the increment below has advanced
            ' it. A tick that finds counter at 1 therefore plays SplashTwoToThree, continuing from
            ' the SplashOneToTwo started in the constructor.
            Dispatcher.BeginInvoke(Sub()
                                       Select Case counter
                                           Case 0
                                               Dim objSplashThreeToOne As Storyboard = CType(Resources("SplashThreeToOne"), Storyboard)
                                               BeginStoryboard(objSplashThreeToOne, HandoffBehavior.Compose)
                                           Case 1
                                               Dim objSplashOneToTwo As Storyboard = CType(Resources("SplashOneToTwo"), Storyboard)
                                               BeginStoryboard(objSplashOneToTwo, HandoffBehavior.Compose)
                                           Case 2
                                               Dim objSplashTwoToThree As Storyboard = CType(Resources("SplashTwoToThree"), Storyboard)
                                               BeginStoryboard(objSplashTwoToThree, HandoffBehavior.Compose)
                                       End Select

                                   End Sub)

            ' Wraps the index: 2 + 1 = 3, and 3 Mod 3 = 0 selects SplashThreeToOne.
            counter = (counter + 1) Mod NumSplashScreens
        End Sub

    End Class

End Namespace
