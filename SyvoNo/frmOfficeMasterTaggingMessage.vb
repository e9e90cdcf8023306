' Builds the wording and layout of a message form that explains why a tag operation was refused.
' The constructor sets the title from the message type, then passes the tags to one of four
' initialisers. Each initialiser fills lblMainInstruction and lblSecondaryInstruction and picks a
' layout. A single tag is quoted inline, shortened if long, in the contracted view; several tags
' are listed in lvTagList and the form grows to the expanded height. For delete refusals the
' secondary text is swapped for a link that opens support help.
Imports ElteNex
Public Class frmOfficeMasterTaggingMessage
    ''' <summary>
    ''' Form heights switched by HideExpandedView and ShowExpandedView; the 95-pixel difference
    ''' makes room for lvTagList.
    ''' </summary>
    Private Const CONTRACTED_VIEW_HEIGHT As Integer = 175
    Private Const EXPANDED_VIEW_FORM_HEIGHT As Integer = 270

    Public Sub New(ByVal messageType As OfficeMasterTaggingMessageType, Optional ByVal tags As List(Of String) = Nothing)
        InitializeComponent()

        ' The title is set before the body, so it is applied even for message types that no
        ' initialiser below handles; those keep the designer's label text.
        SetDialogTitle(messageType)

        Select Case messageType
            Case OfficeMasterTaggingMessageType.AddInvalidCharacters, OfficeMasterTaggingMessageType.EditInvalidCharacters
                InitialiseInvalidCharacters(tags, messageType)
            Case OfficeMasterTaggingMessageType.AddInvalidTagLength, OfficeMasterTaggingMessageType.EditInvalidTagLength
                InitialiseInvalidLength(tags)
            Case OfficeMasterTaggingMessageType.CannotAddToOfficeMasterDuplicate, _
                OfficeMasterTaggingMessageType.CannotRemoveFromOfficeMasterDuplicate, _
                OfficeMasterTaggingMessageType.CannotChangeTagsOfficeMasterDuplicate, _
                OfficeMasterTaggingMessageType.CannotAddToOfficeMasterWithoutTags
                InitialiseDuplicateOfficeMaster(tags, messageType)
            Case OfficeMasterTaggingMessageType.CannotAddNewTag, _
            OfficeMasterTaggingMessageType.CannotDeleteTag, _
            OfficeMasterTaggingMessageType.ErrorAddingNewTag, _
            OfficeMasterTaggingMessageType.CannotEditTag
                InitialiseTagManagementDialog(tags, messageType)
        End Select
    End Sub

    ''' <summary>
    ''' Maps each message type to a verb-based title; CannotChangeTagsOfficeMasterDuplicate gets
    ''' "Add Tag" rather than a change title.
    ''' </summary>
    Private Sub SetDialogTitle(ByVal messageType As OfficeMasterTaggingMessageType)
        Select Case messageType
            Case OfficeMasterTaggingMessageType.EditInvalidCharacters, _
           OfficeMasterTaggingMessageType.EditInvalidTagLength, _
           OfficeMasterTaggingMessageType.CannotEditDuplicateTag, _
           OfficeMasterTaggingMessageType.CannotEditTag
                Me.Text = "Edit Tag"

            Case OfficeMasterTaggingMessageType.AddInvalidCharacters, _
            OfficeMasterTaggingMessageType.AddInvalidTagLength, _
           OfficeMasterTaggingMessageType.CannotAddToOfficeMasterDuplicate, _
           OfficeMasterTaggingMessageType.CannotAddToOfficeMasterWithoutTags, _
           OfficeMasterTaggingMessageType.CannotAddNewTag, _
           OfficeMasterTaggingMessageType.ErrorAddingNewTag
                Me.Text = "Add Tag"

            Case OfficeMasterTaggingMessageType.CannotRemoveFromOfficeMasterDuplicate
                Me.Text = "Remove Tag"

            Case OfficeMasterTaggingMessageType.CannotDeleteTag
                Me.Text = "Delete Tag"

            Case OfficeMasterTaggingMessageType.CannotChangeTagsOfficeMasterDuplicate
                Me.Text = "Add Tag"

        End Select
    End Sub

    ''' <summary>
    ''' Used only by the delete refusals: the secondary instruction is hidden and the link takes its
    ''' place.
    ''' </summary>
    Private Sub ShowMoreInformationLink()
        lblSecondaryInstruction.Hide()
        linkToMoreInformation.Show()
    End Sub

    Private Sub InitialiseInvalidCharacters(ByVal tags As List(Of String), ByVal messageType As OfficeMasterTaggingMessageType)
        ' Copies TaggingUtilities.InvalidCharacters into a new list, so appending ";" below leaves
        ' the shared list unchanged.
        Dim invalidCharacters = New List(Of String)(TaggingUtilities.InvalidCharacters)

        ' The semicolon is listed only when some tag actually contains TaggingUtilities.Delimiter.
        If tags IsNot Nothing AndAlso tags.Any(Function(t As String) t.Contains(TaggingUtilities.Delimiter)) Then
            invalidCharacters.Add(";")
        End If

        lblSecondaryInstruction.Text = BuildInvalidCharactersString(invalidCharacters)

        ' With no tags, only the secondary line has been set; the main instruction and the form
        ' height stay as designed.
        If tags Is Nothing OrElse tags.Count <= 0 Then
            Exit Sub
        End If

        If tags.Count = 1 Then
            'There is no need for the expanded view
            HideExpandedView()

            Dim tag As String = tags.First
            'The main instruction line to change
            If tag.Length > 50 Then
                ' Remove(47) keeps the first 47 characters and the ellipsis adds 3, so a
                ' 60-character tag is shown as exactly 50 characters.
                tag = tag.Remove(47) + "..."
            End If

            lblMainInstruction.Text = "Can't add """ + tag + """ because it contains invalid characters."
        Else
            ShowExpandedView()

            For Each tag As String In tags
                lvTagList.Items.Add(tag)
            Next

            lblMainInstruction.Text = "Can't add these tags because they contain invalid characters."
        End If
    End Sub

    Private Sub InitialiseInvalidLength(ByVal tags As List(Of String))
        ' The secondary line is set before the empty check, so it is shown even when no tags are
        ' passed.
        lblSecondaryInstruction.Text = "Tags must contain fewer than 255 characters."

        If tags Is Nothing OrElse tags.Count <= 0 Then
            Exit Sub
        End If

        If tags.Count = 1 Then
            HideExpandedView()

            Dim tag As String = tags.First

            If tag.Length > 40 Then
                ' Cut to 37 characters plus "...", giving at most 40 characters; a 45-character
                ' tag becomes 40.
                tag = tag.Remove(37) + "..."
            End If
            lblMainInstruction.Text = """" + tag + """ contains too many characters."
        Else
            ShowExpandedView()

            For Each tag As String In tags
                lvTagList.Items.Add(tag)
            Next

            lblMainInstruction.Text = "The following tags contain too many characters."
        End If
    End Sub

    Private Sub InitialiseTagManagementDialog(ByVal tags As List(Of String), ByVal messageType As OfficeMasterTaggingMessageType)
        ' Unlike the other initialisers, nothing is set when there are no tags, so the labels keep
        ' their designer text.
        If tags Is Nothing OrElse tags.Count <= 0 Then
            Exit Sub
        End If

        If tags.Count = 1 Then
            HideExpandedView()

            Dim tag As String = tags.First

            If tag.Length > 20 Then
                ' Tags longer than 20 characters become 17 characters plus "...", so the quoted
                ' tag is never more than 20 characters.
                tag = tag.Remove(17) + "..."
            End If

            Select Case messageType
                Case OfficeMasterTaggingMessageType.CannotAddNewTag
                    lblMainInstruction.Text = "Can't add """ + tag + """ because it already exists."
                    lblSecondaryInstruction.Text = "Tags must be unique."
                Case OfficeMasterTaggingMessageType.CannotDeleteTag
                    lblMainInstruction.Text = "Can't delete """ + tag + """ because it will cause duplicate Office Masters."
                    ShowMoreInformationLink()
                Case OfficeMasterTaggingMessageType.ErrorAddingNewTag
                    lblMainInstruction.Text = "Can't add """ + tag + """ because of an error."
                    lblSecondaryInstruction.Text = "Please try again."

                Case OfficeMasterTaggingMessageType.CannotEditTag
                    ' For an edit, the single-tag case gives no name, only the generic refusal.
                    lblMainInstruction.Text = "Can’t change tag."
                    lblSecondaryInstruction.Text = "Tags must be unique."
            End Select

        Else
            ' Several tags in an edit refusal are not listed; the contracted view is kept and the
            ' tags are read as a pair.
            If messageType = OfficeMasterTaggingMessageType.CannotEditTag Then
                HideExpandedView()

                If tags.Count = 2 AndAlso Not tags(0) Is Nothing AndAlso Not tags(1) Is Nothing Then
                    ' The first tag is the new name and the second is the current one: tags {"B",
                    ' "A"} give "Can’t change "A" to "B" because it already exists."
                    lblMainInstruction.Text = String.Format("Can’t change ""{0}"" to ""{1}"" because it already exists.", tags(1), tags(0))
                Else
                    ' Used when the list does not hold exactly two non-null entries.
                    lblMainInstruction.Text = "Can’t change tag."
                End If

                lblSecondaryInstruction.Text = "Tags must be unique."
            Else
                ShowExpandedView()

                For Each tag As String In tags
                    lvTagList.Items.Add(tag)
                Next

                ' CannotEditTag never reaches this branch, so only the three remaining types need
                ' text here.
                Select Case messageType
                    Case OfficeMasterTaggingMessageType.CannotAddNewTag
                        lblMainInstruction.Text = "Can't add these tags because they already exist."
                        lblSecondaryInstruction.Text = "Tags must be unique."
                    Case OfficeMasterTaggingMessageType.CannotDeleteTag
                        lblMainInstruction.Text = "Can't delete these tags as this would create duplicate Office Masters."
                        ShowMoreInformationLink()
                    Case OfficeMasterTaggingMessageType.ErrorAddingNewTag
                        lblMainInstruction.Text = "Can't add these tags because of an error."
                        lblSecondaryInstruction.Text = "Please try again."
                End Select
            End If

        End If
    End Sub

    Private Sub InitialiseDuplicateOfficeMaster(ByVal tags As List(Of String), ByVal messageType As OfficeMasterTaggingMessageType)
        ' Default secondary text; the case with no tags may replace it below.
        lblSecondaryInstruction.Text = "Please choose a different combination of tags."

        Dim operation As String = Nothing

        ' Supplies the verb placed into the main instruction. For
        ' CannotAddToOfficeMasterWithoutTags no verb is chosen.
        Select Case messageType
            Case OfficeMasterTaggingMessageType.CannotAddToOfficeMasterDuplicate
                operation = "add"
            Case OfficeMasterTaggingMessageType.CannotRemoveFromOfficeMasterDuplicate
                operation = "remove"
            Case OfficeMasterTaggingMessageType.CannotChangeTagsOfficeMasterDuplicate
                operation = "change"
        End Select

        If tags IsNot Nothing AndAlso tags.Count > 0 Then
            If (tags.Count = 1) Then
                'There is no need for the expanded view
                HideExpandedView()

                Dim tag As String = tags.First

                If tag.Length > 20 Then
                    tag = tag.Remove(17) + "..."
                End If

                ' The change refusal speaks of the whole combination, so the tag name is not
                ' quoted.
                If messageType = OfficeMasterTaggingMessageType.CannotChangeTagsOfficeMasterDuplicate Then
                    lblMainInstruction.Text = "Can't add this tag combination because it will cause duplicate Office Masters"
                Else
                    ' For example, CannotRemoveFromOfficeMasterDuplicate with "Confidential"
                    ' gives: Can't remove "Confidential" because it will cause duplicate Office
                    ' Masters.
                    lblMainInstruction.Text = String.Format("Can't {0} ""{1}"" because it will cause duplicate Office Masters.", operation, tag)
                End If

            Else
                ShowExpandedView()

                For Each tag As String In tags
                    lvTagList.Items.Add(tag)
                Next

                If messageType = OfficeMasterTaggingMessageType.CannotChangeTagsOfficeMasterDuplicate Then
                    lblMainInstruction.Text = "Can't add this tag combination because it will cause duplicate Office Masters"
                Else
                    lblMainInstruction.Text = String.Format("Can't {0} these tags because it will cause duplicate Office Masters.", operation)
                End If

            End If
        Else
            'This is the case when adding or removing an Office Master and there are no tags
            If messageType = OfficeMasterTaggingMessageType.CannotAddToOfficeMasterWithoutTags Then
                lblMainInstruction.Text = "Can't add this clause to Office Masters because it already exists."
                lblSecondaryInstruction.Text = "Add tags to make it unique."
            Else
                lblMainInstruction.Text = "Can't add this tag combination because it will cause duplicate Office Masters."
            End If

            ' The list is never shown here, because there are no tags to put in it.
            HideExpandedView()
        End If
    End Sub

    ''' <summary>
    ''' Each entry is followed by one space, so entries {"*", "?"} produce "Tags cannot contain * ?
    ''' " with a trailing space.
    ''' </summary>
    Private Function BuildInvalidCharactersString(ByVal invalidCharacters As List(Of String)) As String
        Dim sb As New Text.StringBuilder
        sb.Append("Tags cannot contain ")

        For Each character In invalidCharacters
            sb.Append(character)
            sb.Append(" ")
        Next

        Return sb.ToString
    End Function

    Private Sub HideExpandedView()
        lvTagList.Visible = False
        ' The height is set directly; the list is hidden first so it does not show in the shorter
        ' form.
        Me.Height = CONTRACTED_VIEW_HEIGHT
    End Sub

    Private Sub ShowExpandedView()
        lvTagList.Visible = True
        Me.Height = EXPANDED_VIEW_FORM_HEIGHT
    End Sub

    Private Sub linkToMoreInformation_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkToMoreInformation.LinkClicked
        Try
            ' The form's Name is passed to the help manager. Any exception from opening the site
            ' is caught and ignored, so the click does not close or break the dialog.
            Help.HelpManager.ShowSupportWebsite(Me.Name)
        Catch ex As Exception

        End Try
    End Sub

End Class
