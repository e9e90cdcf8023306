Imports ElteNex.Enums.modEnum

''' <summary>
''' The program's message box: a large title, a sub-message, an icon and a row of buttons at the
''' bottom (pnlButtons, which derived boxes extend). Result holds the button the user clicked; the
''' Shared Show... functions put up the program's standard messages and return that choice.
''' </summary>
Partial Public Class QUAVOVEXGenericMessageBox

    ''' <summary>
    ''' Stays None until a button is clicked. OnFormClosed then replaces None with _closeResult, so
    ''' Result always holds a real choice after the box has closed.
    ''' </summary>
    Private _result As QUAVOVEXDialogResult = QUAVOVEXDialogResult.None
    ''' <summary>
    ''' The preset last chosen through MessageBoxButtons. A direct SetButtons call does not update
    ''' it, so it can differ from the buttons on screen.
    ''' </summary>
    Private _buttons As QUAVOVEXMessageBoxButtons = QUAVOVEXMessageBoxButtons.OK
    ''' <summary>
    ''' The choice reported when the box closes without a button click. SetButtons sets it to the
    ''' last button's value. The initial OK matches the single OK button the constructor adds.
    ''' </summary>
    Private _closeResult As QUAVOVEXDialogResult = QUAVOVEXDialogResult.OK

    ''' <summary>
    ''' Every generated button is this wide. Together with BUTTON_GAP this gives each button a
    ''' 96-pixel slot.
    ''' </summary>
    Private Const BUTTON_WIDTH As Integer = 90
    Private Const BUTTON_GAP As Integer = 6

    Public Sub New()
        InitializeComponent()
        ' The caption defaults to the application's product name. Ask replaces it only when a
        ' non-empty caption is given.
        Text = Application.ProductName
        ' The box starts with a single OK button.
        SetButtons(ButtonsFor(_buttons))
    End Sub

    Public Property Title As String
        Get
            Return lblTitle.Text
        End Get
        Set(value As String)
            lblTitle.Text = value
        End Set
    End Property

    ''' <summary>The window caption.</summary>
    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property SubMessage As String
        Get
            Return lblSubMessage.Text
        End Get
        Set(value As String)
            lblSubMessage.Text = value
        End Set
    End Property

    Public Property MessageIcon As Image
        Get
            Return pbIcon.Image
        End Get
        Set(value As Image)
            pbIcon.Image = value
        End Set
    End Property

    Public Sub SetIcon(ByVal objIcon As Icon)
        ' The picture box takes an Image, so the Icon is converted to a new bitmap on each call.
        MessageIcon = objIcon.ToBitmap()
    End Sub

    ''' <summary>Which buttons the box shows.</summary>
    Public Property MessageBoxButtons As QUAVOVEXMessageBoxButtons
        Get
            Return _buttons
        End Get
        Set(value As QUAVOVEXMessageBoxButtons)
            ' Storing the preset and rebuilding the buttons replaces any set made by an earlier
            ' SetButtons call.
            _buttons = value
            SetButtons(ButtonsFor(value))
        End Set
    End Property

    ''' <summary>The button the user clicked; the last button's choice when the box was closed otherwise.</summary>
    Public ReadOnly Property Result As QUAVOVEXDialogResult
        Get
            Return _result
        End Get
    End Property

    ''' <summary>Replaces the buttons, right-aligned, in the order given (text and the choice it stands for).</summary>
    Public Sub SetButtons(ByVal buttons As KeyValuePair(Of String, QUAVOVEXDialogResult)())
        ' Only buttons whose Tag holds a dialog result are removed, which are the ones this method
        ' made. Other buttons a derived box puts on pnlButtons stay. ToList takes the matches
        ' first, because removing from Controls while enumerating it would break the loop.
        For Each objOld As Button In pnlButtons.Controls.OfType(Of Button)().Where(Function(b) TypeOf b.Tag Is QUAVOVEXDialogResult).ToList()
            pnlButtons.Controls.Remove(objOld)
            ' Removing a control from Controls does not dispose it, so each removed button is
            ' disposed here.
            objOld.Dispose()
        Next
        ' Places the row so its right edge sits 12 pixels inside the panel, using width − 12 −
        ' n·96 + 6. For example, a 400-pixel panel with two buttons gives 400 − 12 − 192 + 6 =
        ' 202. The buttons sit at 202 and 298, and the second ends at 388.
        Dim intLeft As Integer = pnlButtons.Width - 12 - buttons.Length * (BUTTON_WIDTH + BUTTON_GAP) + BUTTON_GAP
        For Each objDef In buttons
            ' Tag carries the choice that ResultButton_Click reads. The Top|Right anchor keeps the
            ' row right-aligned when the box is resized.
            Dim objButton As New Button With {.Text = objDef.Key, .Tag = objDef.Value, .Size = New Size(BUTTON_WIDTH, 25),
                                              .Location = New Point(intLeft, 9), .Anchor = AnchorStyles.Top Or AnchorStyles.Right,
                                              .Name = "btn" & objDef.Value.ToString(), .UseVisualStyleBackColor = True}
            AddHandler objButton.Click, AddressOf ResultButton_Click
            pnlButtons.Controls.Add(objButton)
            ' Moves one slot right for the next button, keeping the order of the array.
            intLeft += BUTTON_WIDTH + BUTTON_GAP
        Next
        ' For an empty array no buttons are added, and _closeResult and AcceptButton keep their
        ' earlier values.
        If buttons.Length > 0 Then
            ' The last button's value becomes the close choice. With YesNoCancel, closing the
            ' window reports Cancel.
            _closeResult = buttons(buttons.Length - 1).Value
            ' Enter presses the first button. Tags are boxed values, so Equals compares them by
            ' value. If two buttons share a value, FirstOrDefault takes the first in Controls
            ' order.
            AcceptButton = pnlButtons.Controls.OfType(Of Button)().FirstOrDefault(Function(b) Equals(b.Tag, buttons(0).Value))
        End If
    End Sub

    Private Sub ResultButton_Click(sender As Object, e As EventArgs)
        ' Every generated button shares this handler, and the clicked button's Tag is the user's
        ' choice.
        _result = CType(CType(sender, Button).Tag, QUAVOVEXDialogResult)
        ' Setting DialogResult ends ShowDialog. The form's own DialogResult is always OK; the
        ' actual choice is read from Result.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' Runs however the box is closed, including the title-bar close button. The check keeps a
        ' clicked button's choice instead of overwriting it.
        If _result = QUAVOVEXDialogResult.None Then _result = _closeResult
        MyBase.OnFormClosed(e)
    End Sub

    Private Shared Function ButtonPair(ByVal strText As String, ByVal enmResult As QUAVOVEXDialogResult) As KeyValuePair(Of String, QUAVOVEXDialogResult)
        Return New KeyValuePair(Of String, QUAVOVEXDialogResult)(strText, enmResult)
    End Function

    ''' <summary>
    ''' Maps each preset to its buttons in display order. Any value not listed, OK included, gives a
    ''' single OK button. Refresh, Overwrite and Export all return Yes, so a caller tells them apart
    ''' only by which preset it chose.
    ''' </summary>
    Private Shared Function ButtonsFor(ByVal enmButtons As QUAVOVEXMessageBoxButtons) As KeyValuePair(Of String, QUAVOVEXDialogResult)()
        Select Case enmButtons
            Case QUAVOVEXMessageBoxButtons.OKCancel : Return {ButtonPair("OK", QUAVOVEXDialogResult.OK), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            Case QUAVOVEXMessageBoxButtons.AbortRetryIgnore : Return {ButtonPair("Abort", QUAVOVEXDialogResult.Abort), ButtonPair("Retry", QUAVOVEXDialogResult.Retry), ButtonPair("Ignore", QUAVOVEXDialogResult.Ignore)}
            Case QUAVOVEXMessageBoxButtons.YesNoCancel : Return {ButtonPair("Yes", QUAVOVEXDialogResult.Yes), ButtonPair("No", QUAVOVEXDialogResult.No), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            Case QUAVOVEXMessageBoxButtons.YesNo : Return {ButtonPair("Yes", QUAVOVEXDialogResult.Yes), ButtonPair("No", QUAVOVEXDialogResult.No)}
            Case QUAVOVEXMessageBoxButtons.RetryCancel : Return {ButtonPair("Retry", QUAVOVEXDialogResult.Retry), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            Case QUAVOVEXMessageBoxButtons.SaveDontSave : Return {ButtonPair("Save", QUAVOVEXDialogResult.Save), ButtonPair("Don't save", QUAVOVEXDialogResult.DontSave)}
            Case QUAVOVEXMessageBoxButtons.SaveDontSaveCancel : Return {ButtonPair("Save", QUAVOVEXDialogResult.Save), ButtonPair("Don't save", QUAVOVEXDialogResult.DontSave), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            Case QUAVOVEXMessageBoxButtons.Close : Return {ButtonPair("Close", QUAVOVEXDialogResult.Close)}
            Case QUAVOVEXMessageBoxButtons.CloseCancel : Return {ButtonPair("Close", QUAVOVEXDialogResult.Close), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            ' With RefreshClose, closing the window reports Close, the last button.
            Case QUAVOVEXMessageBoxButtons.RefreshClose : Return {ButtonPair("Refresh", QUAVOVEXDialogResult.Yes), ButtonPair("Close", QUAVOVEXDialogResult.Close)}
            Case QUAVOVEXMessageBoxButtons.Cancel : Return {ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            Case QUAVOVEXMessageBoxButtons.OverwriteCancel : Return {ButtonPair("Overwrite", QUAVOVEXDialogResult.Yes), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            Case QUAVOVEXMessageBoxButtons.RestartClose : Return {ButtonPair("Restart", QUAVOVEXDialogResult.Restart), ButtonPair("Close", QUAVOVEXDialogResult.Close)}
            Case QUAVOVEXMessageBoxButtons.ExportOmission : Return {ButtonPair("Export", QUAVOVEXDialogResult.Yes), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)}
            ' There is no Cancel here, so closing the box reports ViewAsList, the last button's
            ' value.
            Case QUAVOVEXMessageBoxButtons.NavigatorView : Return {ButtonPair("View as tree", QUAVOVEXDialogResult.ViewAsTree), ButtonPair("View as list", QUAVOVEXDialogResult.ViewAsList)}
            Case Else : Return {ButtonPair("OK", QUAVOVEXDialogResult.OK)}
        End Select
    End Function

#Region "Standard messages"

    ''' <summary>Shows a box and returns the user's choice.</summary>
    Private Shared Function Ask(ByVal strTitle As String, ByVal strSubMessage As String, ByVal objIcon As Icon, ByVal strCaption As String,
                                ByVal buttons As KeyValuePair(Of String, QUAVOVEXDialogResult)(), Optional ByVal objOwner As IWin32Window = Nothing) As QUAVOVEXDialogResult
        ' Using disposes the box at End Using. Result is read inside the block, before disposal.
        Using objBox As New QUAVOVEXGenericMessageBox()
            objBox.Title = strTitle
            objBox.SubMessage = strSubMessage
            objBox.SetIcon(objIcon)
            ' An empty or missing caption leaves the product name set by the constructor.
            If Not String.IsNullOrEmpty(strCaption) Then objBox.Caption = strCaption
            ' Replaces the constructor's OK button and resets the close choice to the last button
            ' passed in.
            objBox.SetButtons(buttons)
            ' Blocks until the box closes. With objOwner Nothing, WinForms makes the active window
            ' the owner.
            objBox.ShowDialog(objOwner)
            Return objBox.Result
        End Using
    End Function

    ''' <summary>
    ''' Turns an action name into words for the messages.
    ''' </summary>
    Private Shared Function ActionText(ByVal enmAction As PostRemoveAction) As String
        ' Inserts a space wherever a lower-case letter is followed by a capital, then lower-cases
        ' everything. "OpenSystem" becomes "Open System" and then "open system". Runs of capitals
        ' are not split.
        Return System.Text.RegularExpressions.Regex.Replace(enmAction.ToString(), "(?<=[a-z])(?=[A-Z])", " ").ToLower()
    End Function

    ''' <summary>
    ''' Refresh returns OK. Cancel returns Cancel, and so does closing the box. The count appears
    ''' first, e.g. 3 reads "3 item(s) in the project navigator have been changed by another user".
    ''' </summary>
    Public Shared Function ShowNavigatorRefreshRequired(ByVal enmAction As PostRemoveAction, ByVal intItemCount As Integer) As QUAVOVEXDialogResult
        Return Ask(String.Format("{0} item(s) in the project navigator have been changed by another user", intItemCount),
                   String.Format("The project navigator must be refreshed before you can {0}. Refresh it now?", ActionText(enmAction)),
                   SystemIcons.Information, "Refresh required", {ButtonPair("Refresh", QUAVOVEXDialogResult.OK), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)})
    End Function

    ''' <summary>
    ''' The date and the user arrive as ready-made strings and are inserted as given. Refresh
    ''' returns Yes; Cancel and closing return No.
    ''' </summary>
    Public Shared Function ShowNavigatorRefreshRequired(ByVal strTitle As String, ByVal strModifiedDate As String, ByVal strModifiedBy As String, ByVal enmAction As PostRemoveAction) As QUAVOVEXDialogResult
        Return Ask(String.Format("'{0}' has been removed by {1} on {2}", strTitle, strModifiedBy, strModifiedDate),
                   String.Format("The project navigator must be refreshed before you can {0}. Refresh it now?", ActionText(enmAction)),
                   SystemIcons.Information, "Refresh required", {ButtonPair("Refresh", QUAVOVEXDialogResult.Yes), ButtonPair("Cancel", QUAVOVEXDialogResult.No)})
    End Function

    ''' <summary>
    ''' Fixed title. Only the action varies, via ActionText. Refresh returns Yes; Cancel and closing
    ''' return No.
    ''' </summary>
    Public Shared Function ShowClausesHaveBeenRemoved(ByVal enmAction As PostRemoveAction) As QUAVOVEXDialogResult
        Return Ask("Clauses have been removed by another user",
                   String.Format("The project navigator must be refreshed before you can {0}. Refresh it now?", ActionText(enmAction)),
                   SystemIcons.Information, "Refresh required", {ButtonPair("Refresh", QUAVOVEXDialogResult.Yes), ButtonPair("Cancel", QUAVOVEXDialogResult.No)})
    End Function

    ''' <summary>
    ''' Names no action, so the sub-message is fixed. Refresh returns Yes; Cancel and closing return
    ''' No.
    ''' </summary>
    Public Shared Function ShowClauseHasBeenScheduled() As QUAVOVEXDialogResult
        Return Ask("This clause has been scheduled by another user",
                   "The project navigator must be refreshed to show the change. Refresh it now?",
                   SystemIcons.Information, "Refresh required", {ButtonPair("Refresh", QUAVOVEXDialogResult.Yes), ButtonPair("Cancel", QUAVOVEXDialogResult.No)})
    End Function

    ''' <summary>
    ''' A single OK button, so the choice is always OK and this Sub discards it.
    ''' </summary>
    Public Shared Sub ShowUpdatePermissionError()
        Ask("You don't have permission to update specifications",
            "Ask your administrator for permission to accept or reject changes.",
            SystemIcons.Warning, "Permission required", {ButtonPair("OK", QUAVOVEXDialogResult.OK)})
    End Sub

    ''' <summary>
    ''' The user name is shown in quotes. The box always returns OK, which is ignored.
    ''' </summary>
    Public Shared Sub DuplicatedUserWarning(ByVal strUser As String)
        Ask(String.Format("'{0}' already has this job open", strUser),
            "The same user can't open a job twice at the same time. Close the job on the other computer and try again.",
            SystemIcons.Warning, "Job already open", {ButtonPair("OK", QUAVOVEXDialogResult.OK)})
    End Sub

    ''' <summary>
    ''' Replace returns Yes. Keep returns No, and so does closing the box.
    ''' </summary>
    Public Shared Function ShowSectionAlreadyExists(ByVal strTitle As String) As QUAVOVEXDialogResult
        Return Ask(String.Format("'{0}' is already in this job", strTitle),
                   "Do you want to replace the section that is in the job?",
                   SystemIcons.Question, "Section already exists", {ButtonPair("Replace", QUAVOVEXDialogResult.Yes), ButtonPair("Keep", QUAVOVEXDialogResult.No)})
    End Function

    ''' <summary>
    ''' The date and user strings are inserted as given. Refresh returns Yes; Close and closing
    ''' return No.
    ''' </summary>
    Public Shared Function ShowSectionAlreadyAdded(ByVal strSectionName As String, ByVal strAddedDate As String, ByVal strUser As String) As QUAVOVEXDialogResult
        Return Ask(String.Format("'{0}' was added by {1} on {2}", strSectionName, strUser, strAddedDate),
                   "Refresh the project navigator to see it?",
                   SystemIcons.Information, "Section already added", {ButtonPair("Refresh", QUAVOVEXDialogResult.Yes), ButtonPair("Close", QUAVOVEXDialogResult.No)})
    End Function

    ''' <summary>
    ''' Shows the full path in quotes with an error icon. There is only an OK button, so nothing is
    ''' returned.
    ''' </summary>
    Public Shared Sub ShowPDFUsedByAnotherProcess(ByVal strFilePath As String)
        Ask("Can't publish to PDF because this file is already in use",
            String.Format("Close '{0}' in the program that has it open, or choose another file name, and try again.", strFilePath),
            SystemIcons.Error, "Publish to PDF", {ButtonPair("OK", QUAVOVEXDialogResult.OK)})
    End Sub

    ''' <summary>
    ''' Same layout as the PDF message, with the spreadsheet path and the "Export" caption.
    ''' </summary>
    Public Shared Sub ShowSpreadsheetUsedByAnotherProcess(ByVal strFilePath As String)
        Ask("Can't export because this spreadsheet is already in use",
            String.Format("Close '{0}' in the program that has it open, or choose another file name, and try again.", strFilePath),
            SystemIcons.Error, "Export", {ButtonPair("OK", QUAVOVEXDialogResult.OK)})
    End Sub

    ''' <summary>
    ''' The only standard message that passes an owner window. Its buttons come from ButtonsFor:
    ''' Export returns Yes, while Cancel and closing return Cancel.
    ''' </summary>
    Public Shared Function ShowExportOmmissions(ByVal objOwner As IWin32Window) As QUAVOVEXDialogResult
        Return Ask("Some content is not exported to Microsoft Word",
                   "Schedules and some formatting are left out of the exported document. Export anyway?",
                   SystemIcons.Information, "Export to Microsoft Word", ButtonsFor(QUAVOVEXMessageBoxButtons.ExportOmission), objOwner)
    End Function

    ''' <summary>
    ''' The notation comes before the title, e.g. "F10 Doors has been added". "In the list" returns
    ''' YesToAll, "In the tree" returns No, and Close or closing returns Close.
    ''' </summary>
    Public Shared Function ShowSuccessMessage(ByVal strTitle As String, ByVal strNotation As String) As QUAVOVEXDialogResult
        Return Ask(String.Format("{0} {1} has been added", strNotation, strTitle),
                   "Where do you want to see it?",
                   SystemIcons.Information, "Added", {ButtonPair("In the list", QUAVOVEXDialogResult.YesToAll), ButtonPair("In the tree", QUAVOVEXDialogResult.No), ButtonPair("Close", QUAVOVEXDialogResult.Close)})
    End Function

    ''' <summary>
    ''' Any editor type other than Spaces reads "document". With 2 and unsaved changes, the
    ''' sub-message is "2 item(s) refer to it. Your unsaved changes to it are lost." Delete returns
    ''' Delete; Cancel and closing return Cancel.
    ''' </summary>
    Public Shared Function ShowSpacesOrDocumentsDeleteWarning(ByVal enmEditorType As ProjectDetailEditorTypes, ByVal strName As String, ByVal intCount As Integer, ByVal bUnsavedChanges As Boolean) As QUAVOVEXDialogResult
        Dim strKind As String = If(enmEditorType = ProjectDetailEditorTypes.Spaces, "space", "document")
        Return Ask(String.Format("Delete the {0} '{1}'?", strKind, strName),
                   String.Format("{0} item(s) refer to it.{1}", intCount, If(bUnsavedChanges, " Your unsaved changes to it are lost.", "")),
                   SystemIcons.Warning, "Delete", {ButtonPair("Delete", QUAVOVEXDialogResult.Delete), ButtonPair("Cancel", QUAVOVEXDialogResult.Cancel)})
    End Function

#End Region

End Class
