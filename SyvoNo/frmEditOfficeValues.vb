' Edits the office values of one keyword in a modal dialog and hands all the changes back through
' a caller-supplied delegate when OK is pressed. The constructor wraps each service value in a
' clsValueWrapper and keeps them in m_lstCurrentValues, whose order is the priority order. Add,
' rename, move, make-default and delete only change that list and the wrappers' statuses (deleted
' wrappers stay in it), then RefreshValues rebuilds the list view from it. On closing, whatever
' the result, the form asks the office values web service to release the in-use mark for the
' keyword.
Imports ElteNex.Util
Imports ElteNex
Imports QuataLix
Imports DorvaBex
Imports System.Xml.Linq
Imports System.Web

Public Class frmEditOfficeValues
#Region " Types "

    ''' <summary>
    ''' Receives the keyword, the whole wrapper list including Deleted entries, and whether order
    ''' changed; returning False keeps the dialog open with an error message.
    ''' </summary>
    Public Delegate Function UpdateValues(ByVal objKeyword As Keyword, ByVal lstUpdatedValues As List(Of clsValueWrapper), ByVal bUpdatePriorities As Boolean) As Boolean

#End Region

#Region " Member Variables "

    Private m_objKeyword As Keyword
    ''' <summary>
    ''' Every wrapper ever loaded or added stays here; deletion only sets its status. The list order
    ''' is the display order, and the move operations rely on it.
    ''' </summary>
    Private m_lstCurrentValues As New List(Of clsValueWrapper)
    ''' <summary>
    ''' Sticky flag: RefreshValues ORs into it, so once any reorder, add, rename or delete happens
    ''' it stays True until the form closes.
    ''' </summary>
    Private m_bUpdatePriorities As Boolean = False
    ''' <summary>
    ''' Wrapper under the last left click, used to turn a second click on the same item into a
    ''' rename.
    ''' </summary>
    Private m_objCurrentSelection As clsValueWrapper
    Private m_objUpdateDelegate As UpdateValues
    ''' <summary>
    ''' Token passed to the web service calls that check and release the in-use mark.
    ''' </summary>
    Private m_strToken As String

#End Region

#Region " Constructors "

    Public Sub New(ByVal strToken As String, ByVal objKeyword As Keyword, ByVal lstCurrentValues As List(Of QUAVOVEXOnlineService.clsOfficeValue), ByVal objUpdateDelegate As UpdateValues)
        m_strToken = strToken
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitializeCustom(objKeyword, lstCurrentValues, objUpdateDelegate)
    End Sub

#End Region

#Region " Initialization Procedures "

    Private Sub InitializeCustom(ByVal objKeyword As Keyword, ByVal lstCurrentValues As List(Of QUAVOVEXOnlineService.clsOfficeValue), ByVal objUpdateDelegate As UpdateValues)
        m_objKeyword = objKeyword
        m_objUpdateDelegate = objUpdateDelegate

        ' Each service value gets its own wrapper; the list view items later refer to these
        ' wrappers through their Tag.
        m_lstCurrentValues = (From v In lstCurrentValues Select New clsValueWrapper(v)).ToList

        ' The first load passes False so merely opening the dialog does not ask the caller to
        ' update priorities.
        RefreshValues(Nothing, False)

    End Sub

    Private Sub RefreshValues(ByVal objSelectedWrapper As clsValueWrapper, Optional ByVal bUpdatePriorites As Boolean = True)
        Dim bFirstApplied As Boolean = False

        ' OR rather than assign, so a later call with False (such as make-default) cannot clear an
        ' earlier True.
        m_bUpdatePriorities = m_bUpdatePriorities Or bUpdatePriorites

        Cursor.Current = Cursors.WaitCursor
        lvValues.Cursor = Cursors.WaitCursor
        lvValues.BeginUpdate()

        lvValues.Items.Clear()

        For Each objWrapper As clsValueWrapper In m_lstCurrentValues
            ' Deleted wrappers are skipped, so list view indexes can differ from indexes in
            ' m_lstCurrentValues.
            If objWrapper.ValueStatus <> clsValueWrapper.Status.Deleted Then
                Dim objItem As New ListViewItem

                Try
                    ' Add and rename store the text HTML-encoded inside a Txt element, so it is
                    ' decoded again for display. For example, "A & B" is stored as "<Txt>A &amp;
                    ' B</Txt>".
                    Dim objXDoc As XElement = XElement.Parse(objWrapper.ValueObject._ValueXML)
                    objItem.Text = HttpUtility.HtmlDecode(objXDoc.Value)
                Catch ex As Exception
                    QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                    ' A value whose XML does not parse is logged and left out of the view, but
                    ' stays in the list and is still passed to the delegate.
                    Continue For
                End Try

                If Not bFirstApplied Then
                    ' Each shown value whose office default flag is set is drawn in italics with a
                    ' " - Office default" suffix; a missing flag counts as False.
                    If objWrapper.ValueObject._OfficeDefault.GetValueOrDefault Then
                        objItem.Font = New System.Drawing.Font(lvValues.Font, FontStyle.Italic)
                        objItem.Text &= " - Office default"
                    End If
                End If

                ' Selection is matched by ID because the items are rebuilt from scratch on every
                ' refresh.
                If objSelectedWrapper IsNot Nothing AndAlso objWrapper.ID = objSelectedWrapper.ID Then
                    objItem.Selected = True
                End If

                objItem.Tag = objWrapper

                lvValues.Items.Add(objItem)
            End If
        Next

        lvValues.EndUpdate()
        lvValues.Cursor = Cursors.Default
        Cursor.Current = Cursors.Default


    End Sub

#End Region

#Region " Button Procedures "

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' Tags are stripped before the empty check, so text made only of markup adds nothing; the
        ' rest is HTML-encoded inside a Txt element.
        txtNewValue.Text = HtmlUtils.ClearHTMLTags(txtNewValue.Text)

        If Not String.IsNullOrEmpty(txtNewValue.Text) Then
            Dim objWrapper As New clsValueWrapper(clsValueWrapper.Status.Added, New QUAVOVEXOnlineService.clsOfficeValue With {._ClassificationID = m_objKeyword.QUAVOVEXKeywordID, ._OfficeDefault = False, ._ValueXML = "<Txt>" & HttpUtility.HtmlEncode(txtNewValue.Text) & "</Txt>"})
            m_lstCurrentValues.Add(objWrapper)
            RefreshValues(objWrapper, True)
            txtNewValue.Text = ""
            txtNewValue.Focus()
            lblNoValues.Hide()
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' A True result closes the dialog with OK; on False the result is reset to None so the
        ' form stays open and the edits are kept for another try.
        If m_objUpdateDelegate.Invoke(m_objKeyword, m_lstCurrentValues, m_bUpdatePriorities) Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            MessageBox.Show("There was an error updating the office values.", "Error updating office values", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub RemoveOfficeValueLock()
        Dim objClient As New QUAVOVEXOnlineService.OfficeValuesClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeValues)

        Dim oGuid As Guid
        ' The lock key is chosen in order: OfficeMasterID if set, else SourceKeywordID, else
        ' KeywordID.
        If m_objKeyword.OfficeMasterID.HasValue Then
            oGuid = CType(m_objKeyword.OfficeMasterID, Guid)
        ElseIf m_objKeyword.SourceKeywordID.HasValue Then
            oGuid = CType(m_objKeyword.SourceKeywordID, Guid)
        Else
            oGuid = m_objKeyword.KeywordID
        End If

        Try
            ' The in-use mark is removed only if the service still reports it.
            If objClient.IsOfficeValueInUse2(m_strToken, oGuid) Then _
                objClient.RemoveOfficeValueInUse2(m_strToken, oGuid)
        Finally
            ' A faulted WCF client cannot be closed cleanly, so it is aborted instead; otherwise
            ' it is closed normally.
            If objClient.State = System.ServiceModel.CommunicationState.Faulted Then
                objClient.Abort()
            Else
                objClient.Close()
            End If
        End Try

    End Sub

#End Region

#Region " Context Menu Procedures "

    Private Sub ctxMenu_PopupOpen(ByVal sender As Object, ByVal e As DevComponents.DotNetBar.PopupOpenEventArgs) Handles ctxMenu.PopupOpen
        ' Rename, move and make-default need exactly one selected item; delete works on any
        ' non-empty selection.
        biRename.Visible = lvValues.SelectedItems.Count = 1
        biUp.Visible = lvValues.SelectedItems.Count = 1
        biDown.Visible = lvValues.SelectedItems.Count = 1
        biMakeDefault.Visible = lvValues.SelectedItems.Count = 1
        biDelete.Visible = lvValues.SelectedItems.Count > 0
    End Sub

    Private Sub biRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biRename.Click
        DoRename()
    End Sub

    Private Sub biUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biUp.Click
        DoMoveUp()
    End Sub

    Private Sub biDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDown.Click
        DoMoveDown()
    End Sub

    Private Sub biMakeDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biMakeDefault.Click
        DoMakeDefault()
    End Sub

    Private Sub biDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDelete.Click
        DoDelete()
    End Sub

    Private Sub biDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles biDeleteAll.Click
        DoDeleteAll()
    End Sub

#End Region

#Region " Formatting Ribbon Bar Procedures "

    Private Sub btnLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLink.Click
        DoMakeLink()
    End Sub

    Private Sub btnMakeDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMakeDefault.Click
        DoMakeDefault()
        txtNewValue.Focus()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        DoDelete()
        ' The placeholder label comes back once the last visible value is gone.
        If lvValues.Items.Count = 0 Then lblNoValues.Show()
        txtNewValue.Focus()
    End Sub

    Private Sub btnUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUp.Click
        DoMoveUp()
        lblEnterValue.Show()
    End Sub

    Private Sub btnDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDown.Click
        DoMoveDown()
        lblEnterValue.Show()
    End Sub

    Private Sub btnDeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteAll.Click
        DoDeleteAll()
        If lvValues.Items.Count = 0 Then
            lblNoValues.Show()
            txtNewValue.Focus()
        End If
    End Sub

#Region " Implementation "

    Private Sub DoMakeLink()
        MsgBox("TODO")
    End Sub
    Private Sub DoMoveUp()
        If lvValues.SelectedItems.Count > 0 Then
            ' Index in the list view, which excludes deleted and unparsable values; index 0 means
            ' it is already at the top.
            Dim iIndex As Integer = lvValues.Items.IndexOf(lvValues.SelectedItems(0))
            If iIndex <> 0 Then
                Dim objWrapper As clsValueWrapper = GetSelectedOfficeValue()
                Dim objAbove As clsValueWrapper = TryCast(lvValues.Items(iIndex - 1).Tag, clsValueWrapper)
                m_lstCurrentValues.Remove(objWrapper)
                ' Removing first and then inserting at the index of the item shown above it puts
                ' the value just before it. For example, [A,B,C] with C selected: remove gives
                ' [A,B], IndexOf(B)=1, insert gives [A,C,B].
                m_lstCurrentValues.Insert(m_lstCurrentValues.IndexOf(objAbove), objWrapper)
                RefreshValues(objWrapper)
            End If
        End If
    End Sub

    Private Sub DoMoveDown()
        If lvValues.SelectedItems.Count > 0 Then
            Dim iLastPos As Integer = lvValues.Items.Count - 1
            Dim iIndex As Integer = lvValues.Items.IndexOf(lvValues.SelectedItems(0))
            If iIndex <> iLastPos Then
                Dim objWrapper As clsValueWrapper = GetSelectedOfficeValue()
                Dim objBelow As clsValueWrapper = TryCast(lvValues.Items(iIndex + 1).Tag, clsValueWrapper)
                m_lstCurrentValues.Remove(objWrapper)
                ' Inserting just after the item shown below swaps them. For example, [A,B,C] with
                ' A selected: remove gives [B,C], IndexOf(B)+1=1, insert gives [B,A,C].
                m_lstCurrentValues.Insert(m_lstCurrentValues.IndexOf(objBelow) + 1, objWrapper)
                RefreshValues(objWrapper)
            End If
        End If
    End Sub

    Private Sub DoRename()
        If lvValues.SelectedItems.Count = 1 Then
            Dim objItem As ListViewItem = lvValues.SelectedItems(0)
            ' The edit box is laid over the selected item, shifted 7 pixels right and 3 down from
            ' its bounds relative to the list.
            txtEdit.Location = New System.Drawing.Point(lvValues.Left + objItem.Bounds.Left + 7, lvValues.Top + objItem.Bounds.Top + 3)
            txtEdit.Height = objItem.Bounds.Height
            txtEdit.Width = objItem.Bounds.Width
            Dim objWrapper As clsValueWrapper = GetSelectedOfficeValue()

            Try
                Dim objXDoc As XElement = XElement.Parse(objWrapper.ValueObject._ValueXML)
                txtEdit.Text = objXDoc.Value
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
                ' If the stored XML does not parse, the rename is abandoned and the edit box stays
                ' hidden.
                Exit Sub
            End Try

            txtEdit.Visible = True
            txtEdit.SelectAll()
            txtEdit.Focus()
        End If
    End Sub

    Private Sub txtEdit_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                UpdateValueText()
            Case Keys.Escape
                ' Clearing the text first means the LostFocus that follows when focus moves to the
                ' list finds an empty box and does not save.
                txtEdit.Text = ""
                txtEdit.Visible = False
                lvValues.Focus()
        End Select
    End Sub

    Private Sub txtEdit_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEdit.LostFocus
        ' Leaving the edit box commits the rename, the same as pressing Enter.
        UpdateValueText()
    End Sub

    Private Sub UpdateValueText()
        ' Empty text leaves the value unchanged; either way the edit box is closed.
        If Not String.IsNullOrEmpty(txtEdit.Text) Then

            Dim objWrapper As clsValueWrapper = GetSelectedOfficeValue()
            objWrapper.ValueObject._ValueXML = "<Txt>" & HttpUtility.HtmlEncode(txtEdit.Text) & "</Txt>"

            ' A value added in this session stays Added so it is still inserted rather than
            ' updated.
            If objWrapper.ValueStatus <> clsValueWrapper.Status.Added Then
                objWrapper.ValueStatus = clsValueWrapper.Status.Edited
            End If

            RefreshValues(objWrapper)
        End If

        txtEdit.Visible = False
        lvValues.Focus()
    End Sub

    Private Sub DoMakeDefault()
        Dim objWrapper As clsValueWrapper = GetSelectedOfficeValue()
        If Not objWrapper Is Nothing Then

            ' Captures whether the selected value was already the default, so clicking again acts
            ' as a toggle.
            Dim bCurrent As Boolean = objWrapper.ValueObject._OfficeDefault.GetValueOrDefault

            ' Clears the flag on every wrapper, so at most one value is default afterwards.
            ' Existing values that lose the flag are marked Edited so the change is saved; Added
            ' and Deleted ones keep their status.
            For Each objCurrent As clsValueWrapper In m_lstCurrentValues
                If objCurrent.ValueObject._OfficeDefault.GetValueOrDefault And (objCurrent.ValueStatus <> clsValueWrapper.Status.Deleted And objCurrent.ValueStatus <> clsValueWrapper.Status.Added) Then
                    objCurrent.ValueStatus = clsValueWrapper.Status.Edited
                End If
                objCurrent.ValueObject._OfficeDefault = False

            Next

            ' For example, with B default and A selected, B is cleared and marked Edited and A
            ' becomes default; with B selected instead, no value is left as default.
            If bCurrent = False Then
                If objWrapper.ValueStatus <> clsValueWrapper.Status.Added Then
                    objWrapper.ValueStatus = clsValueWrapper.Status.Edited
                End If

                objWrapper.ValueObject._OfficeDefault = True

            End If

            ' False because changing the default does not change the order.
            RefreshValues(objWrapper, False)
        End If
    End Sub

    Private Sub DoDelete()
        If lvValues.SelectedItems.Count > 0 Then
            If MessageBox.Show("Are you sure you want to delete the selected Office values?", "Delete Office values?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim lstIDs As List(Of Guid) = GetSelectedOfficeValueIDs()
                If lstIDs.Count > 0 Then
                    RemoveSelected()
                End If
            End If
        End If
    End Sub

    Private Sub DoDeleteAll()
        If lvValues.Items.Count > 0 Then
            If MessageBox.Show("Are you sure you want to delete all Office values for this clause item?", "Delete All Office values?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                For Each objWrapper As clsValueWrapper In m_lstCurrentValues
                    ' Every wrapper, including ones added in this session, is marked Deleted; none
                    ' are removed from the list.
                    objWrapper.ValueStatus = clsValueWrapper.Status.Deleted
                Next
                RefreshValues(Nothing)
            End If
        End If
    End Sub

    Private Function GetSelectedOfficeValue() As clsValueWrapper
        ' Returns Nothing unless exactly one item is selected.
        If lvValues.SelectedItems.Count = 1 Then
            Return TryCast(lvValues.SelectedItems(0).Tag, clsValueWrapper)
        End If
        Return Nothing
    End Function

    Private Function GetSelectedOfficeValueIDs() As List(Of Guid)
        Dim lstIDs As New List(Of Guid)
        ' IDs are gathered before deletion, because RefreshValues rebuilds the items and clears
        ' the selection.
        For Each objItem As ListViewItem In lvValues.SelectedItems
            Dim objWrapper As clsValueWrapper = TryCast(objItem.Tag, clsValueWrapper)
            If objWrapper IsNot Nothing Then lstIDs.Add(objWrapper.ID)
        Next
        Return lstIDs
    End Function

    Private Sub RemoveSelected()
        Dim lstIDs As List(Of Guid) = GetSelectedOfficeValueIDs()

        For Each objWrapper As clsValueWrapper In m_lstCurrentValues
            For Each ID As Guid In lstIDs
                ' Marks each wrapper whose ID matches a selected item; the wrappers stay in the
                ' list so the delegate receives the deletions.
                If objWrapper.ID = ID Then
                    objWrapper.ValueStatus = clsValueWrapper.Status.Deleted
                End If
            Next
        Next
        RefreshValues(Nothing)
    End Sub

#End Region

#End Region


#Region " Value List Procedures "

    Private Sub txtNewValue_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewValue.GotFocus
        lblEnterValue.Hide()
    End Sub

    Private Sub txtNewValue_TextChanged(sender As Object, e As EventArgs) Handles txtNewValue.TextChanged
        ' The tooltip appears when the text reaches the box's MaxLength and is hidden otherwise.
        If txtNewValue.Text.Length = txtNewValue.MaxLength Then
            ToolTip1.Show("Maximum length of office value reached", txtNewValue)
        Else
            ToolTip1.Hide(Me)
        End If
        ' Add is enabled only for text that is not blank or whitespace.
        btnAdd.Enabled = Not String.IsNullOrWhiteSpace(txtNewValue.Text)
    End Sub

    '****************************************************************
    '* Procedure : txtEdit_TextChanged
    '* Purpose   : Handle showing of Tooltip if maximum length of text is reached.
    '* Inputs    : sender
    '*             e - EventArgs.
    '* Outputs   : None.
    '****************************************************************
    Private Sub txtEdit_TextChanged(sender As Object, e As EventArgs) Handles txtEdit.TextChanged
        If txtEdit.Text.Length = txtEdit.MaxLength Then
            ToolTip1.Show("Maximum length of office value reached", txtEdit)
        Else
            ToolTip1.Hide(Me)
        End If
    End Sub

    Private Sub lvValues_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvValues.GotFocus
        ' Focusing the list discards any text typed in the new value box and shows the prompt
        ' label again.
        txtNewValue.Text = ""
        lblEnterValue.Show()
    End Sub
    Private Sub lvValues_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvValues.MouseClick

        ' Track the current item; clicking it again starts a rename.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If lvValues.SelectedItems.Count = 1 Then
                Dim objTagItem As clsValueWrapper = GetSelectedOfficeValue()
                ' A click on the item that was already current starts an inline rename; clicking a
                ' different item only makes it current.
                If m_objCurrentSelection IsNot Nothing AndAlso m_objCurrentSelection.ID = objTagItem.ID Then
                    DoRename()
                End If
                m_objCurrentSelection = objTagItem

            Else
                ' A multiple selection or none resets the tracking, so the next click cannot start
                ' a rename.
                m_objCurrentSelection = Nothing
            End If
        End If
    End Sub

    Private Sub lvValues_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvValues.SelectedIndexChanged
        ' These follow the same selection rules as the context menu.
        btnLink.Enabled = lvValues.SelectedItems.Count = 1
        btnMakeDefault.Enabled = lvValues.SelectedItems.Count = 1
        btnUp.Enabled = lvValues.SelectedItems.Count = 1
        btnDown.Enabled = lvValues.SelectedItems.Count = 1
        btnDelete.Enabled = lvValues.SelectedItems.Count > 0
    End Sub

    'Handle resizing of the list to resize its column appropriately.
    Private Sub lvValues_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvValues.Resize
        lvValues.Columns(0).Width = lvValues.Width - 10

        If txtEdit.Visible Then
            ' Keeps an open edit box as wide as the resized column.
            txtEdit.Width = lvValues.Columns(0).Width
        End If

    End Sub

#End Region

    Private Sub frmEditOfficeValues_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close, whether OK succeeded or the dialog was cancelled.
        RemoveOfficeValueLock()
    End Sub

    Private Sub frmEditOfficeValues_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The list is filled in the constructor, so its count is known here.
        If lvValues.Items.Count = 0 Then lblNoValues.Show()
    End Sub

    Private Sub btnMakeDefault_MouseEnter(sender As Object, e As EventArgs) Handles btnMakeDefault.MouseEnter
        ' Hover texts are set each time the mouse enters the button.
        ToolTip1.SetToolTip(btnMakeDefault, "Mark as office default")
    End Sub

    Private Sub btnDelete_MouseEnter(sender As Object, e As EventArgs) Handles btnDelete.MouseEnter
        ToolTip1.SetToolTip(btnDelete, "Delete")
    End Sub

    Private Sub btnUp_MouseEnter(sender As Object, e As EventArgs) Handles btnUp.MouseEnter
        ToolTip1.SetToolTip(btnUp, "Move up")
    End Sub

    Private Sub btnDown_MouseEnter(sender As Object, e As EventArgs) Handles btnDown.MouseEnter
        ToolTip1.SetToolTip(btnDown, "Move down")
    End Sub
End Class
