#Region "Imports"

Imports System.Text
Imports ElteNex
Imports ElteNex.GeneralUtils
Imports System.IO
Imports NHunspell
Imports QUAVOVEXLogging

#End Region ' Imports

Public Class frmSpelling

#Region "Constants"

    ''' <summary>
    ''' The designer file uses this constant for the button's initial text.
    ''' </summary>
    Private Const STR_CLOSE As String = "Close"
    Private Const STR_CANCEL As String = "Cancel"

#End Region ' Constants

#Region "Fields"

    'Set in constructor
    Private m_objSpell As Hunspell

    'In current element
    Private m_objBrowserWrongWord As HtmlElement

    'In current element
    Private m_objExternalWrongWord As HtmlElement

    'Collection of all wrong elements. Not deep copied, so referancees to the same objects as were passed into constructor.
    Private m_wrongWordCollection As Dictionary(Of HtmlElement, List(Of String())) = New Dictionary(Of HtmlElement, List(Of String()))

    Private m_strHtml As String

    'Current index of wrong wordlist
    Private m_wrongWordIndex As Integer = 0

    'Current index of wrong element. Used to index wrongWordCollection
    Private m_wrongElementIndex As Integer

    'Used to track current editing position so that when spell check dialog
    'is opened from the spell check button after "No more spelling mistakes" was already displayed,
    'this position information is used to check for additional fixes made outside of the
    'spell checker and it provides the ability for the spell checker to start from this position.
    Private m_intCurrentLoc As Integer = 0

    'For spell dictionary editing
    Private m_frmWordList As frmWordList

    'True if user updates any changes
    Private m_bIsChanged As Boolean = False

    Private m_blnIsSpellCheckComplete As Boolean = False

    Private m_blnSuppressFeedbackMessage As Boolean = False

    ''' <summary>
    ''' This is a copy of the dictionary entry, but its Key and Value are the same objects, so edits
    ''' through it reach the caller's data.
    ''' </summary>
    Private m_currentWrongElement As KeyValuePair(Of HtmlElement, List(Of String()))

    ' Create a list of controls that were edited
    Private m_lstIsChanged As List(Of String) = New List(Of String)

#End Region ' Fields

#Region "Properties"

    ReadOnly Property HTML() As String
        Get
            ' This is valid only after the preview document has loaded.
            Return Me.WebBrowser1.Document.GetElementById("div1").InnerHtml
        End Get

    End Property
    ''' <summary>
    ''' The ids of source elements that had a word replaced, each listed once.
    ''' </summary>
    ReadOnly Property LstIsChanged() As List(Of String)
        Get
            Return m_lstIsChanged
        End Get
    End Property

#End Region ' Properties

    ''' <summary>
    ''' Shared by every instance for the life of the process. The first constructor re-adds these
    ''' words to each new Hunspell object.
    ''' </summary>
    Public Shared m_ignorelist As List(Of String) = New List(Of String)

