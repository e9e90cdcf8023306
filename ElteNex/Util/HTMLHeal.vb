Imports QUAVOVEXLogging
Namespace Util
''' <summary>
''' Repairs markup by dropping end tags that have no open start tag and start tags that are never
''' closed, while keeping all text. The state of one call lives in Shared fields, so calls to Heal
''' must not overlap.
''' </summary>
Public MustInherit Class HTMLHeal
#Region " Fields "
    Private Shared m_strHTMLSource As String
    Private Shared m_strFinalHTML As String
    Private Shared m_objSplitSource As List(Of String)
    Private Shared m_objWorkings As List(Of String)
#End Region

    ''' <summary>
    ''' For example, "&lt;i&gt;&lt;b&gt;x&lt;/i&gt;" comes back as "&lt;i&gt;x&lt;/i&gt;": the
    ''' unclosed "&lt;b&gt;" is dropped and "x" is kept.
    ''' </summary>
    Public Shared Function Heal(ByVal strHTMLSource As String) As String
        m_strFinalHTML = ""

        Try
            'Assign and split.
            m_strHTMLSource = strHTMLSource

            ' The order matters. ProcessSourceList reads the list that Split builds, and
            ' BuildReturnString reads the list that ProcessSourceList builds.
            Split()

            'Run through the sources.
            ProcessSourceList()

            'Regurgitate.
            BuildReturnString()
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
            Throw ex
        End Try

        Return m_strFinalHTML
    End Function

#Region " Common Methods "
    ''' <summary> 
    ''' Splits HTML document (into list of tags And text) 
    ''' </summary> 
    Private Shared Sub Split()
        Dim strTmp As String

        ' Splits the document into a List of tags and text (where tag starts with < and ends with >). 

        ' Make a List and split into it 
        m_objSplitSource = New List(Of String)

        ' For example, "<b>x</i>" splits into "b>x" and "/i>". Each piece then gets its "<" back
        ' and is sorted into tags and text.
        ' Text before the first tag has no "<" to give back: it is kept as text.
        Dim bLeadingText As Boolean = Not m_strHTMLSource.StartsWith("<")
        For Each strTmp In m_strHTMLSource.Split(New Char() {"<"c}, StringSplitOptions.RemoveEmptyEntries)

            If bLeadingText Then
                m_objSplitSource.Add(strTmp)
                bLeadingText = False
                Continue For
            End If

            ' A "<" that starts no tag, end tag or comment, as in "a < b", is text: it is given
            ' back escaped, so the text stays.
            If Not Char.IsLetter(strTmp(0)) AndAlso Not "/!?".Contains(strTmp(0)) Then
                m_objSplitSource.Add("&lt;" & strTmp)
                Continue For
            End If

            strTmp = "<" & strTmp

            If strTmp.EndsWith(">") Then

                m_objSplitSource.Add(strTmp)

            Else

                ' A piece that doesn't end with ">" is a tag followed by text, e.g. "<b>x" becomes
                ' "<b>" and "x". As a result, every entry starting with "<" ends with ">".
                For Each strTmpSub As String In strTmp.Split(New Char() {">"c}, StringSplitOptions.RemoveEmptyEntries)
                    If strTmpSub.StartsWith("<") Then
                        m_objSplitSource.Add(strTmpSub & ">")
                    Else
                        m_objSplitSource.Add(strTmpSub)
                    End If
                Next

            End If

        Next

    End Sub

    ''' <summary> 
    ''' Compares the list of tags And fixes the tags with closing issues.
    ''' </summary> 
    Private Shared Sub ProcessSourceList()

        ' This list will contain all of the processed elements 

        m_objWorkings = New List(Of String)
        Dim strTagClosingNeeded As String
        Dim strTmp As String
        Dim intTagFromIndex As Integer
        Dim strWorkingEntry As String
        'Loop through the source tag list.
        For Each strTmp In m_objSplitSource

            ' Matching is case-sensitive, so "<B>" and "</b>" never pair.
            If IsTag(strTmp) Then 'Will be a single tag.
                'TAG OBJECT.

                If Not IsClosingTag(strTmp) Then

                    ' Definitely a start tag -- add it to the List, we'll get to it later when we find its closing tag 

                    'Well formed tag, just stick it in.
                    m_objWorkings.Add(strTmp)
                    'Well formed if: name = text inside < and />, or if name = text inside < and first space, or if name = text inside < and >. 


                ElseIf IsSelfClosingTag(strTmp) Then
                    'SELF CLOSING TAG.

                    ' Assume tags like <br/> are already well-formed. Just add the self closing tags to the List 

                    m_objWorkings.Add(strTmp)
                Else ' This is either </TAG>!

                    ' Definitely an end tag -- check if there s a start in the List and deal with crossover tags 

                    ' Is there a matching start tag in the List? 

                    intTagFromIndex = -1
                    ' Walks back from the newest entry. Unclosed start tags that don't pair with
                    ' this end tag are removed, so crossing tags are dropped. Removing at the
                    ' current index is fine because the loop only moves downward. If nothing
                    ' pairs, the end tag itself is never added.
                    For intTagMatchIndex As Integer = m_objWorkings.Count - 1 To 0 Step -1

                        ' Currently this does a reverse-iterate. Another equally valid way would be to iterate forwards, then add elements to the appendList And 
                        ' flip at the end (instead of removing them here). 
                        strWorkingEntry = m_objWorkings(intTagMatchIndex)

                        ' If appendList contains a tag not of the appendText type (i.e. a dangling start tag, e.g. this is the first iteration of "</b>...</i><b>"), 
                        ' then remove it; otherwise you end up with "<i></i></b>" for input of "</b></i><b>"). 

                        If IsTag(strWorkingEntry) AndAlso Not IsWellFormedAndClosed(strWorkingEntry) Then

                            ' Check the tag matches by anchoring to the start of the text. This finds "<i " and "<i>" when looking for "<i", but not "<ii>". 
                            If IsTagPair(strWorkingEntry, strTmp) Then

                                intTagFromIndex = intTagMatchIndex
                                Exit For
                            Else

                                m_objWorkings.RemoveAt(intTagMatchIndex)
                            End If
                        End If
                    Next

                    ' Does the appendList contain the corresponding start tag? 
                    If intTagFromIndex <> -1 Then

                        ' Found the tag to close 

                        strTagClosingNeeded = ""

                        ' Everything from the start tag onward becomes one entry ending with the
                        ' end tag: "<b>", "x" and "</b>" give "<b>x</b>". That entry counts as
                        ' closed, so later end tags never match it again.
                        For Each strEntryToJoin In m_objWorkings.GetRange(intTagFromIndex, m_objWorkings.Count - intTagFromIndex)

                            strTagClosingNeeded = strTagClosingNeeded & strEntryToJoin
                        Next

                        strTagClosingNeeded = strTagClosingNeeded & strTmp

                        m_objWorkings.RemoveRange(intTagFromIndex, m_objWorkings.Count() - intTagFromIndex)

                        m_objWorkings.Add(strTagClosingNeeded)


                    End If
                    ' Else the appendList deosn t contain the corresponding start tag (e.g. appendList may contain "</b>" when looking for "</i>") - so just ignore this tag 
                End If
            Else
                ' Note that text is not appended to the appendList here - instead, tidyText extracts the text from between tags as needed 
                'TEXT.

                m_objWorkings.Add(strTmp)

            End If
        Next
    End Sub

    ''' <summary> 
    ''' Re-constructs the final HTML source (after reformatting) 
    ''' </summary> 
    Private Shared Sub BuildReturnString()

        m_strFinalHTML = ""

        ' Start tags still open at this point are left out but their text is kept, so "<b>x"
        ' becomes "x".
        If Not m_objWorkings Is Nothing Then

            For Each strTmp As String In m_objWorkings
                Dim blnAppend As Boolean = False

                If IsTag(strTmp) Then

                    'only want to build text and self closed tags
                    If IsWellFormedAndClosed(strTmp) Then

                        blnAppend = True

                    End If
                Else
                    blnAppend = True

                End If

                If blnAppend = True Then
                    m_strFinalHTML = m_strFinalHTML & strTmp
                End If

            Next
        End If

    End Sub

    ''' <summary> 
    ''' Find whether the characters are tags. 
    ''' </summary> 
    Private Shared Function IsTag(ByVal strInput As String) As Boolean
        If strInput.StartsWith("<") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary> 
    ''' Find whether the tag is a closing tag i.e. </tag> 
    ''' </summary> 

    Private Shared Function IsClosingTag(ByVal strInput As String) As Boolean
        If strInput.StartsWith("</") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary> 
    ''' Find whether the tag is self closing tag i.e. <tag/> 
    ''' </summary> 
    Private Shared Function IsSelfClosingTag(ByVal strInput As String) As Boolean
        If strInput.StartsWith("<") AndAlso strInput.EndsWith("/>") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary> 
    ''' Will find the pairing for a tag i.e. <tag> ... ontent ... </tag> 
    ''' </summary> 
    Private Shared Function IsTagPair(ByVal strInputStart As String, ByVal strInputEnd As String) As Boolean
        ' "</i>" becomes "<i", and the start tag's name, up to its first space or ">", must be that
        ' text, so "<i>" and "<i class=x>" pair with it but "<img>" does not.
        If strInputStart.Split(" "c, ">"c)(0) = strInputEnd.Replace("</", "<").Replace(">", "") Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The element name runs up to the first space or "&gt;". For example, "&lt;a
    ''' href=x&gt;y&lt;/a&gt;" gives "&lt;a" and must end with "&lt;/a&gt;". A bare "&lt;b&gt;"
    ''' fails this test, so it counts as still open.
    ''' </summary>
    Private Shared Function IsWellFormedAndClosed(ByVal strInput As String) As Boolean

        ' Will find whether the characters are well formed tags as they will not contain "<" or ">" e.g. <a href="..."> --> <a 
        If IsSelfClosingTag(strInput) Then

            ' Assume tags like <br/> are already well-formed 
            Return True

        Else

            Dim intSpace As Integer
            Dim intCloseTag As Integer
            Dim intNextTag As Integer
            Dim strTagElement As String
            intSpace = strInput.IndexOf(" ")
            intCloseTag = strInput.IndexOf(">")

            If intSpace = -1 Then
                intNextTag = intCloseTag
            ElseIf intCloseTag = -1 Then
                intNextTag = intSpace

            ElseIf intSpace < intCloseTag Then
                intNextTag = intSpace
            Else
                intNextTag = intCloseTag
            End If

            ' intNextTag would be -1 only if there were no space and no ">". Split ends every tag
            ' entry with ">".
            strTagElement = strInput.Substring(0, intNextTag)

            If strInput.EndsWith(strTagElement.Replace("<", "</") & ">") Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

#End Region
End Class
End Namespace
