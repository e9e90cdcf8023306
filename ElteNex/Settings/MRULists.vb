' Keeps two most-recently-used lists in the current user's registry: document paths and the
' folders that hold them. Each list is stored as values named "Item 1", "Item 2" and so on, with
' the lowest number the newest. MRUDocuments and MRUPlaces read a list back by sorting the value
' names numerically, skipping blanks and dropping case-insensitive duplicates. Each add or remove
' reads the whole list, changes it in memory, then deletes every value under the key and rewrites
' the entries numbered from 1. AddRecentDocument also pushes the file's folder onto the places
' list, and document changes refresh one shared ObservableCollection of FileInfo objects.
Imports Microsoft
Imports Microsoft.Win32
Imports System.Collections.ObjectModel

Namespace Settings
    Public MustInherit Class MRULists
        Private Const REGLOC_MRU_SETTINGS_DOCUMENTS As String = "Software\QUAVOVEX\QUAVOVEX Create\File MRU"
        Private Const REGLOC_MRU_SETTINGS_PLACES As String = "Software\QUAVOVEX\QUAVOVEX Create\Place MRU"

        ''' <summary>
        ''' Only value names that start with this exact, case-sensitive prefix count as entries, and
        ''' the number after it gives the entry's position.
        ''' </summary>
        Private Const ITEM_PREFIX As String = "Item "

        ''' <summary>
        ''' Created on the first refresh and reused after that. It is cleared and refilled rather
        ''' than replaced, so anything bound to it stays attached and receives the change
        ''' notifications.
        ''' </summary>
        Private Shared m_objObservableMRUDocuments As ObservableCollection(Of System.IO.FileInfo)

        ''' <summary>
        ''' Retrieves the list of the recently opened files (by fully qualified path)
        ''' </summary>
        ''' <remarks>
        ''' Most recently used (MRU) file list is in order of occurrence with most recent first.
        ''' </remarks>
        Public Shared ReadOnly Property MRUDocuments() As String()
            Get
                Dim objRegKey As RegistryKey = Nothing

                ' The dictionary is keyed by the lower-cased path and serves only to detect
                ' duplicates. The list keeps the original casing and the sorted order.
                Dim dictMRU As New Dictionary(Of String, String)
                Dim listMRU As New List(Of String)
                Try
                    objRegKey = Registry.CurrentUser.OpenSubKey(REGLOC_MRU_SETTINGS_DOCUMENTS, False)
                    If objRegKey IsNot Nothing Then
                        ' The list is in item order: the writers store the most recent entry as
                        ' "Item 1". (GetValueNames keeps no order on every registry, e.g. Mono's.)
                        Dim lstMRUValueNames As String() = InItemOrder(objRegKey.GetValueNames())
                        For Each strValueName As String In lstMRUValueNames
                            'only items that start with "item "
                            If strValueName.StartsWith(ITEM_PREFIX) Then
                                Dim strMRUItem As String = objRegKey.GetValue(strValueName)
                                If Not String.IsNullOrEmpty(strMRUItem) Then
                                    ' Duplicates are matched case-insensitively and the first one
                                    ' seen wins, which after sorting is the lowest-numbered,
                                    ' newest entry. For example, "Item 1" = C:\A.txt and "Item 3"
                                    ' = c:\a.txt give a single entry, C:\A.txt.
                                    If Not dictMRU.ContainsKey(strMRUItem.ToLower) Then
                                        dictMRU.Add(strMRUItem.ToLower, strMRUItem)
                                        listMRU.Add(strMRUItem)
                                    Else
                                        'duplicate?
                                    End If
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ' A registry error is logged, and whatever was collected before it is still
                    ' returned. The caller gets a possibly shorter list rather than an exception.
                    QUAVOVEXLogging.Logging.WriteLogEntry(ex)
                Finally
                    If objRegKey IsNot Nothing Then objRegKey.Close()
                End Try
                ' A missing key gives an empty array, not Nothing.
                Return listMRU.ToArray
            End Get
        End Property

        ''' <summary>
        ''' Rebuilds the collection from the registry each time. FileInfo only wraps the path, so
        ''' files that no longer exist still appear.
        ''' </summary>
        Private Shared Sub UpdateObservableMRUDocuments()
            If m_objObservableMRUDocuments Is Nothing Then
                m_objObservableMRUDocuments = New ObservableCollection(Of IO.FileInfo)
            Else
                m_objObservableMRUDocuments.Clear()
            End If
            For Each strFile As String In MRUDocuments
                m_objObservableMRUDocuments.Add(New IO.FileInfo(strFile))
            Next
        End Sub

        ''' <summary>
        ''' Every read queries the registry again, so the collection reflects writes made elsewhere,
        ''' at the cost of a Clear and a full refill on each access.
        ''' </summary>
        Public Shared ReadOnly Property ObservableMRUDocuments() As ObservableCollection(Of IO.FileInfo)
            Get
                'make sure that the MRU is up to date
                UpdateObservableMRUDocuments()
                Return m_objObservableMRUDocuments
            End Get
        End Property

        Public Shared Sub AddRecentDocument(ByVal strNewFileName As String)
            Dim iIndex As Integer = -1
            Dim bIsAtTop As Boolean = False
            Dim objMRUDocuments As New List(Of String)
            objMRUDocuments.AddRange(MRUDocuments)
            For I As Integer = 0 To objMRUDocuments.Count - 1
                If String.Compare(objMRUDocuments.Item(I), strNewFileName, True) = 0 Then
                    iIndex = I
                    Exit For
                End If
            Next

            ' For example, with [A, B, C] and the new name "b", the match is at index 1 and the
            ' list becomes [b, A, C], using the caller's casing. A new name D gives [D, A, B, C].
            If iIndex = -1 Then
                'object was not found
                objMRUDocuments.Insert(0, strNewFileName)

            ElseIf iIndex = 0 Then
                'if found at top of the list, we are done
                bIsAtTop = True
            Else
                objMRUDocuments.RemoveAt(iIndex)
                objMRUDocuments.Insert(0, strNewFileName)
            End If

            ' Nothing is written when the file is already first, but the folder update and the
            ' refresh below still run on every call.
            If Not bIsAtTop Then
                UpdateMRUDocuments(objMRUDocuments.ToArray)
            End If

            AddRecentPlace(System.IO.Path.GetDirectoryName(strNewFileName))

            UpdateObservableMRUDocuments()
        End Sub

        ''' <summary>
        ''' Removes the first case-insensitive match. The list is rewritten and the observable
        ''' collection refreshed on every call, whether or not a match was found.
        ''' </summary>
        Public Shared Sub RemoveRecentDocument(ByVal strFileName As String)
            Dim iIndex As Integer = -1
            Dim bIsAtTop As Boolean = False
            Dim objMRUDocuments As New List(Of String)
            objMRUDocuments.AddRange(MRUDocuments)
            For I As Integer = 0 To objMRUDocuments.Count - 1
                Dim strMRUItem As String = objMRUDocuments.Item(I)
                If String.Compare(strFileName, strMRUItem, True) = 0 Then
                    iIndex = I
                    Exit For
                End If
            Next

            If iIndex <> -1 Then
                objMRUDocuments.RemoveAt(iIndex)
            End If

            If Not bIsAtTop Then
                UpdateMRUDocuments(objMRUDocuments.ToArray)
                UpdateObservableMRUDocuments()
            End If
        End Sub

        ''' <summary>
        ''' Replaces the stored document list with the given array in array order, so index 0
        ''' becomes "Item 1", the newest entry.
        ''' </summary>
        Private Shared Sub UpdateMRUDocuments(ByVal objMRUDocuments As String())
            Dim iCount As Integer = 0

            Dim objRegKey As RegistryKey = Nothing
            Try
                objRegKey = Registry.CurrentUser.OpenSubKey(REGLOC_MRU_SETTINGS_DOCUMENTS, True)
                If objRegKey IsNot Nothing Then
                    'remove the existing values first
                    Dim lstMRUValueNames As String() = objRegKey.GetValueNames
                    ' Every value under the key is deleted, including any whose name lacks the
                    ' item prefix, so the key afterwards holds only what is written below.
                    For Each strValueName As String In lstMRUValueNames
                        objRegKey.DeleteValue(strValueName)
                    Next
                Else
                    'if the key was not found, creeate a new one
                    objRegKey = Registry.CurrentUser.CreateSubKey(REGLOC_MRU_SETTINGS_DOCUMENTS, RegistryKeyPermissionCheck.ReadWriteSubTree)
                End If
                'write the new values
                For Each strMRUDoc As String In objMRUDocuments
                    ' Truncates to BasicSettings.MaximumRecentDocuments. The check comes before
                    ' the increment, so with a maximum of 4 and six entries, Item 1 to Item 4 are
                    ' written and the last two are dropped. A maximum of zero or less writes
                    ' nothing.
                    If iCount >= BasicSettings.MaximumRecentDocuments Then Exit For
                    iCount += 1
                    objRegKey.SetValue(ITEM_PREFIX & iCount.ToString, strMRUDoc)
                Next
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Finally
                If objRegKey IsNot Nothing Then objRegKey.Close()
            End Try
        End Sub

        ''' <summary>
        ''' This uses the same reading rules as MRUDocuments: only "Item " values, no empties, and
        ''' case-insensitive de-duplication.
        ''' </summary>
        ''' <summary>The value names sorted by the number after "Item "; other names last.</summary>
        Private Shared Function InItemOrder(ByVal strValueNames As String()) As String()
            ' Val reads the number after the prefix, so "Item 10" sorts after "Item 2", where a
            ' plain string sort would put it first. Names without the prefix get Double.MaxValue
            ' and go last, keeping their relative order because OrderBy is stable.
            Return strValueNames.OrderBy(Function(n) If(n.StartsWith(ITEM_PREFIX), Val(n.Substring(ITEM_PREFIX.Length)), Double.MaxValue)).ToArray()
        End Function

        ''' <summary>
        ''' Reads the folder list with the same ordering, blank-skipping and case-insensitive
        ''' de-duplication rules as MRUDocuments.
        ''' </summary>
        Public Shared ReadOnly Property MRUPlaces() As String()
            Get
                Dim objRegKey As RegistryKey = Nothing
                Dim dictMRU As New Dictionary(Of String, String)
                Dim listMRU As New List(Of String)
                Try
                    objRegKey = Registry.CurrentUser.OpenSubKey(REGLOC_MRU_SETTINGS_PLACES, False)
                    If objRegKey IsNot Nothing Then
                        Dim lstMRUValueNames As String() = InItemOrder(objRegKey.GetValueNames())
                        For Each strValueName As String In lstMRUValueNames
                            'only items that start with "item "
                            If strValueName.StartsWith(ITEM_PREFIX) Then
                                Dim strMRUItem As String = objRegKey.GetValue(strValueName)
                                If Not String.IsNullOrEmpty(strMRUItem) Then
                                    strMRUItem = strMRUItem
                                    If Not dictMRU.ContainsKey(strMRUItem.ToLower) Then
                                        dictMRU.Add(strMRUItem.ToLower, strMRUItem)
                                        listMRU.Add(strMRUItem)
                                    Else
                                        'duplicate?
                                    End If
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception
                    QUAVOVEXLogging.Logging.WriteLogEntry(ex)
                Finally
                    If objRegKey IsNot Nothing Then objRegKey.Close()
                End Try
                Return listMRU.ToArray
            End Get
        End Property

        ''' <summary>
        ''' Applies the same move-to-top logic as AddRecentDocument to folder paths. Within this
        ''' class it is called only from AddRecentDocument.
        ''' </summary>
        Private Shared Sub AddRecentPlace(ByVal strNewFolderPath As String)
            Dim iIndex As Integer = -1
            Dim bIsAtTop As Boolean = False
            Dim objMRUPlaces As New List(Of String)
            objMRUPlaces.AddRange(MRUPlaces)
            For I As Integer = 0 To objMRUPlaces.Count - 1
                If String.Compare(objMRUPlaces.Item(I), strNewFolderPath, True) = 0 Then
                    iIndex = I
                    Exit For
                End If
            Next

            If iIndex = -1 Then
                'object was not found
                objMRUPlaces.Insert(0, strNewFolderPath)

            ElseIf iIndex = 0 Then
                'if found at top of the list, we are done
                bIsAtTop = True
            Else
                objMRUPlaces.RemoveAt(iIndex)
                objMRUPlaces.Insert(0, strNewFolderPath)
            End If

            If Not bIsAtTop Then
                UpdateMRUPlaces(objMRUPlaces.ToArray)
            End If
        End Sub

        ''' <summary>
        ''' Replaces the stored folder list and numbers the entries from 1 in array order. No
        ''' maximum count is applied, so every entry passed in is stored.
        ''' </summary>
        Private Shared Sub UpdateMRUPlaces(ByVal objMRUPlaces As String())
            Dim iCount As Integer = 0

            Dim objRegKey As RegistryKey = Nothing
            Try
                objRegKey = Registry.CurrentUser.OpenSubKey(REGLOC_MRU_SETTINGS_PLACES, True)
                If objRegKey IsNot Nothing Then
                    'remove the existing values first
                    Dim lstMRUValueNames As String() = objRegKey.GetValueNames
                    For Each strValueName As String In lstMRUValueNames
                        objRegKey.DeleteValue(strValueName)
                    Next
                Else
                    'if the key was not found, creeate a new one
                    objRegKey = Registry.CurrentUser.CreateSubKey(REGLOC_MRU_SETTINGS_PLACES, RegistryKeyPermissionCheck.ReadWriteSubTree)
                End If
                'write the new values
                For Each strMRUPlace As String In objMRUPlaces
                    iCount += 1
                    objRegKey.SetValue(ITEM_PREFIX & iCount.ToString, strMRUPlace)
                Next
            Catch ex As Exception
                QUAVOVEXLogging.Logging.WriteLogEntry(ex)
            Finally
                If objRegKey IsNot Nothing Then objRegKey.Close()
            End Try
        End Sub

    End Class
End Namespace
