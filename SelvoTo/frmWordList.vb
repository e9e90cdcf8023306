' Lets the user browse and edit spellchecker word lists in a list view, then rebuild the Hunspell
' instance from them. Picking an entry in cboSelectDictionary loads the custom or QUAVOVEX list
' from SpellcheckManager once, keeps it in a field and passes the rows to PopulateListView. Add
' and Delete change only the cached custom list and the visible items. Nothing reaches the
' spellchecker until OK replaces the Hunspell object, loads every custom word into it and raises
' ResetSpellCheckerInParent.
Imports SelvoTo.SpellcheckManager
Imports NHunspell
Imports ElteNex
Imports ElteNex.Settings
''' <summary>
''' The ToString names of these values, such as "CustomDictionary", are stored as the second element
''' of each word row and compared against when rows are shown.
''' </summary>
Public Enum enuDictionary
    CustomDictionary = 0
    QUAVOVEXDictionary = 1
    AllDictionary = 2
End Enum
Public Class frmWordList

    ''' <summary>
    ''' The rows last shown. In the Custom view this is the same list object as m_strWordsCustom; in
    ''' the All view it is a merged copy.
    ''' </summary>
    Private m_strWordsToPopulate As List(Of String())
    ''' <summary>
    ''' Stays Nothing until the combo first selects Custom or All. Add, Delete and OK all index it,
    ''' so a dictionary must be chosen before they run.
    ''' </summary>
    Private m_strWordsCustom As List(Of String())
    Private m_strWordsQUAVOVEX As List(Of String())
    Private m_strWordsAll As List(Of String())
    ''' <summary>
    ''' The field is replaced on OK. Because the constructor only copies the reference, the caller's
    ''' own variable still points to the disposed instance, so the parent should reread
    ''' SpellChecker.
    ''' </summary>
    Private m_objSpell As Hunspell

    ''' <summary>
    ''' These strings are compared with cboSelectDictionary.SelectedItem and must match the combo's
    ''' item text exactly. Any other text falls through to the All branch.
    ''' </summary>
    Private Const QUAVOVEX_DICTIONARY As String = "QUAVOVEX Dictionary"
    Private Const CUSTOM_DICTIONARY As String = "Custom Dictionary"
    Private Const ALL_DICTIONARY As String = "All Dictionary"

    Public Event ResetSpellCheckerInParent()

    ReadOnly Property SpellChecker As Hunspell
        Get
            Return m_objSpell
        End Get
    End Property

    Sub New(ByRef objSpell As Hunspell)
        InitializeComponent()
        m_objSpell = objSpell
    End Sub

    ''' <summary>
    ''' Builds every item first and then swaps them into lvWords inside one BeginUpdate/EndUpdate
    ''' block, so the list redraws once rather than once per word.
    ''' </summary>
    Private Sub PopulateListView(strWords As List(Of String()))

        Dim objTempList As New List(Of ListViewItem)
        Cursor.Current = Cursors.WaitCursor

        For intcount As Integer = 0 To strWords.Count - 1
            Dim objItem As New System.Windows.Forms.ListViewItem()

            objItem.Text = strWords(intcount)(0)
            objItem.SubItems.Add(strWords(intcount)(1))
            ' Only rows tagged "QUAVOVEXDictionary" get grey text, which marks them as read-only.
            If strWords(intcount)(1) = enuDictionary.QUAVOVEXDictionary.ToString() Then
                objItem.ForeColor = Color.DarkGray
            End If
            objTempList.Add(objItem)

        Next

        lvWords.BeginUpdate()
        lvWords.Items.Clear()
        lvWords.Items.AddRange(objTempList.ToArray)
        lvWords.EndUpdate()

        Cursor.Current = Cursors.Default

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        Dim strTrimmedWord As String = Trim(txtWord.Text)
        Dim dblFound As Boolean

        If String.IsNullOrWhiteSpace(strTrimmedWord) = False Then
            ' Duplicates are checked against the custom list only, so a word already in the
            ' QUAVOVEX dictionary can still be added.
            For intCount = 0 To m_strWordsCustom.Count - 1
                If m_strWordsCustom(intCount)(0) = strTrimmedWord Then
                    MessageBox.Show("This word already exists in the dictionary.", "Edit Word List", MessageBoxButtons.OK)
                    dblFound = True
                    Exit For
                End If
            Next

            If dblFound = False Then
                ' Clearing the old selection leaves only the new item selected.
                ' lvWords_SelectedIndexChanged then copies it into txtWord and enables Delete.
                For Each objItem As ListViewItem In lvWords.SelectedItems
                    objItem.Selected = False
                Next

                m_strWordsCustom.Add({strTrimmedWord, enuDictionary.CustomDictionary.ToString()})
                Dim objListViewItem As New ListViewItem

                objListViewItem.Text = strTrimmedWord
                objListViewItem.SubItems.Add(enuDictionary.CustomDictionary.ToString())
                objListViewItem.Selected = True
                lvWords.Items.Add(objListViewItem)
            End If
        End If

    End Sub


    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim strTrimmedWord As String = Trim(txtWord.Text)

        ' Numeric input is ignored without any message.
        If strTrimmedWord IsNot "" AndAlso Not IsNumeric(strTrimmedWord) Then
            Dim dblFound As Boolean = False

            For intCount = 0 To m_strWordsCustom.Count - 1
                If m_strWordsCustom(intCount)(0) = Trim(strTrimmedWord) Then
                    ' Exit For follows straight after, so the indices shifted by RemoveAt are
                    ' never read.
                    m_strWordsCustom.RemoveAt(intCount)
                    ' Removes the first list item whose text matches. In the Custom view the list
                    ' view mirrors m_strWordsCustom.
                    For Each objItem As ListViewItem In lvWords.Items
                        If objItem.Text = strTrimmedWord Then
                            lvWords.Items.Remove(objItem)
                            Exit For
                        End If
                    Next
                    txtWord.Text = String.Empty
                    lvWords.SelectedItems.Clear()
                    dblFound = True
                    Exit For
                End If
            Next

            If dblFound = False Then
                MessageBox.Show("This word does not exists in the dictionary.", "Edit Word List", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim strAffPath As String = SpellCheckerSettings.HunspellAffPath("en_GB", "en_GB.aff")
        Dim strDicPath As String = SpellCheckerSettings.HunspellDicPath("en_GB", "en_GB.dic")

        ' The new instance is built from the base en_GB files, so deleted custom words no longer
        ' count as correct. Only the remaining custom words are added back below.
        m_objSpell.Dispose()
        m_objSpell = New Hunspell(strAffPath, strDicPath)

        ' The array grows by one slot per word, so three custom words give a length of 3. If the
        ' custom list is empty it stays Nothing when passed on.
        Dim m_strAllWords() As String = Nothing
        For i As Integer = 0 To m_strWordsCustom.Count - 1
            ReDim Preserve m_strAllWords(i)
            m_strAllWords(i) = m_strWordsCustom(i)(0)
        Next

        SpellcheckManager.AddToCustomDictionary(m_strAllWords, m_objSpell, False)

        RaiseEvent ResetSpellCheckerInParent()
        Me.Close()
    End Sub

    Private Sub cboSelectDictionary_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSelectDictionary.SelectedIndexChanged
        If cboSelectDictionary.SelectedItem = CUSTOM_DICTIONARY Then
            If m_strWordsCustom Is Nothing Then
                m_strWordsCustom = SpellcheckManager.GetWordsFromDictionary(enuDictionary.CustomDictionary)
            End If
            m_strWordsToPopulate = m_strWordsCustom
            btnAdd.Enabled = True
            btnDelete.Enabled = True
        ElseIf cboSelectDictionary.SelectedItem = QUAVOVEX_DICTIONARY Then
            If m_strWordsQUAVOVEX Is Nothing Then
                m_strWordsQUAVOVEX = SpellcheckManager.GetWordsFromDictionary(enuDictionary.QUAVOVEXDictionary)
            End If
            m_strWordsToPopulate = m_strWordsQUAVOVEX
            btnAdd.Enabled = False
            btnDelete.Enabled = False
        Else ' All Dictionary
            ' The merged list is rebuilt on every selection: custom words first, then QUAVOVEX
            ' words, each tagged with its source name.
            Dim objListToPopulate As New List(Of String())

            If m_strWordsCustom Is Nothing Then
                m_strWordsCustom = SpellcheckManager.GetWordsFromDictionary(enuDictionary.CustomDictionary)
            End If

            For intCount = 0 To m_strWordsCustom.Count - 1
                objListToPopulate.Add({m_strWordsCustom(intCount)(0), enuDictionary.CustomDictionary.ToString()})
            Next

            If m_strWordsQUAVOVEX Is Nothing Then
                m_strWordsQUAVOVEX = SpellcheckManager.GetWordsFromDictionary(enuDictionary.QUAVOVEXDictionary)
            End If

            For intCount = 0 To m_strWordsQUAVOVEX.Count - 1
                objListToPopulate.Add({m_strWordsQUAVOVEX(intCount)(0), enuDictionary.QUAVOVEXDictionary.ToString()})
            Next

            m_strWordsToPopulate = objListToPopulate
            ' The All view is read-only because Add and Delete act only on the custom list.
            btnAdd.Enabled = False
            btnDelete.Enabled = False
        End If
        PopulateListView(m_strWordsToPopulate)
    End Sub

    Private Sub lvWords_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvWords.SelectedIndexChanged
        If lvWords.SelectedItems.Count > 0 Then
            txtWord.Text = lvWords.SelectedItems(0).Text
        End If
        ' Delete's state follows the selection only in the Custom view. The other views keep it
        ' disabled.
        If cboSelectDictionary.SelectedItem = CUSTOM_DICTIONARY Then
            If lvWords.SelectedItems.Count = 0 Then
                btnDelete.Enabled = False
            Else
                btnDelete.Enabled = True
            End If
        End If
    End Sub

    Private Sub frmWordList_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' Passes this form's Name so the help page can match the screen.
            ElteNex.Help.HelpManager.ShowSupportWebsite(Name)
        End If
    End Sub


End Class
