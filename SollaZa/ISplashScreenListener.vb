''' <summary>
''' Requires a CloseApp method matching the standard EventHandler signature (sender, EventArgs).
''' </summary>
Public Interface ISplashScreenListener
  Sub CloseApp(sender As Object, e As EventArgs)
End Interface