#Region "Constructors and Initialiser"

    ''' <summary>
    ''' Each value entry is {span id, word, changed flag}. Entries and elements are edited in place,
    ''' not copied.
    ''' </summary>
    Public Sub New(ByVal lstElems As Dictionary(Of HtmlElement, List(Of String())), ByVal objSpell As Hunspell, Optional ByVal blnSuppressFeedbackMessage As Boolean = False)

        ' This call is required by the Windows Form Designer.

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objSpell = objSpell

        ' Words ignored in earlier dialogs stay ignored in this one.
        For Each word As String In m_ignorelist
            m_objSpell.Add(word)
        Next

        'ElementList contains a serial list of wrong words, each as one of a triple of
        'field values. The first is which sub-element the words are in.
        'The 2nd is the wrong word itself.

        'The 3'rd element is set when this wrong word has been replaced by a correct one.

        'Populate the element index / wrong words lookup for only those elements
        'that have got spelling errors ..
        m_wrongWordCollection = lstElems

        LoadNextElement()


        m_blnSuppressFeedbackMessage = blnSuppressFeedbackMessage

    End Sub

    Public Sub New(ByVal strHtml As String, ByVal objSpell As Hunspell, Optional ByVal blnSuppressFeedbackMessage As Boolean = False)

        ' This call is required by the Windows Form Designer.

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objSpell = objSpell
        m_strHtml = strHtml
        If m_wrongWordCollection.Count > 0 Then
            LoadNextElement()
        End If

        m_blnSuppressFeedbackMessage = blnSuppressFeedbackMessage

    End Sub

    Private Sub LoadNextElement()

        'Get the element at the current element index.
        m_currentWrongElement = m_wrongWordCollection.Skip(m_wrongElementIndex).First

        'Ensure that the wrong word index is always reset
        m_wrongElementIndex += 1
        m_wrongWordIndex = 0

        'This is the HTML Template for displaying the wrong words. If we decide to change the way the
        'Wrong words are displayed, we just need to change this small template, and not write code.
        Dim strHTML As String = My.Resources.SuggestionTemplate

        'Insert the HTML of the actual div we are checking, into the right place in the HTML template.
        strHTML = strHTML.Replace("#CONTENT#", m_currentWrongElement.Key.InnerHtml)
        strHTML = strHTML.Replace("#JQUERY#", GeneralUtils.JavaScriptResources.JQuery)
        Dim objMs As MemoryStream = New MemoryStream(System.Text.Encoding.Default.GetBytes(strHTML))
        ' The document loads asynchronously. The word is shown only when DocumentCompleted fires,
        ' not during the constructor.
        Me.WebBrowser1.DocumentStream = objMs

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        'When the doc completed has been raised, we can show the first wrong word ..
        Dim objDiv1 As HtmlElement = Me.WebBrowser1.Document.GetElementById("Div1")

        ShowWrongWord(m_wrongWordIndex)
        btnIgnore.Focus()

    End Sub

    Private Sub ShowWrongWord(ByVal whichElement As Integer)

        'Shows the next wrong word, provided that that word is still classed as a wrong word - which
        'it may not be, if the user has changed it to a correct word ...

        lbSuggestions.Items.Clear()

        btnIgnore.Enabled = True
        btnIgnoreAll.Enabled = True
        btnAddToDictionary.Enabled = True
        btnChangeAll.Visible = True

        'Note we always have a valid object here. When there are no more wrong words left, this function is not called!

        'Is there a wrong Word, after this one - ie does its triple start with an element index and wrong word?
        If whichElement < (m_currentWrongElement.Value.Count) Then

            m_objBrowserWrongWord = Me.WebBrowser1.Document.GetElementById(m_currentWrongElement.Value(whichElement)(0))
            ' The n-th span in the source element must belong to the n-th entry in the word list,
            ' or the change is written to the wrong word.
            m_objExternalWrongWord = m_currentWrongElement.Key.GetElementsByTagName("span")(whichElement)

            'Is the wrong word now correctly spelt? If so, we move to the next word.
            'Only if it is still classed as a Wrong Word, do we populate the (rest of the) wrong-word form.
            If Not m_objSpell.Spell(m_currentWrongElement.Value(whichElement)(1)) Then

                'Highlight the word being checked.
                m_objBrowserWrongWord.Style = "color: red; background: url(underline.gif) bottom repeat-x;"
                m_objBrowserWrongWord.ScrollIntoView(True)

                'OK so we need to populate the lstSuggestions ListBox with the suggestions for changes ..
                'and select the first one only.
                For Each strWord As String In m_objSpell.Suggest(m_currentWrongElement.Value(whichElement)(1))
                    lbSuggestions.Items.Add(strWord)
                Next

                If lbSuggestions.Items.Count > 0 Then
                    ' Moving the selection from -1 to 0 raises SelectedIndexChanged, which is what
                    ' enables Change All.
                    lbSuggestions.SelectedIndex = 0
                End If

                btnChange.Enabled = True

                'No Spelling Suggestions is causing unhelpful regex exception
                If lbSuggestions.Items.Count = 0 Then
                    lbSuggestions.Items.Add("(No Spelling Suggestions)")
                    ' The placeholder can't be selected, so it can never be used as replacement
                    ' text. The Ignore and Add buttons set the mode back to One.
                    lbSuggestions.SelectionMode = SelectionMode.None
                    btnChange.Enabled = False
                    btnChangeAll.Enabled = False
                End If
            Else

                MoveToTheNextWrongWord()
                Exit Sub

            End If

        Else ' There is No valid Wrong Word after this on in any SUBdiv, in this particular DIV

            ' m_wrongElementIndex already points at the next element, because LoadNextElement
            ' advances it.
            If m_wrongElementIndex < m_wrongWordCollection.Count Then
                LoadNextElement()
            Else
                ' Disable the Ignore, Ignore All, Add to Dictionary and Change buttons when the wordlist
                ' is exhausted.
                m_blnIsSpellCheckComplete = True
                btnIgnore.Enabled = False
                btnIgnoreAll.Enabled = False
                btnAddToDictionary.Enabled = False
                btnChange.Enabled = False
                btnChangeAll.Enabled = False
                btnCloseOrCancel.Text = STR_CLOSE

                ' Setting DialogResult on a form shown with ShowDialog closes it.
                Me.DialogResult = DialogResult.OK
            End If
        End If

    End Sub

    Private Sub MoveToTheNextWrongWord()

        Try


            ' The highlight is cleared before advancing, so only the current word stays marked.
            m_objBrowserWrongWord.Style = ""

            'Remove highlighting from the corresponding word in the browser.
            If Not m_objBrowserWrongWord.GetAttribute("className") Is Nothing Then
                m_objBrowserWrongWord.SetAttribute("className", "")
            End If

            m_wrongWordIndex += 1

            'Somehow show the next wrong word in the html page, if there is one, and
            'handle moving to the next element if there isn't ...
            ShowWrongWord(m_wrongWordIndex)



        Catch ex As UnauthorizedAccessException

            ' Only this exception type is caught; any other propagates to the button handler.
            Logging.WriteLogEntry(Logging.enumItemSeverity.Warning, "MoveToTheNextWrongWord() unauthorized access exception thrown in spell-check. Unable to move to next element.")

        End Try

    End Sub

    Private Sub btnIgnore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnore.Click

        lbSuggestions.SelectionMode = SelectionMode.One

        ' Only this occurrence is skipped; later occurrences are still shown.

        'Show the next wrong word, after this one, in this div,if there is one and it still wrong.
        MoveToTheNextWrongWord()

    End Sub

    Private Sub btnIgnoreAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIgnoreAll.Click

        lbSuggestions.SelectionMode = SelectionMode.One

        m_objSpell.Add(m_objBrowserWrongWord.InnerText)
        m_ignorelist.Add(m_objBrowserWrongWord.InnerText)

        MoveToTheNextWrongWord()

    End Sub

    Private Sub btnAddToDictionary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddToDictionary.Click

        SpellcheckManager.AddToCustomDictionary(m_objBrowserWrongWord.InnerText, m_objSpell)
        lbSuggestions.SelectionMode = SelectionMode.One
        MoveToTheNextWrongWord()

    End Sub

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click

        Try

            ' A failed change is logged and swallowed, and the dialog still moves on to the next
            ' word.
            changeCurrent()
        Catch ex As Exception
            Logging.WriteLogEntry(ex)
        End Try


        'Show the next wrong word, after this one, in this div,if there is one and it still wrong.
        MoveToTheNextWrongWord()

    End Sub

    Private Sub changeCurrent()

        'Replace the (IE-highlighted-as-incorrect) word in the browser
        m_objBrowserWrongWord.InnerText = lbSuggestions.SelectedItem.ToString()
        m_objExternalWrongWord.InnerText = lbSuggestions.SelectedItem.ToString()

        'Change the highlighted-as-incrrect word, in the data structure that keeps track of it
        m_currentWrongElement.Value(m_wrongWordIndex)(2) = True


        ' Adds Id of changed element to list to be used to remove from appropriate abbreviations list
        If Not m_lstIsChanged.Contains(m_currentWrongElement.Key.Id) Then
            ' Each element id is recorded only once, however many of its words change.
            m_lstIsChanged.Add(m_currentWrongElement.Key.Id)
        End If

    End Sub

    Private Sub btnChangeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeAll.Click

        ' The word is read from the preview before changeAll runs, because changeCurrent inside it
        ' overwrites that text with the replacement.
        changeAll(m_objBrowserWrongWord.InnerText, lbSuggestions.SelectedItem.ToString())

        MoveToTheNextWrongWord()
    End Sub

    Private Sub changeAll(ByVal word As String, ByVal newWord As String)

        'Change all occurrences of word within the current sub element
        changeCurrent()

        'Set each corresponding item in the wrong words list to clean
        For Each elem As String() In m_currentWrongElement.Value

            ' IndexOf compares the arrays by reference, so it returns this entry's own position.
            ' Entries before the current word are left as the user already handled them.
            Dim index As Integer = m_currentWrongElement.Value.IndexOf(elem)

            If elem(1) = word AndAlso index >= m_wrongWordIndex Then

                'Change the actual string in the data structure holding info on which words are wrong.
                'Also in the form of sub-elements.
                elem(1) = newWord

                'Change the corresponding value in the data structure holding the wrong words as sub HTML
                'sub-element , so that these are in the same state as the Class Level objects.
                m_currentWrongElement.Key.GetElementsByTagName("span")(elem(0)).InnerText = newWord


                'Change HTML source widow.
                Me.WebBrowser1.Document.GetElementById(m_currentWrongElement.Value.Item(index)(0)).InnerText = newWord

                elem(2) = True

                ' Adds Id of changed element to list to be used to remove from appropriate abbreviations list
                If Not m_lstIsChanged.Contains(m_currentWrongElement.Key.Id) Then
                    m_lstIsChanged.Add(m_currentWrongElement.Key.Id)
                End If

            End If

        Next

        'Change all occurrences of word in all other subsequent elements.
        For i As Integer = 0 To m_wrongWordCollection.Count - 1

            'Only check subsequent elements
            If i >= m_wrongElementIndex Then

                Dim kvp As KeyValuePair(Of HtmlElement, List(Of String())) = (m_wrongWordCollection.Skip(i).First)

                For Each elem As String() In kvp.Value

                    'Change the actual string in the data structure holding info on which words are wrong.
                    'Also in the form of sub-elements.
                    If elem(1) = word Then

                        elem(1) = newWord

                        'Change the corresponding value in the data structure holding the wrong words as sub HTML
                        'sub-element , so that these are in the same state as the Class Level objects.
                        kvp.Key.GetElementsByTagName("span")(elem(0)).InnerText = newWord

                        elem(2) = True

                        ' Adds Id of changed element to list to be used to remove from appropriate abbreviations list
                        If Not m_lstIsChanged.Contains(kvp.Key.Id) Then
                            m_lstIsChanged.Add(kvp.Key.Id)
                        End If

                    End If
                Next
            End If
        Next

    End Sub


    Private Sub btnCloseOrCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseOrCancel.Click

        'User wants to stop the spell check and actions taken so far.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnEditWordList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditWordList.Click

        'Launch the wordlist dialog ..

        ' Given that we have to pass in a Hunspell object to the constructor, the updating of the
        ' spell dictionary is better off outside of this form.

        m_frmWordList = New frmWordList(m_objSpell)
        ' The word list form may replace the Hunspell object. ResetSpellChecker adopts the new one
        ' and forwards the event so the owner can adopt it too.
        AddHandler m_frmWordList.ResetSpellCheckerInParent, AddressOf ResetSpellChecker

        m_frmWordList.ShowDialog(Me)

        RemoveHandler m_frmWordList.ResetSpellCheckerInParent, AddressOf ResetSpellChecker
        m_frmWordList.Dispose()

    End Sub

    Private Sub ResetSpellChecker()

        m_objSpell = m_frmWordList.SpellChecker
        RaiseEvent ResetSpellCheckerInParent()
    End Sub

    Private Sub lbSuggestions_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbSuggestions.SelectedIndexChanged

        'If exactly one item is selected, the change buttons are enabled; otherwise they are disabled.

        If lbSuggestions.SelectedItems.Count = 1 Then
            btnChange.Enabled = True
            btnChangeAll.Enabled = True
        Else '(No Spelling Suggestions is causing unhelpful regex exception: disable more controls if no suggestions to select from
            btnChange.Enabled = False
            btnChangeAll.Enabled = False
        End If

    End Sub

    Private Sub frmSpelling_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' KeyPreview is on, so F1 reaches the form even when a child control has focus.
        If e.KeyCode = Keys.F1 Then

            'Open web page.
            ElteNex.Help.HelpManager.ShowSupportWebsite(Me.Name)
        End If

    End Sub

#End Region ' Initialiser

#Region "Events"

    Public Event ResetSpellCheckerInParent()

#End Region

End Class
