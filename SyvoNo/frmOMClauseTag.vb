''' <summary>
''' Shows a dialog for choosing the tags of an office master clause. The user can pick tags from a
''' list loaded from the office masters web service, or type them into a delimited text box. The
''' list's check boxes and the text box are kept in step through a pair of suppression flags, so
''' that neither one's handler triggers the other's. On OK, the proposed tags are checked for bad
''' characters and length, and for a tag set that matches another office master with the same
''' classification and clause number. In edit mode the tags are then sent to the service, and the
''' result is exposed through Tags.
''' </summary>
Public Class frmOMClauseTag
    ''' <summary>
    ''' Edit mode moves the main panel up by this many pixels and makes it this much taller, filling
    ''' the space left by the smaller edit panel.
    ''' </summary>
    Private Const MAIN_PANEL_GROW_SIZE As Integer = 50
    Private m_objLicenceInfo As NorleZo.LicenceInfo
    Private m_bCreatingOM As Boolean
    Private m_objOfficeMasterGuid As Guid?
    Private m_strClassification As String
    Private m_strClauseNumber As String
    Private m_strClauseTitle As String
    ''' <summary>
    ''' Holds the caller's list (the same object, not a copy) until a successful OK replaces it with
    ''' the proposed tags.
    ''' </summary>
    Private m_existingTags As List(Of String)
    ''' <summary>
    ''' Column index that the list is sorted by; it is reapplied when the async load finishes.
    ''' </summary>
    Private m_sortColumn As Integer
    ''' <summary>
    ''' Set while the text box is pushing its tags into the check boxes, so the ItemChecked handler
    ''' does not rewrite the text in return.
    ''' </summary>
    Private m_suppressItemCheckedEvent As Boolean
    ''' <summary>
    ''' Set while a check-box change rewrites the text box, so TextChanged does not re-parse the
    ''' text and re-check the items.
    ''' </summary>
    Private m_suppressTextChangedEvent As Boolean

    Public ReadOnly Property Tags() As List(Of String)
        Get
            ' Until OK succeeds this is the list given to the constructor, or a new empty list if
            ' none was given.
            Return m_existingTags
        End Get
    End Property

    Public Sub New(ByVal objLicenceInfo As NorleZo.LicenceInfo, ByVal bIsforOMCreation As Boolean, ByVal strClassification As String, ByVal strClauseNumber As String, ByVal strClauseTitle As String, Optional ByVal lstTags As List(Of String) = Nothing, Optional ByVal objOMGuid As Guid = Nothing)
        InitializeComponent()

        m_objLicenceInfo = objLicenceInfo
        m_bCreatingOM = bIsforOMCreation
        m_strClassification = strClassification
        m_strClauseNumber = strClauseNumber
        m_strClauseTitle = strClauseTitle
        lblClause.Text = m_strClauseTitle
        m_sortColumn = 0

        If lstTags IsNot Nothing Then
            m_existingTags = lstTags
        Else
            m_existingTags = New List(Of String)
        End If

        m_objOfficeMasterGuid = objOMGuid

        If m_bCreatingOM Then
            pnlEdit.Visible = False
            pnlCreate.Visible = True
        Else
            pnlEdit.Visible = True
            pnlCreate.Visible = False
            'Shift the MainPanel upwards as the edit section is smaller than the create section
            pnlMain.Top -= MAIN_PANEL_GROW_SIZE
            'Increase the size of the main panel to keep it the same size as the create OM panel
            pnlMain.Height += MAIN_PANEL_GROW_SIZE
        End If

        Me.MinimumSize = New Size(550, 450)

        ' Starts the asynchronous tag load; the list stays empty until GetAllTagInfosAsyncComplete
        ' runs.
        RefreshListView()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ValidateAndAddTags()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

