    ''' <summary>
    ''' Set up server error messages
    ''' </summary>
    ''' <remarks></remarks>
  Public Class ServerErrors
    ''' <summary>
    ''' Shows a modal error dialog when the mapping service times out. ShowDialog blocks until OK is
    ''' pressed.
    ''' </summary>
    Public Shared Sub ServerTimout()
      ' compose the message to caller
      Dim msgBox As New ElteNex.QUAVOVEXGenericMessageBox
      msgBox.Title = "Can't convert NBS codes to Uniclass 2015 codes because the online services have timed out"
      msgBox.SubMessage = "Please check your network connection and try again, or export to NBS codes only."
      msgBox.SetIcon(System.Drawing.SystemIcons.Error)
      msgBox.MessageBoxButtons = ElteNex.Enums.modEnum.QUAVOVEXMessageBoxButtons.OK
      msgBox.Caption = "Export to COBie"
      msgBox.StartPosition = FormStartPosition.CenterScreen
      ' Show MessageBox
      msgBox.ShowDialog()
      ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
      msgBox.Dispose()
    End Sub

    ''' <summary>
    ''' Uses the same dialog setup as ServerTimout; only Title differs, covering a service that
    ''' cannot be reached.
    ''' </summary>
    Public Shared Sub ServerNotReached()
      ' compose the message to caller
      Dim msgBox As New ElteNex.QUAVOVEXGenericMessageBox
      msgBox.Title = "Can't convert NBS codes to Uniclass 2015 codes because the online services can't be reached"
      msgBox.SubMessage = "Please check your network connection and try again, or export to NBS codes only."
      msgBox.SetIcon(System.Drawing.SystemIcons.Error)
      msgBox.MessageBoxButtons = ElteNex.Enums.modEnum.QUAVOVEXMessageBoxButtons.OK
      msgBox.Caption = "Export to COBie"
      ' No owner is passed to ShowDialog, so the dialog is centred on the screen.
      msgBox.StartPosition = FormStartPosition.CenterScreen
      ' Show MessageBox
      msgBox.ShowDialog()
      msgBox.Dispose()
    End Sub

    ''' <summary>
    ''' Fallback dialog for any other service failure. It shares the SubMessage, icon, single OK
    ''' button, caption and position of the other two.
    ''' </summary>
    Public Shared Sub OtherServerError()
      Dim msgBox As New ElteNex.QUAVOVEXGenericMessageBox
      msgBox.Title = "Can't convert NBS codes to Uniclass 2015 codes due to an unexpected error"
      msgBox.SubMessage = "Please check your network connection and try again, or export to NBS codes only."
      msgBox.SetIcon(System.Drawing.SystemIcons.Error)
      msgBox.MessageBoxButtons = ElteNex.Enums.modEnum.QUAVOVEXMessageBoxButtons.OK
      msgBox.Caption = "Export to COBie"
      msgBox.StartPosition = FormStartPosition.CenterScreen
      ' Show MessageBox
      msgBox.ShowDialog()
      msgBox.Dispose()
    End Sub
  End Class
