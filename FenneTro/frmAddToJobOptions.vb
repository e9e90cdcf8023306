''' <summary>
''' Dialog that asks whether to use an existing system or a new one. Each choice button stores its
''' SelectionResult in mResult and closes the form, and the caller reads Result after the form has
''' closed. The Cancel button and any other way of closing leave the default value, Cancel. Moving
''' the mouse over a choice button changes its border colour, cursor and font, and moving it away
''' puts them back. Pressing F1 or clicking the help link opens the support website, passing the
''' form's Name.
''' </summary>
Public Class frmAddToJobOptions

    ''' <summary>
    ''' Starts as Cancel, so closing the form without choosing an option still gives a defined
    ''' result.
    ''' </summary>
    Private mResult As Integer = SelectionResult.Cancel

    ''' <summary>
    ''' The values are 0, 1 and 2. Result returns them as an Integer, so callers compare it with
    ''' CInt(SelectionResult.x).
    ''' </summary>
    Public Enum SelectionResult
        ExistingSystem = 0
        NewSystem
        Cancel
    End Enum

    Private ButtonFontUL As Font
    Private ButtonFont As Font

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ButtonFontUL = New Font("Segoe UI", 11, FontStyle.Underline)
        ' Saves the designer font after InitializeComponent so that MouseLeave can restore it.
        ' Both buttons share this font and the single underlined font.
        ButtonFont = btnExistingSystems.Font

    End Sub

    ''' <summary>
    ''' Leaves mResult unchanged, so Result stays Cancel.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub


    Private Sub btnExistingSystems_Click(sender As Object, e As EventArgs) Handles btnExistingSystems.Click
        mResult = SelectionResult.ExistingSystem
        Me.Close()

    End Sub

    ''' <summary>
    ''' Hover highlight. MouseLeave reverses each of these three changes, so the two handlers must
    ''' be changed together.
    ''' </summary>
    Private Sub btnExistingSystems_MouseEnter(sender As Object, e As EventArgs) Handles btnExistingSystems.MouseEnter
        btnExistingSystems.FlatAppearance.BorderColor = ColorTranslator.FromHtml("#B9D7FC")
        btnExistingSystems.Cursor = Cursors.Hand

        btnExistingSystems.Font = ButtonFontUL
    End Sub

    Private Sub btnExistingSystems_MouseLeave(sender As Object, e As EventArgs) Handles btnExistingSystems.MouseLeave
        btnExistingSystems.FlatAppearance.BorderColor = Color.White
        btnExistingSystems.Cursor = Cursors.Default
        btnExistingSystems.Font = ButtonFont
    End Sub

    Private Sub btnNewSystems_Click(sender As Object, e As EventArgs) Handles btnNewSystems.Click
        mResult = SelectionResult.NewSystem
        Me.Close()
    End Sub

    Private Sub btnNewSystems_MouseEnter(sender As Object, e As EventArgs) Handles btnNewSystems.MouseEnter
        btnNewSystems.FlatAppearance.BorderColor = ColorTranslator.FromHtml("#B9D7FC")
        btnNewSystems.Cursor = Cursors.Hand

        btnNewSystems.Font = ButtonFontUL
    End Sub

    Private Sub btnNewSystems_MouseLeave(sender As Object, e As EventArgs) Handles btnNewSystems.MouseLeave
        btnNewSystems.FlatAppearance.BorderColor = Color.White
        btnNewSystems.Cursor = Cursors.Default
        btnNewSystems.Font = ButtonFont
    End Sub

    ''' <summary>
    ''' A form-level KeyDown only sees keys pressed while a child control has focus if KeyPreview is
    ''' enabled.
    ''' </summary>
    Private Sub frmAddToJobOptions_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If
    End Sub

    Private Sub frmAddToJobOptions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LblHeader.ForeColor = ColorTranslator.FromHtml("#003399")
        lblDescription.ForeColor = ColorTranslator.FromHtml("#000000")
        btnNewSystems.ForeColor = ColorTranslator.FromHtml("#003399")
        btnExistingSystems.ForeColor = ColorTranslator.FromHtml("#003399")
        linkHelp.ForeColor = ColorTranslator.FromHtml("#0066CC")
        ForeColor = ColorTranslator.FromHtml("#000000")
    End Sub

    Private Sub linkHelp_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkHelp.LinkClicked
        ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
    End Sub

    Public ReadOnly Property Result As Integer
        Get
            Return mResult
        End Get
    End Property

    ''' <summary>
    ''' Draws a one-pixel light grey line across the top edge of the panel as a separator. It is
    ''' redrawn on every paint.
    ''' </summary>
    Private Sub Panel1_Paint(sender As Object, e As PaintEventArgs) Handles Panel1.Paint
        e.Graphics.DrawLine(Pens.LightGray, 0, 0, Panel1.ClientSize.Width, 0)
    End Sub
End Class
