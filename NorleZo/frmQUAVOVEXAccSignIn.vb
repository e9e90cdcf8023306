' Shows a sign-in dialog that checks an email and password through a caller-supplied delegate and
' records the outcome on a LicenceInfo object. The constructor stores that delegate and object,
' and the button handlers write the result fields and close the form with a DialogResult. Sign in
' first calls the delegate, then checks the email format and the password, then optionally saves
' encrypted credentials. Text-change handlers keep the Sign In button and the error indicator in
' step with the two fields.
Imports QUAVOVEXLogging
Imports ElteNex
Imports ElteNex.Util
Imports System.Net.Mail
Imports System.Text.RegularExpressions
Imports System.ServiceModel
Imports System.ServiceModel.Security

Partial Public Class frmQUAVOVEXAccSignIn

#Region "Declarations"

    ''' <summary>
    ''' Signature of the credential check the caller injects; it returns True when the email and
    ''' password are accepted.
    ''' </summary>
    Public Delegate Function CheckQUAVOVEXAccountCredentialsDelegate(ByVal strEmail As String, ByVal strPassword As String) As Boolean

    ''' <summary>
    ''' Values are 1, 2 and 4, but DisplayError compares them one at a time in a Select, so they are
    ''' never combined.
    ''' </summary>
    Public Enum LoginError

        UsernameAndPassword = 1
        Username = 2
        Password = 4

    End Enum

    Private m_objLicenceInfo As LicenceInfo
    ''' <summary>
    ''' Stays Nothing if the caller passes Nothing, in which case every sign-in attempt fails
    ''' without showing an error.
    ''' </summary>
    Private m_dlgCheckQUAVOVEXAccountCredentials As CheckQUAVOVEXAccountCredentialsDelegate = Nothing

    ''' <summary>
    ''' These two fonts are shared by all three link labels, which swap between them on hover and
    ''' leave.
    ''' </summary>
    Private fntLabelMouseHover As New Font("Arial", 9, FontStyle.Underline)
    Private fntLabelMouseLeave As New Font("Arial", 9, FontStyle.Regular)

#End Region 'Declarations

#Region "Properties"

    Public Property Email As String
        Get
            Return txtEmail.Text
        End Get
        Set(value As String)
            txtEmail.Text = value
        End Set
    End Property

#End Region 'Properties

#Region "Form Methods"

    Private Sub frmQUAVOVEXAccSignIn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = Application.ProductName

        ' Hides the error indicator, because DisplayError with no argument takes the zero default
        ' and falls to Case Else.
        DisplayError()
        ' The button starts disabled and is enabled only by UpdateSignInButton once both fields
        ' hold text.
        btnSignIn.Enabled = False
        Dim col As New AutoCompleteStringCollection
        Dim arr() As String
        arr = LicensingSettings.ReturnEmailCollectionSafe
        ' Previously used emails feed the autocomplete list; if the stored collection is Nothing,
        ' autocomplete is left unset.
        If arr Is Nothing = False Then
            col.AddRange(arr)
            txtEmail.AutoCompleteCustomSource = col
        End If
    End Sub

    Public Sub New(dlgCheckQUAVOVEXAccountCredentials As CheckQUAVOVEXAccountCredentialsDelegate, ByRef objLicenceInfo As LicenceInfo)

        InitializeComponent()

        ' A Graphics object for the page is used only to measure label text, so each label is
        ' sized exactly to fit its current text and font.
        Dim grfBackground As Graphics = Graphics.FromHwnd(SignInPage.Handle)

        'Resize Labels
        lblCreateAccount.Size = grfBackground.MeasureString(lblCreateAccount.Text, lblCreateAccount.Font).ToSize
        lblForgottenPass.Size = grfBackground.MeasureString(lblForgottenPass.Text, lblForgottenPass.Font).ToSize
        lblQUAVOVEXAccountWhatIs.Size = grfBackground.MeasureString(lblQUAVOVEXAccountWhatIs.Text, lblQUAVOVEXAccountWhatIs.Font).ToSize
        lblErrorUsernameAndPassword.Size = grfBackground.MeasureString(lblErrorUsernameAndPassword.Text, lblErrorUsernameAndPassword.Font).ToSize

        ' The delegate and LicenceInfo are stored after the labels are sized, and the handlers
        ' below read both.
        m_objLicenceInfo = objLicenceInfo
        m_dlgCheckQUAVOVEXAccountCredentials = dlgCheckQUAVOVEXAccountCredentials
    End Sub

#End Region 'Form Methods

