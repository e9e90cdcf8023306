''' <summary>
''' Collects a licence code typed or pasted into three text boxes and writes the outcome into the
''' LicenceInfo object given to the constructor. Callers use the ShowDialog(Boolean) overload.
''' Passing True makes the Shown handler clear the boxes and show an error balloon on the first box.
''' The TextChanged handlers move focus forward and enable the unlock button only while the three
''' boxes hold 12 characters in total. Unlock stores the joined code and success, and Cancel stores
''' the cancel result; both set DialogResult before closing.
''' </summary>
Public Class frmLicenceInput

  ''' <summary>
  ''' The form writes its result into this shared object instead of returning values, so the caller
  ''' reads the outcome through its own reference.
  ''' </summary>
  Dim m_objLicenceInfo As LicenceInfo
  ''' <summary>
  ''' Set by the ShowDialog overload before the form appears, and read once in the Shown handler.
  ''' </summary>
  Dim m_boolShowError As Boolean = False

  'Provide quick access to the entire licence code for processing
  Public ReadOnly Property LicenceCode() As String
    Get
      ' Joins the three parts with hyphens, so "ABCD", "EFGH" and "IJKL" give "ABCD-EFGH-IJKL",
      ' which is 14 characters. The lengths are not checked here.
      Dim strLicenceCode As New Text.StringBuilder

      strLicenceCode.Append(txtLicencePart1.Text)
      strLicenceCode.Append("-")
      strLicenceCode.Append(txtLicencePart2.Text)
      strLicenceCode.Append("-")
      strLicenceCode.Append(txtLicencePart3.Text)

      Return strLicenceCode.ToString
    End Get
  End Property

  Public Sub New(ByRef objLicenceInfo As LicenceInfo)
    Me.InitializeComponent()
    m_objLicenceInfo = objLicenceInfo
  End Sub

  Private Sub frmLicenceInput_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Me.Text = Application.ProductName
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    m_objLicenceInfo.Result_Success = False
    m_objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
    m_objLicenceInfo.Result_Message = "User has cancelled"

    Me.DialogResult = Windows.Forms.DialogResult.Cancel

    Me.Close()

  End Sub

  Private Sub btnUnlock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnlock.Click

    ' Success here only means a code was entered; the code's validity is not checked in this form.
    m_objLicenceInfo.Result_Success = True
    m_objLicenceInfo.LicenceID = LicenceCode

    Me.DialogResult = Windows.Forms.DialogResult.OK

    Me.Close()

  End Sub


  Private Sub lblLicCodeWhatIs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblLicCodeWhatIs.Click

    MessageBox.Show("Your licence code is 12 characters long, and can be found on your receipt email or letter.", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)

  End Sub

  Private Sub txtLicenceCode_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

  End Sub

  Overloads Function ShowDialog(ByVal boolHasError As Boolean) As System.Windows.Forms.DialogResult

    m_boolShowError = boolHasError
    ' The flag must be set before the base call, because Shown fires while that call is running.
    Return MyBase.ShowDialog()

  End Function

  Friend Sub AddErrorToControl(ByRef objControl As Control, ByVal strErrorMessage As String)

    blnErrorBalloon.SetBalloonCaption(objControl, strErrorMessage)
    blnErrorBalloon.ShowBalloon(objControl)

  End Sub

  Private Sub frmLicenceInput_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown

    If m_boolShowError Then
      txtLicencePart1.Text = String.Empty
      txtLicencePart2.Text = String.Empty
      txtLicencePart3.Text = String.Empty

      AddErrorToControl(txtLicencePart1, "The licence code is incorrect. Please try again.")
    End If


  End Sub

  Private Sub blnErrorBalloon_BalloonClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles blnErrorBalloon.BalloonClosing

    ' Only txtLicencePart1 is removed, since it is the only control this form passes to
    ' AddErrorToControl.
    blnErrorBalloon.Remove(txtLicencePart1)

  End Sub


  Private Sub frmLicenceInput_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    If e.KeyCode = Keys.F1 Then
      ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)

    End If

  End Sub


  Private Sub cmiPaste_Click(sender As System.Object, e As System.EventArgs) Handles cmiPaste.Click
    ' Stays Nothing when no box has focus, so PasteCode then ignores a 4-character clipboard text.
    Dim objControl As Object = Nothing


    If txtLicencePart1.Focused Then
      objControl = txtLicencePart1
    ElseIf txtLicencePart2.Focused Then
      objControl = txtLicencePart2
    ElseIf txtLicencePart3.Focused Then
      objControl = txtLicencePart3
    End If

    PasteCode(objControl)

  End Sub

  Private Sub txtLicencePart1_PreviewKeyDown(sender As Object, e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles txtLicencePart3.PreviewKeyDown, txtLicencePart2.PreviewKeyDown, txtLicencePart1.PreviewKeyDown
    If e.Control AndAlso e.KeyCode = Keys.V Then
      PasteCode(sender)
    End If
  End Sub

  Private Sub PasteCode(sender As Object)
    Try
      If Clipboard.ContainsText Then

        Dim strCode As String = Clipboard.GetDataObject().GetData(DataFormats.Text).ToString

        ' A 14-character text containing a hyphen is split at fixed offsets 0, 5 and 10, so
        ' "ABCD-EFGH-IJKL" gives "ABCD", "EFGH" and "IJKL". The characters at positions 4 and 9
        ' are not checked.
        If strCode.Contains("-") AndAlso strCode.Length = 14 Then

          Dim strPart1 As String = strCode.Substring(0, 4)
          Dim strPart2 As String = strCode.Substring(5, 4)
          Dim strPart3 As String = strCode.Substring(10, 4)

          txtLicencePart1.Text = strPart1
          txtLicencePart2.Text = strPart2
          txtLicencePart3.Text = strPart3

        ElseIf strCode.Length = 4 Then

          If sender IsNot Nothing Then
            ' The assignment is late-bound through the Object parameter and targets the box that
            ' had focus or received Ctrl+V.
            sender.Text = strCode
          End If

        Else
          'Invalid code format
          Clipboard.Clear()
        End If
      End If

    Catch ex As Exception
      ' Clipboard errors are logged and swallowed, so a failed paste does not reach the user.
      QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
    End Try

  End Sub

  Private Sub txtLicencePart1_TextChanged(sender As Object, e As System.EventArgs) Handles txtLicencePart1.TextChanged
    ' Moving focus at 4 characters chains with the next box's handler, so typing flows on across
    ' the boxes.
    If txtLicencePart1.Text.Length = 4 Then
      txtLicencePart2.Focus()
    End If

    ' Only the total is counted, so an uneven split such as 5+4+3 characters also enables unlock.
    If txtLicencePart1.Text.Length + txtLicencePart2.Text.Length + txtLicencePart3.Text.Length = 12 Then
      btnUnlock.Enabled = True
    Else
      btnUnlock.Enabled = False
    End If

  End Sub

  Private Sub txtLicencePart2_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtLicencePart2.TextChanged
    If txtLicencePart2.Text.Length = 4 Then
      txtLicencePart3.Focus()
    End If

    If txtLicencePart1.Text.Length + txtLicencePart2.Text.Length + txtLicencePart3.Text.Length = 12 Then
      btnUnlock.Enabled = True
    Else
      btnUnlock.Enabled = False
    End If

  End Sub

  Private Sub txtLicencePart3_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtLicencePart3.TextChanged
    ' The same 12-character rule is repeated in all three TextChanged handlers, so any change to
    ' it must be made in each of them.
    If txtLicencePart1.Text.Length + txtLicencePart2.Text.Length + txtLicencePart3.Text.Length = 12 Then
      btnUnlock.Enabled = True
    Else
      btnUnlock.Enabled = False
    End If

  End Sub
End Class
