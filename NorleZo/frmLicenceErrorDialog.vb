' Shows a licence error with a title, an instruction, a detail message, up to three caption-driven
' buttons and two optional links. The caller passes text to the constructor, and any empty text
' hides the matching label or button. Clicking a button records which one was pressed, sets
' DialogResult to OK and closes the form, so the caller reads ButtonClicked afterwards to act on
' the choice. Link URLs are held in fields until the user clicks the link, and F1 opens the
' support website.
Imports System.Windows.Forms
Imports ElteNex.Help
Imports ElteNex.Util

Public Class frmLicenceErrorDialog
    ''' <summary>
    ''' The values are powers of two, but each click handler assigns exactly one of them, so
    ''' ButtonClicked never holds a combination.
    ''' </summary>
    <Flags()>
    Public Enum ReturnButtonClicked
        None = 0
        Button1 = 1
        Button2 = 2
        Button3 = 4
    End Enum

    ''' <summary>
    ''' Stays empty until a caller sets Link1URL, and a click passes whatever is stored, even an
    ''' empty string.
    ''' </summary>
    Dim strLink1URL As String = ""
    Dim strLink2URL As String = ""

    ''' <summary>
    ''' Stays None if the form closes by any route other than the three buttons, such as the
    ''' title-bar close box.
    ''' </summary>
    Dim m_enmReturnValue As ReturnButtonClicked = ReturnButtonClicked.None

    ''' <summary>
    ''' A null or empty instruction or detail hides its label rather than showing blank text, and a
    ''' null or empty caption hides that button. For example, passing only strButton1Text leaves a
    ''' single visible button.
    ''' </summary>
    Public Sub New (strTitle As string, strInstructionText As String, strInstructionDetail As String, strButton1Text As String, strButton2Text As String, strButton3Text As String)

        ' Must come before the assignments below, because they write to controls this call
        ' creates.
        Me.InitializeComponent()

        Me.TitleText = strTitle


        If String.IsNullOrEmpty(strInstructionText) Then
            Me.lblInstruction.Visible = False
        Else
            Me.InstructionText = strInstructionText
        End If

        If String.IsNullOrEmpty(strInstructionDetail) Then
            Me.lblDescText1.Visible = False
        Else
            Me.MessageText = strInstructionDetail
        End If

        If Not String.IsNullOrEmpty(strButton1Text) Then
            Me.btnClose.Text = strButton1Text
            Me.btnClose.Visible = True
        Else
            Me.btnClose.Visible = False
        End If

        If Not String.IsNullOrEmpty(strButton2Text) Then
            Me.btnManage.Text = strButton2Text
            Me.btnManage.Visible = True
        Else
            Me.btnManage.Visible = False
        End If

        If Not String.IsNullOrEmpty(strButton3Text) Then
            Me.btnReadOnly.Text = strButton3Text
            Me.btnReadOnly.Visible = True
        Else
            Me.btnReadOnly.Visible = False
        End If

    End Sub

    Public ReadOnly Property ButtonClicked As ReturnButtonClicked
        Get
            Return m_enmReturnValue
        End Get
    End Property

    Public Property TitleText As String
        Get
            Return Me.Text
        End Get
        Set
            Me.Text = Value
        End Set
    End Property

    Public Property InstructionText As String
        Get
            Return Me.lblInstruction.Text
        End Get
        Set
            Me.lblInstruction.Text = Value
        End Set
    End Property

    Public Property MessageText As String
        Get
            Return Me.lblDescText1.Text
        End Get
        Set
            Me.lblDescText1.Text = Value
        End Set
    End Property

    Public Property Link1Text As String
        Get
            Return Me.lblLink1.Text
        End Get
        Set
            Me.lblLink1.Text = Value
        End Set
    End Property

    Public Property Link2Text As String
        Get
            Return Me.lblLink2.Text
        End Get
        Set
            Me.lblLink2.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the address; the label's caption and visibility are set separately through
    ''' Link1Text and SetLink1Visibility.
    ''' </summary>
    Public Property Link1URL As String
        Get
            Return Me.strLink1URL
        End Get
        Set
            Me.strLink1URL = Value
        End Set
    End Property

    Public Property Link2URL As String
        Get
            Return Me.strLink2URL
        End Get
        Set
            Me.strLink2URL = Value
        End Set
    End Property

    Public Sub SetLink1Visibility(boolIsVisible As Boolean)
        Me.lblLink1.Visible = boolIsVisible
    End Sub

    Public Sub SetLink2Visibility(boolIsVisible As Boolean)
        Me.lblLink2.Visible = boolIsVisible
    End Sub

    ''' <summary>
    ''' The three button handlers differ only in the value stored, so all of them report OK, and
    ''' ButtonClicked is the only way to tell them apart.
    ''' </summary>
    Private Sub Close_Button_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.m_enmReturnValue = ReturnButtonClicked.Button1
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Manage_Button_Click(sender As Object, e As EventArgs) Handles btnManage.Click
        Me.m_enmReturnValue = ReturnButtonClicked.Button2
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub ReadOnly_Button_Click(sender As Object, e As EventArgs) Handles btnReadOnly.Click
        Me.m_enmReturnValue = ReturnButtonClicked.Button3
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the field at click time, so a URL set after construction is still used.
    ''' </summary>
    Private Sub lblLink1_Click(sender As Object, e As EventArgs) Handles lblLink1.Click
        GeneralUtils.LaunchExternalApp(Me.strLink1URL, True, Nothing, Nothing)
    End Sub

    Private Sub lblLink2_Click(sender As Object, e As EventArgs) Handles lblLink2.Click
        GeneralUtils.LaunchExternalApp(Me.strLink2URL, True, Nothing, Nothing)
    End Sub

    Private Sub frmLicenceErrorDialog_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' Passes the form's Name to choose which support page opens.
            HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub
End Class