#Region "Button Click Events"

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel and Read Only both return DialogResult.Cancel, so Result_Number is what tells the
        ' two apart.
        m_objLicenceInfo.Result_Success = False
        m_objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.CancelLogin
        m_objLicenceInfo.Result_Message = "User has cancelled"

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnReadOnly_Click(sender As Object, e As EventArgs) Handles btnReadOnly.Click
        m_objLicenceInfo.Result_Success = False
        m_objLicenceInfo.Result_Number = LicenceInfo.ResultNumers.ReadOnlyMode
        m_objLicenceInfo.Result_Message = "Open in read only mode"

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnSignIn_Click(sender As Object, e As EventArgs) Handles btnSignIn.Click

        Cursor.Current = Cursors.WaitCursor
        Dim blnIncorrectDateTime As Boolean = False
        Dim blnSuccessfulLogin As Boolean = False

        ' Typing this exact text as the email throws an unhandled ApplicationException from the
        ' click handler.
        If txtEmail.Text = "CRASHTEST" Then
            Throw New ApplicationException("CRASHTEST")
        End If

        ' The email is lowercased before the credential check, so the delegate, the saved settings
        ' and the stored user all see the lowercase form.
        txtEmail.Text = txtEmail.Text.ToLower

        Try
            ' Only MessageSecurityException is caught here; any other exception from the delegate
            ' leaves this handler.
            blnSuccessfulLogin = ValidateQUAVOVEXAccountCredentials()
        Catch MSEx As MessageSecurityException
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, MSEx.Message)
            blnIncorrectDateTime = True
            'Caught message stating date and time were incorrect, such as September 2045
            'No login could be achieved
        End Try

        ' A clock mismatch clears both fields, and the TextChanged handlers then disable the Sign
        ' In button again.
        If blnIncorrectDateTime Then
            MessageBox.Show("Can't login because your system date and time does not match the server. Correct your date and time and try again.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtEmail.Text = String.Empty
            txtPassword.Text = String.Empty
            Cursor.Current = Cursors.Default
            Exit Sub
        End If

        If blnSuccessfulLogin Then
            ' The format check runs only after the delegate has accepted the credentials; if it
            ' then fails, an error is shown and the form stays open.
            If (ValidateEntry()) Then

                ' Email and password are saved only when Remember is ticked, but the email is
                ' added to the autocomplete collection either way.
                If chkRemember.Checked Then
                    Dim strEncryptedEmail = String.Empty
                    Dim strEncryptedPassword = String.Empty

                    strEncryptedEmail = QUAVOVEXEncrypt.Encrypt(txtEmail.Text)
                    strEncryptedPassword = QUAVOVEXEncrypt.Encrypt(txtPassword.Text)

                    LicensingSettings.Email = strEncryptedEmail
                    LicensingSettings.Password = strEncryptedPassword
                End If

                'add the email address to the collection list
                LicensingSettings.AddToEmailCollection(txtEmail.Text)


                ' The accepted credentials and Result_Success are written to the shared
                ' LicenceInfo before closing with DialogResult.OK.
                m_objLicenceInfo.CurrentUser.EmailAddress = txtEmail.Text
                m_objLicenceInfo.CurrentUser.Pass = txtPassword.Text
                m_objLicenceInfo.Result_Success = True

                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End If

        Cursor.Current = Cursors.Default
    End Sub

#End Region 'Button Click Events

#Region "Sign In Form Control Event Methods"

    Private Function ValidateEntry() As Boolean
        Dim blnValid As Boolean = False

        If String.IsNullOrEmpty(txtEmail.Text) OrElse Not Regex.IsMatch(txtEmail.Text, "^[A-Za-z0-9.'_%+-]+@[A-Za-z0-9.-]+\.[A-Za-z]{2,63}$") Then
            DisplayError(LoginError.Username)
            Return blnValid
        End If

        ' Only emptiness is checked for the password; its content was already judged by the
        ' delegate.
        If String.IsNullOrEmpty(txtPassword.Text) Then
            DisplayError(LoginError.Password)
            Return blnValid
        End If

        DisplayError()
        blnValid = True
        Return blnValid
    End Function

    ''' <summary>
    ''' Returns True only when a delegate is set and it accepts the current field values; a
    ''' rejection shows the error indicator.
    ''' </summary>
    Private Function ValidateQUAVOVEXAccountCredentials() As Boolean
        If m_dlgCheckQUAVOVEXAccountCredentials IsNot Nothing Then
            If m_dlgCheckQUAVOVEXAccountCredentials(txtEmail.Text, txtPassword.Text) Then
                Return True
            Else
                DisplayError(LoginError.UsernameAndPassword)
                Return False
            End If
        End If
        Return False
    End Function


    Private Sub lblForgottenPass_Click(sender As Object, e As EventArgs) Handles lblForgottenPass.Click
        ' Opens whatever this settings entry holds through the shell, so the entry must be a value
        ' the system can launch.
        Process.Start(My.Settings.Item("strQUAVOVEXAccountPasswordForgetURL").ToString)

    End Sub
    Private Sub lblCreateAccount_Click(sender As Object, e As EventArgs) Handles lblCreateAccount.Click
        Process.Start(My.Settings.Item("strQUAVOVEXAccountCreateURL").ToString)
    End Sub
    Private Sub lblQUAVOVEXAccountWhatIs_Click(sender As Object, e As EventArgs) Handles lblQUAVOVEXAccountWhatIs.Click
        ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
    End Sub

#End Region 'Sign In Form Control Events


    ''' <summary>
    ''' All three error kinds show the same picture and label; only zero or an unlisted value hides
    ''' them.
    ''' </summary>
    Private Sub DisplayError(Optional ErrorType As LoginError = 0)
        Select Case ErrorType

            Case LoginError.UsernameAndPassword
                pbErrorUsernameAndPassword.Visible = True
                lblErrorUsernameAndPassword.Visible = True
            Case LoginError.Username
                pbErrorUsernameAndPassword.Visible = True
                lblErrorUsernameAndPassword.Visible = True
            Case LoginError.Password
                pbErrorUsernameAndPassword.Visible = True
                lblErrorUsernameAndPassword.Visible = True
            Case Else
                pbErrorUsernameAndPassword.Visible = False
                lblErrorUsernameAndPassword.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Any edit to either field clears a shown error and recomputes whether Sign In is enabled.
    ''' </summary>
    Private Sub txtEmail_TextChanged(sender As Object, e As EventArgs) Handles txtEmail.TextChanged
        DisplayError()
        UpdateSignInButton()

    End Sub

    Private Sub txtPassword_TextChanged(sender As Object, e As EventArgs) Handles txtPassword.TextChanged
        DisplayError()
        UpdateSignInButton()
    End Sub

    Private Sub UpdateSignInButton()
        ' Sign In is enabled only when both the email and the password are non-empty.
        If Not (String.IsNullOrEmpty(txtEmail.Text) OrElse String.IsNullOrEmpty(txtPassword.Text)) Then
            btnSignIn.Enabled = True
        Else
            btnSignIn.Enabled = False
        End If
    End Sub

    Private Sub frmQUAVOVEXAccSignIn_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub

    Private Sub UnderlineLabel(sender As Object)
        ' The sender must be a LabelX; the cast throws for any other control wired to these
        ' handlers.
        Dim lblLabel As DevComponents.DotNetBar.LabelX = CType(sender, DevComponents.DotNetBar.LabelX)
        lblLabel.Font = fntLabelMouseHover
    End Sub

    Private Sub ResetLabel(sender As Object)
        Dim lblLabel As DevComponents.DotNetBar.LabelX = CType(sender, DevComponents.DotNetBar.LabelX)
        lblLabel.Font = fntLabelMouseLeave
    End Sub

    Private Sub lblForgottenPass_MouseHover(sender As Object, e As EventArgs) Handles lblForgottenPass.MouseHover
        UnderlineLabel(sender)
    End Sub

    Private Sub lblForgottenPass_MouseLeave(sender As Object, e As EventArgs) Handles lblForgottenPass.MouseLeave
        ResetLabel(sender)

    End Sub

    Private Sub lblCreateAccount_MouseHover(sender As Object, e As EventArgs) Handles lblCreateAccount.MouseHover
        UnderlineLabel(sender)
    End Sub

    Private Sub lblCreateAccount_MouseLeave(sender As Object, e As EventArgs) Handles lblCreateAccount.MouseLeave
        ResetLabel(sender)
    End Sub

    Private Sub lblQUAVOVEXAccountWhatIs_MouseHover(sender As Object, e As EventArgs) Handles lblQUAVOVEXAccountWhatIs.MouseHover
        UnderlineLabel(sender)
    End Sub

    Private Sub lblQUAVOVEXAccountWhatIs_MouseLeave(sender As Object, e As EventArgs) Handles lblQUAVOVEXAccountWhatIs.MouseLeave
        ResetLabel(sender)
    End Sub
End Class
