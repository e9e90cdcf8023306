' Keeps entities in document order for an editor by holding six sorted lists, one per entity
' category, each mapping a sort key to a "SystemContentBlock_" value tagged with the entity's ID.
' The constructor seeds the lists from the page XML, and a lookup table remembers each ID's sort
' key and category. Insert, membership, position and removal calls consult that table first to
' find the right list and key. Each list holds one entry per sort key, and ordering follows the
' comparer built with "_" in the constructor.
Imports System.Text.RegularExpressions
Imports DorvaBex
Imports QuataLix

Public Class OMSystemEditorItemSorter
    Inherits QuataLix.ItemSorter

    Private m_objRootEntity As Entity
    ''' <summary>
    ''' Each of these category lists maps a sort key to an item value; the constructor puts a header
    ''' entry under key "0" whose value is "Ents_" plus the group code.
    ''' </summary>
    Private m_objSystemPerformance As SortedList(Of String, String)
    Private m_objProducts As SortedList(Of String, String)
    Private m_objFabrication As SortedList(Of String, String)
    Private m_objExecution As SortedList(Of String, String)
    Private m_objSystemCompletion As SortedList(Of String, String)
    Private m_objFM As SortedList(Of String, String)
    ''' <summary>
    ''' Keyed by entity ID text, each entry holds "SortKey" and "EntityType", so later calls can
    ''' find an entity's list and key without the Entity object.
    ''' </summary>
    Private m_objLookUpTable As Dictionary(Of String, Dictionary(Of String, Object))

    Public Sub New(objRootEnt As Entity, objSystemXML As XDocument)
        ' One comparer instance is shared by all six lists, so every category orders its keys the
        ' same way.
        Dim objComparer As New ElteNex.Util.StringComparer("_")
        m_objSystemPerformance = New SortedList(Of String, String)(objComparer)
        m_objProducts = New SortedList(Of String, String)(objComparer)
        m_objFabrication = New SortedList(Of String, String)(objComparer)
        m_objExecution = New SortedList(Of String, String)(objComparer)
        m_objSystemCompletion = New SortedList(Of String, String)(objComparer)
        m_objFM = New SortedList(Of String, String)(objComparer)
        m_objLookUpTable = New Dictionary(Of String, Dictionary(Of String, Object))
        m_objRootEntity = objRootEnt

        ' Ents elements at any depth under the page's Ents node are visited, and each one's cde
        ' attribute chooses a category.
        For Each objEnts As XElement In objSystemXML.<QUAVOVEXPage>.<Ents>...<Ents>.ToArray()
            Dim strEntsName As String = "Ents_" & objEnts.@cde
            Dim objList As SortedList(Of String, String)
            ' A missing cde converts to 0 and falls to Case Else, so that group is skipped; each
            ' code 1 to 6 may appear only once, because SortedList.Add throws on a second "0" key.
            Dim intCode As Integer = Convert.ToInt32(objEnts.@cde)
            Select Case intCode
                Case 1
                    m_objSystemPerformance.Add("0", strEntsName)
                    objList = m_objSystemPerformance
                Case 2
                    m_objProducts.Add("0", strEntsName)
                    objList = m_objProducts
                Case 3
                    m_objFabrication.Add("0", strEntsName)
                    objList = m_objFabrication
                Case 4
                    m_objExecution.Add("0", strEntsName)
                    objList = m_objExecution
                Case 5
                    m_objSystemCompletion.Add("0", strEntsName)
                    objList = m_objSystemCompletion
                Case 6
                    m_objFM.Add("0", strEntsName)
                    objList = m_objFM
                Case Else
                    Continue For
            End Select

            ' Ent elements with no SortKey child are skipped entirely, so they get neither a list
            ' entry nor a lookup entry.
            For Each objEnt As XElement In objEnts...<Ent>.ToArray()
                Dim strSortKey As String
                Dim strGuid As String = objEnt.<ID>.Value
                strSortKey = objEnt.<SortKey>.Value
                If strSortKey IsNot Nothing Then
                    AddEntityGuidToList(objList, strSortKey, strGuid)
                    If Not m_objLookUpTable.ContainsKey(objEnt.<ID>.Value) Then
                        Dim objLookup As New Dictionary(Of String, Object)
                        objLookup.Add("SortKey", strSortKey)
                        ' The type is stored here as the XML element's text, while AddEntityToList
                        ' stores an enum value; both are read back later through CType.
                        objLookup.Add("EntityType", objEnt.<type>.Value)
                        m_objLookUpTable.Add(objEnt.<ID>.Value, objLookup)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the entity's position in its category list, or -1 when its type belongs to none of
    ''' the six categories.
    ''' </summary>
    Public Overrides Function AddEntityToList(objEntity As Entity) As Integer
        Dim objList As SortedList(Of String, String)
        Select Case objEntity.Type
            Case Entity.enumEntityType.SystemPerformance
                objList = m_objSystemPerformance
            Case Entity.enumEntityType.Products
                objList = m_objProducts
            Case Entity.enumEntityType.Fabrication
                objList = m_objFabrication
            Case Entity.enumEntityType.Execution
                objList = m_objExecution
            Case Entity.enumEntityType.SystemCompletion
                objList = m_objSystemCompletion
            Case Entity.enumEntityType.FM
                objList = m_objFM
            Case Else
                Return -1
        End Select

        ' The sort key is the classification notation with underscores and each
        ' letter-plus-lowercase pair removed: "Ab_12" gives "12", while "X12" keeps its "X"
        ' because a digit follows it.
        Dim strSortKey As String = Regex.Replace(objEntity.PrimaryClassificationItem.Notation, "_|[A-Za-z][a-z]", "")
        ' An existing lookup entry is kept, so an ID first seen in the XML keeps its original sort
        ' key and type.
        If Not m_objLookUpTable.ContainsKey(objEntity.EntityID.ToString()) Then
            Dim objLookup As New Dictionary(Of String, Object)
            objLookup.Add("SortKey", strSortKey)
            objLookup.Add("EntityType", objEntity.Type)
            m_objLookUpTable.Add(objEntity.EntityID.ToString(), objLookup)
        End If
        Return AddItemToList(objList, strSortKey, "SystemContentBlock_" & objEntity.EntityID.ToString())
    End Function

    Private Function AddEntityGuidToList(objList As SortedList(Of String, String), strSortKey As String, strGuid As String) As Integer
        Return AddItemToList(objList, strSortKey, "SystemContentBlock_" & strGuid)
    End Function

    ''' <summary>
    ''' When the key already exists, the earlier value stays and its index is returned, so a second
    ''' entity with the same sort key is not stored in the list.
    ''' </summary>
    Private Function AddItemToList(objList As SortedList(Of String, String), strKey As String, strValue As String) As Integer
        If Not objList.ContainsKey(strKey) Then
            objList.Add(strKey, strValue)
        End If
        Return objList.IndexOfKey(strKey)
    End Function

    ''' <summary>
    ''' True only when the list entry under the remembered key still carries this ID; an ID whose
    ''' key is held by another entity returns False even though it is in the lookup table.
    ''' </summary>
    Public Overrides Function ContainsEntity(strGuid As String) As Boolean
        If Not m_objLookUpTable.ContainsKey(strGuid) Then
            Return False
        Else
            Dim objLookup As Dictionary(Of String, Object) = m_objLookUpTable(strGuid)
            Dim strSortKey As String = CStr(objLookup("SortKey"))
            Dim objList As SortedList(Of String, String)
            Dim enmType As Entity.enumEntityType = CType(objLookup("EntityType"), Entity.enumEntityType)
            Dim strValue As String = "SystemContentBlock_" & strGuid
            Select Case enmType
                Case Entity.enumEntityType.SystemPerformance
                    objList = m_objSystemPerformance
                Case Entity.enumEntityType.Products
                    objList = m_objProducts
                Case Entity.enumEntityType.Fabrication
                    objList = m_objFabrication
                Case Entity.enumEntityType.Execution
                    objList = m_objExecution
                Case Entity.enumEntityType.SystemCompletion
                    objList = m_objSystemCompletion
                Case Entity.enumEntityType.FM
                    objList = m_objFM
                Case Else
                    Return False
            End Select
            Return objList.ContainsValue(strValue)
        End If
    End Function

    ''' <summary>
    ''' If the ID is not in the lookup table or its type maps to no list, intIndex and strPrevGuid
    ''' are left as the caller passed them.
    ''' </summary>
    Public Overrides Sub GetEntityInsertionPoint(objEntity As Entity, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        Dim objList As SortedList(Of String, String)
        Dim strSortKey As String
        Dim enmType As Entity.enumEntityType
        Dim strGuid As String = objEntity.EntityID.ToString()
        If m_objLookUpTable.ContainsKey(strGuid) Then
            Dim objLookup As Dictionary(Of String, Object) = m_objLookUpTable(strGuid)
            strSortKey = CStr(objLookup("SortKey"))
            enmType = CType(objLookup("EntityType"), Entity.enumEntityType)
            Dim strValue As String = "SystemContentBlock_" & strGuid
            Select Case enmType
                Case Entity.enumEntityType.SystemPerformance
                    objList = m_objSystemPerformance
                Case Entity.enumEntityType.Products
                    objList = m_objProducts
                Case Entity.enumEntityType.Fabrication
                    objList = m_objFabrication
                Case Entity.enumEntityType.Execution
                    objList = m_objExecution
                Case Entity.enumEntityType.SystemCompletion
                    objList = m_objSystemCompletion
                Case Entity.enumEntityType.FM
                    objList = m_objFM
                Case Else
                    Return
            End Select
            GetItemInsertionPoint(objList, strSortKey, intIndex, strPrevGuid)
        End If
    End Sub

    ''' <summary>
    ''' strPrevGuid receives the full stored value of the previous entry, such as
    ''' "SystemContentBlock_&lt;id&gt;" or the "Ents_" header, not a bare ID.
    ''' </summary>
    Private Sub GetItemInsertionPoint(objList As SortedList(Of String, String), strKey As String, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        If objList.ContainsKey(strKey) Then
            intIndex = objList.IndexOfKey(strKey)
            ' At index 0 there is no previous entry, so intIndex becomes 0 and strPrevGuid is left
            ' unchanged.
            If intIndex > 0 Then
                strPrevGuid = objList.Values(intIndex - 1)
                Return
            End If
        Else
            ' A key missing from the list yields -1 and an empty previous value.
            intIndex = -1
            strPrevGuid = String.Empty
        End If
    End Sub

    Public Overrides Sub RemoveEntityFromList(objEntity As Entity)
        RemoveEntityGuidFromList(objEntity.EntityID.ToString())
    End Sub

    Public Overrides Sub RemoveEntityGuidFromList(strGuid As String)
        If m_objLookUpTable.ContainsKey(strGuid) Then
            Dim objLookup As Dictionary(Of String, Object) = m_objLookUpTable(strGuid)
            Dim objList As SortedList(Of String, String)
            Dim strSortKey As String = CStr(objLookup("SortKey"))
            Dim enmType As Entity.enumEntityType = CType(objLookup("EntityType"), Entity.enumEntityType)
            Dim strValue As String = "SystemContentBlock_" & strGuid
            ' The lookup entry is dropped before the list is chosen, so it is gone even when the
            ' type matches no list.
            m_objLookUpTable.Remove(strGuid)
            Select Case enmType
                Case Entity.enumEntityType.SystemPerformance
                    objList = m_objSystemPerformance
                Case Entity.enumEntityType.Products
                    objList = m_objProducts
                Case Entity.enumEntityType.Fabrication
                    objList = m_objFabrication
                Case Entity.enumEntityType.Execution
                    objList = m_objExecution
                Case Entity.enumEntityType.SystemCompletion
                    objList = m_objSystemCompletion
                Case Entity.enumEntityType.FM
                    objList = m_objFM
                Case Else
                    Return
            End Select
            ' The list entry is removed only when its value carries this ID, so a sort key held by
            ' another entity survives.
            If objList.ContainsKey(strSortKey) AndAlso objList(strSortKey) = strValue Then RemoveItemFromList(objList, strSortKey)
        End If
    End Sub

    Private Sub RemoveItemFromList(objList As SortedList(Of String, String), strKey As String)
        If objList.ContainsKey(strKey) Then
            objList.Remove(strKey)
        End If
    End Sub

    ''' <summary>
    ''' Only references are cleared here; each list and the lookup table become Nothing, so any call
    ''' after disposal on a cleared field fails.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            m_objRootEntity = Nothing
            m_objSystemPerformance = Nothing
            m_objProducts = Nothing
            m_objFabrication = Nothing
            m_objExecution = Nothing
            m_objSystemCompletion = Nothing
            m_objLookUpTable = Nothing
        End If
    End Sub
End Class
