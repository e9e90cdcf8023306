Imports System.Windows.Forms
Imports System.Text
''' <summary>
''' Shared helpers for semicolon-separated tag text: splitting, joining, character checks and the
''' tag message dialogs.
''' </summary>
Public Class TaggingUtilities
    'This limit is set arbitrarily and can be adjusted later
    Private Const MAX_TAG_LENGTH As Integer = 255
    ''' <summary>
    ''' InvalidCharacters returns this same list, so anything added through it applies to every
    ''' later check.
    ''' </summary>
    Private Shared ReadOnly m_invalidChars As List(Of String) = New List(Of String) From {"<", ">", "\", "/"}
    Private Shared ReadOnly m_delmiter As String = ";"

#Region "Properties"

    Public Shared ReadOnly Property Delimiter As String
        Get
            Return m_delmiter
        End Get
    End Property

    Public Shared ReadOnly Property MaxTagLength As Integer
        Get
            Return MAX_TAG_LENGTH
        End Get
    End Property

    Public Shared ReadOnly Property InvalidCharacters As List(Of String)
        Get
            Return m_invalidChars
        End Get
    End Property
#End Region

#Region "Methods"


    ''' <summary>
    ''' Parses a string input delimited with the set Delimiter character into a list of strings.
    ''' Automatically removes leading and trailing whitespace from the trimmed outputs, empty string results,
    ''' and duplicate values.
    ''' </summary>
    ''' <param name="input"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ParseDelimitedTagInput(ByVal input As String) As List(Of String)
        ' Input must not be Nothing. Distinct is case-sensitive, so "a; b ;;a; A" gives "a", "b"
        ' and "A".
        Dim splitString As String() = input.Split(m_delmiter.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        Return splitString.Select(Function(t) t.Trim()).Where(Function(t) Not String.IsNullOrWhiteSpace(t)).Distinct.ToList.ToList
    End Function

    ''' <summary>
    ''' Creates a single string from a list of tags, delimited by the set Delimtier. Adds a space between the delimiter character
    ''' and tag value.
    ''' </summary>
    ''' <param name="tags"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTagsAsDelimitedString(ByVal tags As List(Of String)) As String
        ' ["a","b"] gives "a; b;". The trailing delimiter stays and only the last space is
        ' trimmed. An empty list gives "".
        Dim sb As New StringBuilder
        For Each tag In tags
            sb.Append(tag)
            sb.Append(TaggingUtilities.Delimiter)
            sb.Append(" ")
        Next
        Return sb.ToString().Trim()
    End Function

    ''' <summary>
    ''' Parses a string input delimited with the set Delimiter character into a list of strings. 
    ''' Automatically removes leading and trailing whitespace from the trimmed outputs, empty string results,
    ''' and duplicate values. Also returns a Dictionary keypair of tagValue = tag, tagValueIsValid = boolean depending
    ''' on whether it contains an invalid character.
    ''' </summary>
    ''' <param name="input"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <param name="existingTags"></param>
    Public Shared Function TryParseDelimitedTagInput(input As String, ByVal existingTags As List(Of String)) As Dictionary(Of String, Boolean)

        Dim splitString As String() = input.Split(m_delmiter.ToCharArray, StringSplitOptions.RemoveEmptyEntries)
        Dim splitTags As List(Of String) = splitString.Select(Function(t) t.Trim()).Where(Function(t) Not String.IsNullOrWhiteSpace(t)).Distinct.ToList
        Dim filteredTags As New List(Of String)

        'If we want to match tags with existing ones (when editing) 
        'the existing tag takes the case of the existing one
        If existingTags IsNot Nothing Then
            For Each tag In splitTags
                ' Matching ignores case under the current culture, and the first existing spelling
                ' replaces the typed one.
                If existingTags.Contains(tag, StringComparer.CurrentCultureIgnoreCase) Then
                    filteredTags.Add((From t As String In existingTags Where t.Equals(tag, StringComparison.CurrentCultureIgnoreCase)).First)
                Else
                    filteredTags.Add(tag)
                End If
            Next
            ' Needed again because typed variants such as "Wall" and "WALL" can both map to the
            ' same existing tag.
            filteredTags = filteredTags.Distinct.ToList()
        Else
            ' With no existing tags, case variants stay as separate entries.
            filteredTags = splitTags
        End If

        Dim retVal As New Dictionary(Of String, Boolean)
        For Each filteredTag As String In filteredTags
            If Not retVal.ContainsKey(filteredTag) Then
                'If the tag has invalid characters it is an invalid tag
                If InvalidCharacters.Any(Function(t) filteredTag.Contains(t)) Then
                    retVal.Add(filteredTag, False)
                Else
                    retVal.Add(filteredTag, True)
                End If
            End If
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' Determines if a tag does not contain invalid characters
    ''' </summary>
    ''' <param name="tag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidTag(ByVal tag As String) As Boolean
        ' A tag with leading or trailing whitespace also fails, because trimming changes it. "a/b"
        ' becomes "a b", so it is invalid. The tag must not be Nothing.
        Return tag = RemoveInvalidCharacters(tag)
    End Function


    ''' <summary>
    ''' Removes invalid characters from all string in the list
    ''' </summary>
    ''' <param name="tagStrings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function RemoveInvalidCharacters(ByVal tagStrings As List(Of String)) As List(Of String)
        ' Keeps the order and count of the input list.
        Dim retVal As New List(Of String)
        For Each tagString As String In tagStrings
            retVal.Add(RemoveInvalidCharacters(tagString))
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' Removes invalid characters from string
    ''' </summary>
    ''' <param name="tag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function RemoveInvalidCharacters(ByVal tag As String) As String
        For Each invalidChar In m_invalidChars
            ' Characters are replaced by a space, not removed, so "a/b" becomes "a b" and not
            ' "ab".
            tag = tag.Replace(invalidChar, " ")
        Next
        tag = tag.Trim
        Return tag
    End Function

    ''' <summary>
    ''' Shows the invalid tag characters message form
    ''' </summary>
    ''' <param name="parent"></param>
    ''' <param name="invalidTags"></param>
    ''' <remarks></remarks>
    Public Shared Sub ShowInvalidTagCharactersMessage(parent As Form, ByVal invalidTags As List(Of String), ByVal messageType As OfficeMasterTaggingMessageType)
        Using message As New frmOfficeMasterTaggingMessage(messageType, invalidTags)
            ' Modal: this call blocks until the form is closed.
            message.ShowDialog(parent)
        End Using
    End Sub

    ''' <summary>
    ''' Shows the invalid tag length message form
    ''' </summary>
    ''' <param name="parent"></param>
    ''' <param name="invalidTags"></param>
    ''' <remarks></remarks>
    Public Shared Sub ShowInvalidTagLengthMessage(parent As Form, ByVal invalidTags As List(Of String), ByVal messageType As OfficeMasterTaggingMessageType)
        ' Same body as ShowInvalidTagCharactersMessage, so only the messageType passed in decides
        ' what the form shows.
        Using message As New frmOfficeMasterTaggingMessage(messageType, invalidTags)
            message.ShowDialog(parent)
        End Using
    End Sub
#End Region
End Class
