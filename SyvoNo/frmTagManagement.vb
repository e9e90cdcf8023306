Imports QUAVOVEXLogging
Imports ElteNex
Imports NorleZo

Public Class frmTagManagement
    Private m_objLicenceInfo As LicenceInfo
    Private m_lstTags As New List(Of TagItem)

    Private m_sortColumn As Integer
    Private m_updateCacheOnFormClose As Boolean

    Public Sub New(ByVal objLicenceInfo As LicenceInfo)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_objLicenceInfo = objLicenceInfo
        m_sortColumn = 0
        m_updateCacheOnFormClose = False
        btnAdd.Enabled = False
        btnDelete.Enabled = False
        btnEdit.Enabled = False
        ' The tag load starts during construction, before the form is shown.
        RefreshListView()
    End Sub

    Private Sub btnDone_Click(sender As Object, e As EventArgs) Handles btnDone.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        If Not String.IsNullOrEmpty(tbTag.Text) Then
            AddTags(tbTag.Text)
        End If
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        DeleteSelectedTags()
    End Sub

    ''' <summary>
    ''' CancelEdit is always set, so the list view never keeps the typed label. A successful rename
    ''' shows up only when the list is reloaded from the service.
    ''' </summary>
    Private Sub lvValues_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles lvValues.AfterLabelEdit
        ' Do not rename the item here, as we need to save the tag.
        e.CancelEdit = True

        Dim editingItem = lvValues.Items(e.Item)
        ' A Nothing label means the user pressed Escape or left the text unchanged, so no service
        ' call is made.
        If e.Label Is Nothing Then
            ' User has cancelled the edit - do nothing
        Else
            ' Update the item with the new text
            UpdateTag(Guid.Parse(editingItem.Name), editingItem.Text, e.Label)
        End If
    End Sub

    Private Sub lvValues_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvValues.SelectedIndexChanged

        ' MultiSelect is off, so the count is only ever 0 or 1.
        btnEdit.Enabled = lvValues.SelectedItems.Count = 1
        btnDelete.Enabled = lvValues.SelectedItems.Count = 1
    End Sub

    ''' <summary>
    ''' While non-blank text is present, Enter triggers Add instead of Done.
    ''' </summary>
    Private Sub tbTag_TextChanged(sender As Object, e As EventArgs) Handles tbTag.TextChanged
        If String.IsNullOrWhiteSpace(tbTag.Text) Then
            btnAdd.Enabled = False
        Else
            btnAdd.Enabled = True
            Me.AcceptButton = btnAdd
        End If
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If lvValues.SelectedItems.Count = 1 Then
            ' Initiate renaming
            lvValues.SelectedItems(0).BeginEdit()
        End If
    End Sub

    Private Sub lvValues_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles lvValues.ColumnClick
        ' Clicking a new column sorts it ascending. Clicking the same column again toggles the
        ' direction.
        If e.Column <> m_sortColumn Then
            ' Set the sort column to the new column.
            m_sortColumn = e.Column
            ' Set the sort order to ascending by default.
            lvValues.Sorting = SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If lvValues.Sorting = Windows.Forms.SortOrder.Ascending Then
                lvValues.Sorting = SortOrder.Descending
            Else
                lvValues.Sorting = SortOrder.Ascending
            End If
        End If

        ' Call the sort method to manually sort.     
        lvValues.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = e.Column, .Order = lvValues.Sorting}
        lvValues.Sort()
    End Sub

    Private Sub lvValues_KeyDown(sender As Object, e As KeyEventArgs) Handles lvValues.KeyDown
        If e.KeyCode = Keys.Delete Then
            ' The Delete key deletes the selected tag straight away, with no confirmation.
            DeleteSelectedTags()
        End If
    End Sub

    Private Sub frmTagManagement_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Try
            ' Division gives a Double that is rounded to the nearest even Integer. For example,
            ' Width 655 with a progress width of 140 gives 327.5 - 70 = 257.5, which becomes 258.
            CircularProgress1.Location = New Point(((Me.Width / 2) - (CircularProgress1.Width / 2)),
                                                   ((Me.Height / 2) - (CircularProgress1.Height / 2)))
        Catch ex As Exception

        End Try

    End Sub

#Region "Private Methods"
    Private Sub AddTags(input As String)

        ' Get all the tags and their validity
        Dim results As Dictionary(Of String, Boolean) = TaggingUtilities.TryParseDelimitedTagInput(tbTag.Text, Nothing)

        ' Any tags with invalid characters, return those
        Dim invalidCharacterTags As List(Of String) = results.Where(Function(pt As KeyValuePair(Of String, Boolean)) pt.Value = False).Select(Function(pt As KeyValuePair(Of String, Boolean)) pt.Key).ToList

        ' If we have tags with invalid characters - show a message and forget the rest
        If invalidCharacterTags.Count > 0 Then
            TaggingUtilities.ShowInvalidTagCharactersMessage(Me, invalidCharacterTags, OfficeMasterTaggingMessageType.AddInvalidCharacters)
            Return
        End If

        ' A tag exactly MaxTagLength long is accepted.
        Dim invalidTagLengths As List(Of String) = results.Where(Function(pt As KeyValuePair(Of String, Boolean)) pt.Key.Length > TaggingUtilities.MaxTagLength).Select(Function(pt As KeyValuePair(Of String, Boolean)) pt.Key).ToList
        If invalidTagLengths.Count > 0 Then
            TaggingUtilities.ShowInvalidTagLengthMessage(Me, invalidTagLengths, OfficeMasterTaggingMessageType.AddInvalidTagLength)
            Return
        End If

        ' If we've got this far, assume all tags have a valid character length and do not have other bad characters.
        ' Fantastic - lets try adding the tags now!
        Dim newTags As IEnumerable(Of String) = results.Select(Function(ptd As KeyValuePair(Of String, Boolean)) ptd.Key)

        If newTags.Count > 0 Then

            Dim listServiceClient As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim webToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo) ' return token for user
            Dim ReloadData As Boolean = False
            Dim lstFailed As New List(Of String)
            Dim lstError As New List(Of String)

            For Each tag As String In newTags
                Dim newTag As String = tag

                ' If the new tag is already in our cache then don't try to add it again 
                If m_lstTags.Any(Function(t) t.TagName = newTag) Then
                    lstFailed.Add(newTag)
                    Continue For
                End If

                ' If we get here, try adding it
                Dim result As Integer = listServiceClient.AddTag(newTag, webToken)

                ' Handle the result
                Select Case result
                    ' 1 and -1 both reload the list, but -1 also reports the tag as not added. 0
                    ' is reported as an error with no reload. Any other code is neither reported
                    ' nor reloaded.
                    Case 1
                        ' Success
                        ReloadData = True
                    Case -1
                        ReloadData = True
                        lstFailed.Add(newTag)
                    Case 0
                        lstError.Add(newTag)
                End Select
            Next
            listServiceClient.Close()

            If lstFailed.Count > 0 Then
                Using f As New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.CannotAddNewTag, lstFailed)
                    f.ShowDialog(Me)
                End Using
            End If
            If lstError.Count > 0 Then
                Using f As New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.ErrorAddingNewTag, lstError)
                    f.ShowDialog(Me)
                End Using
            End If

            If ReloadData Then
                ' We have successfully added a tag at least.
                ' Only the tags that failed are put back in the text box,
                ' so the user is not trying to add tags that were added already
                If lstFailed.Count > 0 Or lstError.Count > 0 Then

                    Dim failedFullTagList As New List(Of String)
                    failedFullTagList = lstFailed.Concat(lstError).ToList
                    tbTag.Text = TaggingUtilities.GetTagsAsDelimitedString(failedFullTagList)

                Else
                    ' All tags were valid - clear the text box
                    tbTag.Text = ""
                End If

                RefreshListView()
            End If

            ' Setting tbTag.Text above fires TextChanged, which makes btnAdd the accept button
            ' again when text remains. Resetting it here makes Enter go to Done.
            Me.AcceptButton = btnDone
        End If
    End Sub

    Private Sub DeleteSelectedTags()

        Try
            ' Only items whose Name parses as a Guid are included. With nothing selected, the loop
            ' is skipped and no message or reload happens.
            Dim selectedTags As Dictionary(Of Guid, String) = GetSelectedTags()

            Dim listServiceClient As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim webToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo) ' return token for user
            Dim ReloadData As Boolean = False
            Dim lstFailed As New List(Of String)

            For Each tagItem As KeyValuePair(Of Guid, String) In selectedTags
                Dim tagId As Guid = tagItem.Key
                ' Try to delete this tag from the system
                Dim result As Integer = listServiceClient.DeleteTag(tagId, webToken)

                ' Handle the result
                Select Case result
                    Case 1
                        ' Success
                        ReloadData = True
                    ' -1 is treated like success, and the list is reloaded anyway. Only 2 is
                    ' reported as a failure.
                    Case -1
                        ' Success
                        ReloadData = True 'true anyway
                    Case 2
                        ' Failure
                        lstFailed.Add(tagItem.Value)
                End Select
            Next
            listServiceClient.Close()

            If lstFailed.Count > 0 Then
                Using f As New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.CannotDeleteTag, lstFailed)
                    f.ShowDialog(Me)
                End Using
            End If

            If ReloadData Then
                m_updateCacheOnFormClose = True
                RefreshListView() 'Update listview after deleting items
            End If

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try
    End Sub


    Private Function GetSelectedTags() As Dictionary(Of Guid, String)
        Dim lstItems As New Dictionary(Of Guid, String)
        For Each item As ListViewItem In lvValues.SelectedItems
            ' Try and parse the name value to a guid
            Dim id As Guid = Nothing
            If Guid.TryParse(item.Name, id) Then
                If item.Text IsNot Nothing Then
                    lstItems.Add(id, item.Text)
                End If
            End If
        Next

        Return lstItems
    End Function


    Private Sub RefreshListView()
        lvValues.BeginUpdate()
        ' The list is cleared before the asynchronous load starts, so it stays empty until the
        ' results arrive.
        lvValues.Items.Clear()
        lvValues.EndUpdate()
        CircularProgress1.Visible = True
        CircularProgress1.IsRunning = True

        ' Try to get the collection of tags and their info
        ' then show the user
        Dim listServiceClient As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)

        ' get token for the user to use web service
        Dim webToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)

        ' The handler is attached per call and removed in the completion handler via sender, so a
        ' reused client would not fire it twice.
        AddHandler listServiceClient.GetAllTagInfosCompleted, AddressOf GetAllTagInfosAsyncComplete
        listServiceClient.GetAllTagInfosAsync(webToken)
    End Sub

    Private Sub GetAllTagInfosAsyncComplete(ByVal sender As Object,
                                           ByVal e As QUAVOVEXOnlineService.GetAllTagInfosCompletedEventArgs)

        Try
            Dim listServiceClient As QUAVOVEXOnlineService.OfficeMastersClient = TryCast(sender, QUAVOVEXOnlineService.OfficeMastersClient)
            If listServiceClient IsNot Nothing Then
                RemoveHandler listServiceClient.GetAllTagInfosCompleted,
                    AddressOf GetAllTagInfosAsyncComplete
                If e.Error Is Nothing Then listServiceClient.Close() Else listServiceClient.Abort()
            End If

            If e.Error IsNot Nothing Then Throw e.Error

            ' m_lstTags is replaced with a new list on every completed load. An empty result
            ' leaves it empty and the view cleared.
            m_lstTags = New List(Of TagItem)

            Dim infos As QUAVOVEXOnlineService.OfficeMasterTagInfo() = e.Result

            If infos IsNot Nothing AndAlso infos.Count > 0 Then
                lvValues.BeginUpdate()
                For Each info In infos
                    Dim t As New TagItem(info)
                    m_lstTags.Add(t)

                    Dim lvi As New ListViewItem
                    lvi.Name = info._Tag_ID.ToString
                    lvi.Text = info._Tag
                    lvi.SubItems.Add(info._CreatedBy) 'created by
                    lvi.SubItems.Add(info._CreatedDate) 'date created
                    lvi.SubItems.Add(info._UsedByCount.ToString)
                    lvValues.Items.Add(lvi)
                Next
                ' Re-sorting after a reload keeps the column and direction the user last chose.
                lvValues.ListViewItemSorter = New ListViewColumnSorter With {.SortColumn = m_sortColumn, .Order = lvValues.Sorting}
                lvValues.Sort()
                lvValues.EndUpdate()
            End If

            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False

        Catch ex As Exception
            Logging.WriteLogEntry(ex)
            CircularProgress1.Visible = False
            CircularProgress1.IsRunning = False
            MessageBox.Show("Error loading tags.", "QUAVOVEX Create", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            ' set the cursor back to default
            Cursor.Current = Cursors.Default
            Windows.Forms.Application.UseWaitCursor = False
        End Try

    End Sub

    Private Function UpdateTag(tagId As Guid, oldTag As String, newTag As String) As Boolean

        ' Valid new tag?
        If String.IsNullOrWhiteSpace(newTag) Then Return False

        If newTag.Length > TaggingUtilities.MaxTagLength Then
            TaggingUtilities.ShowInvalidTagLengthMessage(Me, New List(Of String) From {newTag}, OfficeMasterTaggingMessageType.EditInvalidTagLength)
            Return False
        End If

        ' A renamed tag must be a single tag. Text containing the delimiter is refused even when
        ' IsValidTag accepts it.
        If (Not TaggingUtilities.IsValidTag(newTag)) Or (newTag.Contains(TaggingUtilities.Delimiter)) Then
            TaggingUtilities.ShowInvalidTagCharactersMessage(Me, New List(Of String) From {newTag}, OfficeMasterTaggingMessageType.EditInvalidCharacters)
            Return False
        End If

        ' Is the new tag already in use?
        If m_lstTags.Any(Function(t) t.TagName = newTag) = True Then
            ' Refuse the edit - produce a message 
            Dim lstNames As New List(Of String) From {newTag, oldTag}
            Using f As New frmOfficeMasterTaggingMessage(OfficeMasterTaggingMessageType.CannotEditTag, lstNames)
                f.ShowDialog()
            End Using
            Return False
        Else
            ' tag is not already there, so let's try and update it through the web service
            Dim listServiceClient As New QUAVOVEXOnlineService.OfficeMastersClient(Settings.OnlineResourceSettings.WebServiceEndpointName_OfficeMasters)
            Dim webToken As String = LicensingManager.GetObfuscatedWebServiceToken(m_objLicenceInfo)


            ' Try to rename the tag - return the result
            ' If successful then update the tag entry
            Dim result As Integer = listServiceClient.EditTag(tagId, newTag, webToken)
            listServiceClient.Close()
            Dim reloadData As Boolean = False
            Select Case result
                Case 1
                    reloadData = True
                ' A result of -1 still reloads the list, so a tag removed elsewhere disappears
                ' from the view.
                Case -1
                    reloadData = True
                    MessageBox.Show("Could not find tag.", "QUAVOVEX Create", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Case 0
                    MessageBox.Show("Error renaming tag.", "QUAVOVEX Create", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Select

            If reloadData Then
                RefreshListView()
            End If

            ' Returns True once the service has been called, whatever result code came back. Only
            ' validation or duplicate refusals return False.
            Return True
        End If

    End Function
#End Region

End Class
