' Spell-checks the text of browser HtmlElements against a shared en_GB Hunspell speller and lets
' the user review the errors in a modal dialog. Spellcheck builds the speller, loads the custom
' and QUAVOVEX word files into it, and passes it to SpellCheckElement. SpellCheckElement splits
' each element's text into words and wraps unknown ones in "wrong" spans through
' HighlightMisSpelling. AssignWrongWordIDs then gives each span a "ww-" id before frmSpelling is
' shown, and ClearAllSpellCheck unwraps the spans again. The speller is created lazily and
' disposed after each Spellcheck or ShowWordList call, so words added at runtime are gone until
' the files are reloaded.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports QUAVOVEXLogging
Imports ElteNex
Imports NHunspell

Public MustInherit Class SpellcheckManager
    ''' <summary>
    ''' The speller shared by every call. It is Nothing until GetSharedSpeller succeeds, and again
    ''' after DisposeSpellChecker.
    ''' </summary>
    Private Shared m_objSpell As Hunspell
    ''' <summary>
    ''' Search offset into the current element's InnerHtml, used by HighlightMisSpelling.
    ''' SpellCheckElement resets it to 0 for each element, so repeated misspellings are found in
    ''' text order rather than always at the first occurrence.
    ''' </summary>
    Private Shared m_intCurrentLoc As Int32 = 0
    Public Delegate Sub SpellCheckCancelled()
    ''' <summary>
    ''' Raised once per reviewed element with its id, whether frmSpelling recorded a change for that
    ''' id, and its InnerHtml after the highlight spans have been removed.
    ''' </summary>
    Public Delegate Sub SpellcheckComplete(ByVal strElementID As String, ByVal bIsChanged As Boolean, ByVal strChangedHTML As String)

    ''' <summary>
    ''' Builds the speller only if none exists and both dictionary files are present. A missing file
    ''' throws into the catch, which logs it and warns the user, and the current field value is
    ''' still returned: Nothing if it was never built. Callers test for Nothing and stop.
    ''' </summary>
    Private Shared Function GetSharedSpeller() As Hunspell
        Dim strAff As String = Settings.SpellCheckerSettings.HunspellAffPath("en_GB", "en_GB.aff")
        Dim strDic As String = Settings.SpellCheckerSettings.HunspellDicPath("en_GB", "en_GB.dic")

        Try
            If File.Exists(strAff) And File.Exists(strDic) Then
                If m_objSpell Is Nothing Then
                    m_objSpell = New Hunspell(strAff, strDic)
                End If
            Else
                Throw New Exception
            End If
        Catch ex As Exception
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            MessageBox.Show("Sorry, there is a problem initialising the dictionary to perform the spell check.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Return m_objSpell
    End Function

    ''' <summary>
    ''' Releases the speller and clears the field, so the next GetSharedSpeller creates a fresh
    ''' instance without any words added in memory.
    ''' </summary>
    Private Shared Sub DisposeSpellChecker()
        If Not m_objSpell Is Nothing Then
            m_objSpell.Dispose()
            m_objSpell = Nothing
            System.GC.Collect()
        End If
    End Sub

    ''' <summary>
    ''' bCancelled is written only when the review dialog is shown. If nothing is misspelled, the
    ''' caller's value is left as it was.
    ''' </summary>
    Public Shared Sub Spellcheck(ByVal lstElems As List(Of HtmlElement), ByVal dgSpellcheckComplete As SpellcheckComplete, ByVal dgSpellcheckCancelled As SpellCheckCancelled, ByRef objOwningForm As IWin32Window, Optional ByVal blnSuppressFeedbackMessage As Boolean = False, Optional ByRef bCancelled As Boolean = False)

        'get the spell check object and load dictionary
        Dim objSpell As Hunspell = GetSharedSpeller()
        If objSpell Is Nothing Then Exit Sub
        ' Custom and QUAVOVEX words live only in the in-memory speller, and the speller is
        ' disposed after each check. They must therefore be reloaded every time.
        ReadFromCustomAndQUAVOVEXDictionary(objSpell)
        'begin spell check
        SpellCheckElement(lstElems, objSpell, dgSpellcheckComplete, dgSpellcheckCancelled, blnSuppressFeedbackMessage, bCancelled, objOwningForm)

        'dispose of speller object
        DisposeSpellChecker()
    End Sub

    ''' <summary>
    ''' Appends one word to the custom dictionary file and adds it to the given speller.
    ''' </summary>
    Public Shared Sub AddToCustomDictionary(ByVal strWord As String, ByVal objSpell As Hunspell)
        AddToCustomDictionary(New String() {strWord}, objSpell, True)
    End Sub

    ''' <summary>
    ''' With bAppend False the file is overwritten, and a Nothing word array then leaves it empty.
    ''' Each word is trimmed before it is written and added. The file must already exist, because
    ''' this never creates it.
    ''' </summary>
    Public Shared Sub AddToCustomDictionary(ByVal strWords() As String, ByVal objSpell As Hunspell, ByVal bAppend As Boolean)
        Dim strFile As String = Settings.SpellCheckerSettings.CustomDictionaryPath("en_GB")

        If File.Exists(strFile) Then
            Dim objSW As StreamWriter = New StreamWriter(strFile, bAppend, Encoding.UTF8)

            If Not strWords Is Nothing Then
                For Each strWord As String In strWords
                    objSW.WriteLine(strWord.Trim())

                    If Not objSpell Is Nothing Then
                        objSpell.Add(strWord.Trim())
                    End If
                Next
            Else
                objSW.Write("")
            End If

            objSW.Close()
            objSW.Dispose()
            objSW = Nothing
        Else
            MessageBox.Show("File does not exist.")
        End If
    End Sub

    ''' <summary>
    ''' Adds every line of each file to the speller as written, without trimming. A file that is not
    ''' found is skipped silently.
    ''' </summary>
    Public Shared Sub ReadFromCustomAndQUAVOVEXDictionary(ByRef objSpell As Hunspell)
        Dim strFileCustom As String = Settings.SpellCheckerSettings.CustomDictionaryPath("en_GB")
        Dim strFileQUAVOVEX As String = Settings.SpellCheckerSettings.QUAVOVEXDictionaryPath("en_GB")

        If File.Exists(strFileCustom) Then
            Dim objSRCustom As StreamReader = New StreamReader(strFileCustom, Encoding.UTF8)

            Try
                While Not objSRCustom.EndOfStream
                    objSpell.Add(objSRCustom.ReadLine())
                End While
            Finally
                objSRCustom.Close()
                objSRCustom.Dispose()
                objSRCustom = Nothing
            End Try
        End If

        If File.Exists(strFileQUAVOVEX) Then
            Dim objSRNBS As StreamReader = New StreamReader(strFileQUAVOVEX, Encoding.UTF8)

            Try
                While Not objSRNBS.EndOfStream
                    objSpell.Add(objSRNBS.ReadLine())
                End While
            Finally
                objSRNBS.Close()
                objSRNBS.Dispose()
                objSRNBS = Nothing
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Populates the dictionary tab of the spell check window.
    ''' </summary>
    ''' <param name="whichDictionary">Should the QUAVOVEX or custom dictionary be returned?</param>
    Public Shared Function GetWordsFromDictionary(ByVal whichDictionary As enuDictionary) As List(Of String())

        ' Any other enum value leaves the path empty, which File.Exists rejects, so an empty list
        ' is returned.
        Dim strFile As String = ""
        If whichDictionary = enuDictionary.CustomDictionary Then
            strFile = Settings.SpellCheckerSettings.CustomDictionaryPath("en_GB")
        ElseIf whichDictionary = enuDictionary.QUAVOVEXDictionary Then
            strFile = Settings.SpellCheckerSettings.QUAVOVEXDictionaryPath("en_GB")
        End If

        Dim words As List(Of String()) = New List(Of String())
        If File.Exists(strFile) Then
            Dim objSR As StreamReader = New StreamReader(strFile, Encoding.UTF8)

            While Not objSR.EndOfStream
                ' Each entry pairs a word with the dictionary's enum name, e.g. {"word",
                ' "CustomDictionary"}.
                words.Add(New String() {objSR.ReadLine(), whichDictionary.ToString})
            End While

            objSR.Close()
            objSR.Dispose()
            objSR = Nothing
        End If

        Return words
    End Function

    ''' <summary>
    ''' Removes any spell checks applied to the given HTML elements
    ''' </summary>
    Public Shared Sub ClearAllSpellCheck(ByVal lstElems As List(Of HtmlElement))
        For Each objElem As HtmlElement In lstElems
            ClearAllSpellCheck(objElem)
        Next
    End Sub

    ''' <summary>
    ''' Removes any spell checks applied to the given HTML element
    ''' </summary>
    Public Shared Sub ClearAllSpellCheck(ByVal objElem As HtmlElement)
        ' Only spans whose id starts with "ww-" (set by AssignWrongWordIDs) are unwrapped. Setting
        ' OuterHtml to InnerHtml removes the span but keeps its text.
        Dim spans As HtmlElementCollection = objElem.GetElementsByTagName("span")

        For Each objSpan As HtmlElement In spans
            If objSpan.Id.StartsWith("ww-") Then
                objSpan.OuterHtml = objSpan.InnerHtml
            End If
        Next
    End Sub

    ''' <summary>
    ''' Tags every "wrong" span with a GUID-based "ww-" id and records {id, span text, False} per
    ''' element. The Boolean is stored as the string "False" in the String array. Only elements with
    ''' at least one such span get an entry. Any exception is swallowed and the entries collected so
    ''' far are returned.
    ''' </summary>
    Public Shared Function AssignWrongWordIDs(ByVal lstElements As List(Of HtmlElement)) As Dictionary(Of HtmlElement, List(Of String()))
        Dim objReturn As Dictionary(Of HtmlElement, List(Of String())) = New Dictionary(Of HtmlElement, List(Of String()))

        Try

            For Each objElem As HtmlElement In lstElements
                Dim lstWrong As List(Of String()) = New List(Of String())

                For Each objSpan As HtmlElement In objElem.GetElementsByTagName("span")
                    If objSpan.GetAttribute("className") = "wrong" Then
                        Dim strID As String = "ww-" + Guid.NewGuid().ToString

                        objSpan.Id = strID
                        lstWrong.Add(New String() {strID, objSpan.InnerText, False})
                    End If
                Next

                If lstWrong.Count > 0 Then

                    objReturn.Add(objElem, lstWrong)

                    Dim strDirty As String = objElem.GetAttribute("isDirty")

                    ' A "True" isDirty flag is reset to "false" on elements that have errors.
                    ' Other values are left alone.
                    If Not strDirty Is Nothing And strDirty = "True" Then
                        objElem.SetAttribute("isDirty", "false")
                    End If
                End If
            Next

        Catch ex As Exception

        End Try

        Return objReturn
    End Function

    ''' <summary>
    ''' Highlights all elements first, then collects the highlights. The review dialog gets the same
    ''' speller instance, so words added there count for the rest of this check.
    ''' </summary>
    Private Shared Sub SpellCheckElement(ByVal lstElems As List(Of HtmlElement), ByVal objSpell As Hunspell, ByVal dgSpellcheckComplete As SpellcheckComplete, ByVal dgSpellcheckCancelled As SpellCheckCancelled, ByVal blnSuppressFeedbackMessage As Boolean, ByRef bCancelled As Boolean, ByRef objOwningForm As IWin32Window)
        Try
            Dim dict As Dictionary(Of HtmlElement, List(Of String())) = New Dictionary(Of HtmlElement, List(Of String()))

            'spell check any unrecognised words by wrapping them in highlight markup tags
            For Each objElem As HtmlElement In lstElems
                m_intCurrentLoc = 0
                ' Line breaks become spaces and bracketed "[!...]" markup is removed. For example,
                ' "see [!ref 12] here" becomes "see  here", and the empty token from the double
                ' space is skipped below.
                Dim strNoMarkup As String = Regex.Replace(objElem.InnerText.Replace(vbCrLf, " "), "\[![^\[]*\]", String.Empty)
                Dim bIgnore As Boolean = False

                Dim strSentenceWords() As String = strNoMarkup.Split(" "c)


                For Each strWord As String In strSentenceWords
                    bIgnore = False

                    If strWord = "" Then
                        Continue For
                    End If

                    ' Strips leading and trailing non-letters, so "(colour)," becomes "colour"
                    ' while an inner apostrophe in "don't" stays.
                    strWord = Regex.Replace(strWord, "^[^A-Za-z]+", String.Empty)
                    strWord = Regex.Replace(strWord, "[^A-Za-z]+$", String.Empty)

                    ' The ignore list on frmSpelling is matched exactly and case-sensitively
                    ' against the stripped word.
                    For Each val As String In frmSpelling.m_ignorelist
                        If val = strWord Then
                            bIgnore = True
                            Exit For
                        End If
                    Next

                    ' Spell is evaluated first, so every word is looked up even when it is on the
                    ' ignore list.
                    If Not objSpell.Spell(strWord) AndAlso Not bIgnore Then
                        HighlightMisSpelling(strWord, objElem)
                    End If
                Next
            Next

            'assign wrong words ids, then put into the dictionary
            dict = AssignWrongWordIDs(lstElems)

            'proof reading window displayed
            If dict.Count > 0 Then
                ' Shown modally over the owning window, so the elements are not touched again
                ' until the user closes it.
                Dim objProof As frmSpelling = New frmSpelling(dict, objSpell, blnSuppressFeedbackMessage)
                Dim result As DialogResult = objProof.ShowDialog(objOwningForm)

                ' Both outcomes strip the highlights and report each element. Cancelling also sets
                ' bCancelled, raises the cancel callback and suppresses the completion message.
                If result = DialogResult.OK Then
                    ClearAllSpellCheck(dict.Keys.ToList())

                    If Not dgSpellcheckComplete Is Nothing Then
                        For Each objElem As HtmlElement In dict.Keys.ToList()
                            ' LstIsChanged is filled by frmSpelling and matched here by element
                            ' id.
                            Dim bElemIsChanged As Boolean = objProof.LstIsChanged.Contains(objElem.Id)

                            dgSpellcheckComplete.Invoke(objElem.Id, bElemIsChanged, objElem.InnerHtml)
                        Next
                    End If

                    bCancelled = False
                Else
                    ClearAllSpellCheck(dict.Keys.ToList())

                    If Not dgSpellcheckComplete Is Nothing Then
                        For Each objElem As HtmlElement In dict.Keys.ToList()
                            Dim bElemIsChanged As Boolean = objProof.LstIsChanged.Contains(objElem.Id)

                            dgSpellcheckComplete.Invoke(objElem.Id, bElemIsChanged, objElem.InnerHtml)
                        Next
                    End If

                    bCancelled = True
                    If Not dgSpellcheckCancelled Is Nothing Then
                        dgSpellcheckCancelled.Invoke()
                    End If
                    blnSuppressFeedbackMessage = True
                End If

                objProof.Dispose()
                objProof = Nothing
            End If

            ' The ignore list is cleared only when the completion message is shown. When feedback
            ' is suppressed or the user cancels, ignored words carry over to the next check.
            If Not blnSuppressFeedbackMessage Then
                MessageBox.Show("The spell check is complete.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                frmSpelling.m_ignorelist.Clear()
            End If
        Catch ex As Exception
            ' Errors stop the check here. Spellcheck then continues and still disposes the
            ' speller.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Error, ex.Message)
            MessageBox.Show(ex.ToString())
            MessageBox.Show(ex.Message)
            If Not ex.InnerException Is Nothing Then
                MessageBox.Show(ex.InnerException.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Finds the next case-insensitive occurrence of the word from the shared offset. An occurrence
    ''' is accepted only if no letter or digit touches it and it is not inside a tag. The first
    ''' accepted occurrence is wrapped and the loop ends, so each call marks at most one occurrence.
    ''' Rejected occurrences are stepped over and the search continues.
    ''' </summary>
    Private Shared Sub HighlightMisSpelling(ByVal strWord As String, ByRef objElem As HtmlElement)
        Dim strStart As String = "<span class=""wrong"" >"
        Dim strEnd As String = "</span>"
        Dim intStartLoc As Int32
        Dim intEndLoc As Int32
        Dim bOK1 As Boolean = True
        Dim bOK2 As Boolean = True
        Dim intLtSignLoc As Int32
        Dim intGtSignLoc As Int32

        Do While objElem.InnerHtml.IndexOf(strWord, m_intCurrentLoc, StringComparison.CurrentCultureIgnoreCase) <> -1
            If m_intCurrentLoc > objElem.InnerHtml.Length Then
                m_intCurrentLoc = 0
            End If

            intStartLoc = objElem.InnerHtml.IndexOf(strWord, m_intCurrentLoc, StringComparison.CurrentCultureIgnoreCase)
            intEndLoc = intStartLoc + strWord.Length()
            bOK1 = True
            bOK2 = True

            ' Rejects matches inside a longer word, e.g. "teh" within "tehx".
            If (intStartLoc > 0) Then
                If Char.IsLetterOrDigit(objElem.InnerHtml(intStartLoc - 1)) Then
                    bOK1 = False
                End If
            End If

            If (intEndLoc < objElem.InnerHtml.Length()) Then
                If Char.IsLetterOrDigit(objElem.InnerHtml(intEndLoc)) Then
                    bOK2 = False
                End If
            End If

            If (bOK1 And bOK2) Then
                ' A match lies inside a tag when the last "<" before it comes after the last ">".
                ' For "<b>teh</b>" the match is at 3, the last "<" is at 0 and the last ">" at 2,
                ' so 0 <= 2 and the text is wrapped.
                intLtSignLoc = objElem.InnerHtml.Substring(0, intStartLoc).LastIndexOf("<")
                intGtSignLoc = objElem.InnerHtml.Substring(0, intStartLoc).LastIndexOf(">")

                If intLtSignLoc <= intGtSignLoc Then
                    ' The closing tag is inserted first so that intStartLoc still points at the
                    ' word for the opening insert.
                    objElem.InnerHtml = objElem.InnerHtml.Insert(intStartLoc + strWord.Length(), strEnd)
                    objElem.InnerHtml = objElem.InnerHtml.Insert(intStartLoc, strStart)

                    intStartLoc += 23
                Else
                    intStartLoc += strWord.Length
                End If
            End If

            ' The next search starts just past this point. That includes searches made by later
            ' calls for the same element.
            m_intCurrentLoc = intStartLoc + 1
            If bOK1 AndAlso bOK2 AndAlso intLtSignLoc <= intGtSignLoc Then Exit Do
        Loop
    End Sub


    ''' <summary>
    ''' Loads the speller and both word files as Spellcheck does, shows the word list modally, and
    ''' disposes the speller once the dialog closes.
    ''' </summary>
    Public Shared Sub ShowWordList(ByVal objOwner As IWin32Window)
        Dim objSpell As Hunspell = GetSharedSpeller()
        If objSpell Is Nothing Then Exit Sub
        ReadFromCustomAndQUAVOVEXDictionary(objSpell)

        Dim objFrm As frmWordList = New frmWordList(objSpell)
        objFrm.ShowDialog(objOwner)

        DisposeSpellChecker()
    End Sub
End Class