#Region "Listview Event Handlers"
    Private Sub lvValues_MouseClick(sender As Object, e As MouseEventArgs) Handles lvValues.MouseClick
        'Get current mouse item
        Dim item As ListViewHitTestInfo = lvValues.HitTest(e.Location)
        If item.Item IsNot Nothing Then
            ' A click on the check box itself is already toggled by the ListView, so only clicks
            ' elsewhere on the row toggle here; toggling in both places would undo the click.
            If item.Location <> ListViewHitTestLocations.StateImage Then
                item.Item.Checked = Not item.Item.Checked
            End If
        End If
    End Sub

    Private Sub lvValues_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvValues.ItemChecked
        If Not m_suppressItemCheckedEvent Then
            Try
                ' Without this flag, rewriting tbTag would raise TextChanged, which would re-check
                ' every item while this check event is still being handled.
                m_suppressTextChangedEvent = True

                If e.Item.Checked Then
                    AddTagToTextInput(e.Item.Text)
                Else
                    RemoveTagFromTextInput(e.Item.Text)
                End If
                ' Puts the caret after the trailing delimiter so the user can type the next tag
                ' straight away.
                SetTextToEndOfInput()
            Catch ex As Exception
                'Just continue
            Finally
                m_suppressTextChangedEvent = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Implement column header clicking for sorting; it's
    ''' passive and nicely does what you expect it to do.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lvValues_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvValues.ColumnClick

        ' A new column starts ascending, and a second click on the same column reverses the order.
        ' For example, with column 0 sorted, clicking column 2 sorts it ascending, and clicking it
        ' again sorts it descending.
        If e.Column <> m_sortColumn Then
            ' Set the sort column to the new one.
            m_sortColumn = e.Column

            ' Set the sort order to ascending by default.
            lvValues.Sorting = Windows.Forms.SortOrder.Ascending
        Else
            ' Determine is in ascending or descending order
            ' Reverse the current sort direction for this column.
            If (lvValues.Sorting = Windows.Forms.SortOrder.Ascending) Then
                lvValues.Sorting = Windows.Forms.SortOrder.Descending
            Else
                lvValues.Sorting = Windows.Forms.SortOrder.Ascending
            End If
        End If

        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object. Setting this property immediately sorts the
        ' ListView using the ListViewItemComparer object.
        lvValues.ListViewItemSorter = New ElteNex.ListViewColumnSorter With {.SortColumn = e.Column, .Order = lvValues.Sorting}
        ' The sorter carries the column and order so that the refresh handler can rebuild the same
        ' sort from m_sortColumn and lvValues.Sorting.
        lvValues.Sort()
    End Sub
#End Region

#Region "TextChanged Event Handlers"
    Private Sub tbTag_TextChanged(sender As Object, e As EventArgs) Handles tbTag.TextChanged
        If Not m_suppressTextChangedEvent Then
            Try
                ' Stops the Checked changes below from calling back into AddTagToTextInput or
                ' RemoveTagFromTextInput and rewriting the text the user is typing.
                m_suppressItemCheckedEvent = True

                'Parse input
                Dim inputTags As List(Of String) = TaggingUtilities.ParseDelimitedTagInput(tbTag.Text)

                'Check the tags from the text input
                For Each objListItem As ListViewItem In lvValues.Items
                    ' Each item is checked when its text appears in the typed tags, ignoring case,
                    ' and unchecked otherwise, so deleting a tag from the text clears its box.
                    objListItem.Checked = inputTags.Contains(objListItem.Text, StringComparer.CurrentCultureIgnoreCase)
                Next
            Catch ex As Exception
                'Just continue
            Finally
                m_suppressItemCheckedEvent = False
            End Try
        End If
    End Sub
#End Region

    Private Sub SetTextToEndOfInput()
        tbTag.Select(tbTag.Text.Length, 0)
        tbTag.Focus()
    End Sub

    Private Sub ValidateAndAddTags()
        Dim service As ElteNex.QUAVOVEXOnlineService.OfficeMastersClient = Nothing
        Try
            service = New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim token As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

            Dim duplicateOffieMasters As New List(Of ElteNex.QUAVOVEXOnlineService.OfficeMasterInfoLite)
            ' Fetches the other office masters that share this classification and clause number;
            ' their tag sets are compared with the proposed ones below.
            duplicateOffieMasters = service.GetDuplicateOMLites(m_strClassification, m_strClauseNumber, token).ToList

            Dim existingTags As List(Of String) = (From item As ListViewItem In lvValues.Items Select item.Text).ToList

            ' Each parsed tag maps to whether it passed the character check; a False entry makes
            ' the whole input rejected.
            Dim newTagDict As Dictionary(Of String, Boolean) = TaggingUtilities.TryParseDelimitedTagInput(tbTag.Text, existingTags)
            Dim invalidCharacters As List(Of String) = (From pt In newTagDict Where pt.Value = False Select pt.Key).ToList
            If invalidCharacters.Count > 0 Then
                TaggingUtilities.ShowInvalidTagCharactersMessage(Me, invalidCharacters, OfficeMasterTaggingMessageType.AddInvalidCharacters)
                Exit Sub
            End If

            ' Length is checked only after every tag has passed the character check, so the user
            ' sees one kind of message at a time.
            Dim invalidLengthTags As List(Of String) = (From pt In newTagDict Where pt.Key.Length > TaggingUtilities.MaxTagLength Select pt.Key).ToList
            If invalidLengthTags.Count > 0 Then
                TaggingUtilities.ShowInvalidTagLengthMessage(Me, invalidLengthTags, OfficeMasterTaggingMessageType.AddInvalidTagLength)
                Exit Sub
            End If

            Dim proposedNewTags As IEnumerable(Of String) = From ptd As KeyValuePair(Of String, Boolean) In newTagDict Select ptd.Key

            For Each foundOM In duplicateOffieMasters
                ' Skips the office master being edited, so its own current tags are not reported
                ' as a duplicate of itself.
                If Not m_objOfficeMasterGuid Is Nothing AndAlso foundOM._OfficeMaster_ID = m_objOfficeMasterGuid Then
                    Continue For
                End If

                If foundOM._Tags IsNot Nothing Then
                    Dim foundOMTagStrings = (From t In foundOM._Tags Select t._Tag.ToLower).OrderBy(Function(t) t)
                    ' Both sides are lower-cased and sorted, so the sets match regardless of order
                    ' or case. For example, {"B","a"} matches {"a","b"}.
                    Dim proposedNewTagStrings = (From t In proposedNewTags Select t.ToLower).OrderBy(Function(t) t)

                    If foundOMTagStrings.SequenceEqual(proposedNewTagStrings) Then
                        ' Except uses the default case-sensitive comparison here, unlike the
                        ' lower-cased match above. duplicateTags are the proposed tags not already
                        ' on this clause, and removedTags are the tags the user unchecked.
                        Dim duplicateTags As List(Of String) = proposedNewTags.Except(m_existingTags).ToList
                        Dim removedTags As List(Of String) = m_existingTags.Except(proposedNewTags).ToList

                        Dim form As frmOfficeMasterTaggingMessage
                        ' Example: the clause had {a}, the user proposes {a,b}, and another office
                        ' master has {a,b}. Then duplicateTags is {b}, removedTags is empty, and
                        ' the "cannot add" message lists b.
                        If removedTags.Count = 0 AndAlso duplicateTags.Count > 0 Then
                            'An office master with these tags has already been added
                            form = New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.CannotAddToOfficeMasterDuplicate, duplicateTags)
                        ElseIf duplicateTags.Count = 0 AndAlso removedTags.Count > 0 Then
                            'The office master with these tags has already had some of these tags removed
                            form = New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.CannotRemoveFromOfficeMasterDuplicate, removedTags)
                        ElseIf duplicateTags.Count = 0 AndAlso foundOMTagStrings.Count = 0 Then
                            'The office master with no tags has already been added
                            form = New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.CannotAddToOfficeMasterWithoutTags, Nothing)
                        Else
                            'An office master with these tags has already been added
                            form = New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.CannotChangeTagsOfficeMasterDuplicate, proposedNewTagStrings.ToList)
                        End If

                        form.ShowDialog(Me)
                        form.Dispose()
                        ' Leaves the dialog open with no DialogResult, so the user can change the
                        ' tags. The Finally block still closes the client.
                        Exit Sub
                    End If
                End If
            Next

            If Not m_bCreatingOM Then
                'We are editing an office master - add the new tags
                If Not m_objOfficeMasterGuid Is Nothing Then
                    ' Only edit mode writes to the server here. In create mode the caller reads
                    ' the tags from Tags after OK.
                    service.AddTagsToOM(m_objOfficeMasterGuid.Value, proposedNewTags.ToArray(), token, True)
                End If
            End If

            m_existingTags = proposedNewTags.ToList()

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            ' Setting DialogResult ends the modal dialog, so the caller receives Abort when the
            ' service call or validation throws.
            Me.DialogResult = Windows.Forms.DialogResult.Abort
        Finally
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False
            ' Runs on every exit, including the early Exit Sub paths, so the client is always
            ' closed or aborted.
            CloseService(service)
        End Try
    End Sub

    ''' <summary>
    ''' Refresh our view of the list of tags on the server,
    ''' using an async web service call.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshListView()
        ' Empty the list
        lvValues.BeginUpdate()
        lvValues.Items.Clear()
        ' Clears the list before the async call so stale items are never shown while the load is
        ' running.
        lvValues.EndUpdate()

        ' Async call - tie up event to result, and show progress control.
        CircularProgress1.Visible = True
        CircularProgress1.IsRunning = True

        ' This client is not closed here. Ownership passes to GetAllTagInfosAsyncComplete, which
        ' closes it through the sender.
        Dim service As New ElteNex.QUAVOVEXOnlineService.OfficeMastersClient(ElteNex.Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
        Dim token As String = NorleZo.LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

        AddHandler service.GetAllTagInfosCompleted, AddressOf GetAllTagInfosAsyncComplete
        service.GetAllTagInfosAsync(token)
    End Sub

    Private Sub CloseService(ByVal client As ElteNex.QUAVOVEXOnlineService.OfficeMastersClient)
        If client Is Nothing Then Return
        Try
            ' A faulted WCF channel throws on Close, so it is aborted instead. If Close itself
            ' fails, Abort in the Catch still releases the channel.
            If client.State = System.ServiceModel.CommunicationState.Faulted Then
                client.Abort()
            Else
                client.Close()
            End If
        Catch ex As Exception
            client.Abort()
        End Try
    End Sub

#Region "GetAllTagInfoAsync Completed Handler"
    ''' <summary>
    ''' Called by Async web service.  Populates the listview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GetAllTagInfosAsyncComplete(sender As Object, e As ElteNex.QUAVOVEXOnlineService.GetAllTagInfosCompletedEventArgs)
        Try
            Dim client As ElteNex.QUAVOVEXOnlineService.OfficeMastersClient = TryCast(sender, ElteNex.QUAVOVEXOnlineService.OfficeMastersClient)
            If client IsNot Nothing Then
                ' Unhooks the handler so the finished client no longer holds a reference to this
                ' form.
                RemoveHandler client.GetAllTagInfosCompleted, AddressOf GetAllTagInfosAsyncComplete
            End If

            ' Check for errors
            If e.Error IsNot Nothing Then
                ' Rethrowing sends service errors to the Catch below, which logs them and hides
                ' the progress indicator.
                Throw e.Error
            End If

            If e.Result IsNot Nothing AndAlso e.Result.Length > 0 Then

                lvValues.BeginUpdate()

                'Add items
                For Each tag As ElteNex.QUAVOVEXOnlineService.OfficeMasterTagInfo In e.Result
                    Dim item As New ListViewItem()
                    ' The tag ID is stored as the item key; the tag text is what the text box and
                    ' validation compare against.
                    item.Name = tag._Tag_ID.ToString
                    item.Text = tag._Tag
                    ' A case-sensitive match against the tags passed in, so a tag stored with
                    ' different casing starts unchecked.
                    If m_existingTags.Contains(tag._Tag) Then
                        item.Checked = True
                    End If
                    item.SubItems.Add(tag._CreatedBy)
                    ' The sub-items become columns 1 and 2, which the column sorter can sort on.
                    item.SubItems.Add(CStr(tag._CreatedDate))
                    lvValues.Items.Add(item)
                Next
            End If

            'Sort items
            ' Set the ListViewItemSorter property to a new ListViewItemComparer
            ' object. Setting this property immediately sorts the
            ' ListView using the ListViewItemComparer object.
            lvValues.ListViewItemSorter = New ElteNex.ListViewColumnSorter With {.SortColumn = m_sortColumn, .Order = lvValues.Sorting}
            lvValues.Sort()
            lvValues.EndUpdate()

            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False
        Finally
            Cursor.Current = Cursors.Default
            Application.UseWaitCursor = False

            ' Runs even after a failure, so focus ends in the text box with the caret at the end
            ' whether or not the list loaded.
            SetTextToEndOfInput()
            CloseService(TryCast(sender, ElteNex.QUAVOVEXOnlineService.OfficeMastersClient))
        End Try
    End Sub
#End Region

    Private Sub AddTagToTextInput(ByVal newTag As String)
        ' Rebuilds the whole text from parsed tags instead of appending, so spacing and delimiters
        ' are normalised each time. Each tag is followed by the delimiter and a space.
        Dim inputTags As List(Of String) = TaggingUtilities.ParseDelimitedTagInput(tbTag.Text)
        Dim builder As New System.Text.StringBuilder
        For Each tagString In inputTags
            builder.Append(tagString)
            builder.Append(SyvoNo.TaggingUtilities.Delimiter)
            builder.Append(" ")
        Next

        ' A tag already typed in any casing is not added again. The rebuilt text then ends with a
        ' delimiter and a space, ready for the next entry.
        If Not inputTags.Contains(newTag, StringComparer.CurrentCultureIgnoreCase) Then
            If Not inputTags.Contains(newTag) Then
                builder.Append(newTag)
                builder.Append(SyvoNo.TaggingUtilities.Delimiter)
                builder.Append(" ")
            End If
        End If

        tbTag.Text = builder.ToString
    End Sub

    Private Sub RemoveTagFromTextInput(ByVal tagText As String)
        ' With empty text there is nothing to remove, so the box is left untouched.
        If Not String.IsNullOrEmpty(tbTag.Text) Then
            Dim existingTags As List(Of String) = TaggingUtilities.ParseDelimitedTagInput(tbTag.Text)
            If existingTags.Contains(tagText, StringComparer.CurrentCultureIgnoreCase) Then
                ' Removes every occurrence that matches ignoring case, so "Fire" and "fire" are
                ' both removed when the "fire" box is unchecked.
                existingTags.RemoveAll(Function(t) t.Equals(tagText, StringComparison.CurrentCultureIgnoreCase))
            End If

            Dim builder As New System.Text.StringBuilder
            For Each existingTag In existingTags
                builder.Append(existingTag)
                builder.Append(SyvoNo.TaggingUtilities.Delimiter)
                builder.Append(" ")
            Next

            ' The rebuilt text keeps a trailing delimiter and space after the last remaining tag;
            ' if no tags remain, the text becomes empty.
            tbTag.Text = builder.ToString
        End If
    End Sub
End Class
