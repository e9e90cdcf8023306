' Keeps the system editor's entities in six ordered lists, one per category, so that each entity's
' position and the entry just before it can be found. The constructor fills the lists from the
' page XML. Each list gets a header entry under key "0", then one "SystemContentBlock_" entry per
' entity, keyed by its sort key. A lookup table from entity ID to sort key and type lets the
' ID-only methods find the right list and key without the entity object. An entity must be in the
' lookup table before its insertion point can be found or it can be removed.
Imports ElteNex.Util
Imports DorvaBex

Public Class SystemEditorItemSorter
    Inherits ItemSorter

#Region " Member Variables "

    Private m_objSystem As SystemEntity
    ''' <summary>
    ''' Each of these six lists maps a sort key to a display value. Key "0" holds the category
    ''' header "Ents_&lt;cde&gt;", and every other key holds "SystemContentBlock_&lt;guid&gt;" for
    ''' one entity. A sort key holds at most one entity, because later adds of the same key are
    ''' ignored.
    ''' </summary>
    Private m_objSystemPerformance As SortedList(Of String, String) = New SortedList(Of String, String)(New StringComparer("_"))
    Private m_objProducts As SortedList(Of String, String) = New SortedList(Of String, String)(New StringComparer("_"))
    Private m_objFabrication As SortedList(Of String, String) = New SortedList(Of String, String)(New StringComparer("_"))
    Private m_objExecution As SortedList(Of String, String) = New SortedList(Of String, String)(New StringComparer("_"))
    Private m_objSystemCompletion As SortedList(Of String, String) = New SortedList(Of String, String)(New StringComparer("_"))
    Private m_objFM As SortedList(Of String, String) = New SortedList(Of String, String)(New StringComparer("_"))
    ''' <summary>
    ''' Maps an entity ID string to its "SortKey" and "EntityType". The type is kept as text when
    ''' read from the XML and as the enum when added through AddEntityToList; readers convert it
    ''' with CInt, so both forms work.
    ''' </summary>
    Private m_objLookUpTable As Dictionary(Of String, Dictionary(Of String, Object)) = New Dictionary(Of String, Dictionary(Of String, Object))

#End Region 'Member Variables

#Region " Constructors "

    Public Sub New(objSystem As SystemEntity, objSystemXML As XDocument)
        m_objSystem = objSystem
        ' Walks every <Ents> element at any depth beneath the page's top-level Ents, and the cde
        ' attribute of each one picks the category list.
        For Each catNode As XElement In objSystemXML.<QUAVOVEXPage>.<Ents>...<Ents>
            Dim strCategoryName As String = String.Concat("Ents_", catNode.@cde)
            Dim objSortedList As SortedList(Of String, String)

            ' A missing cde gives 0 through Convert.ToInt32 and falls to Case Else, so that
            ' category is skipped; non-numeric text throws instead. Two categories with the same
            ' cde throw on the second Add of key "0".
            Select Case Convert.ToInt32(catNode.@cde)
                Case 1 '"System Performance"
                    m_objSystemPerformance.Add("0", strCategoryName)
                    objSortedList = m_objSystemPerformance

                Case 2 '"Products"
                    m_objProducts.Add("0", strCategoryName)
                    objSortedList = m_objProducts

                Case 3 '"Fabrication"
                    m_objFabrication.Add("0", strCategoryName)
                    objSortedList = m_objFabrication

                Case 4 '"Execution"
                    m_objExecution.Add("0", strCategoryName)
                    objSortedList = m_objExecution

                Case 5 '"System Completion and Project Close Out"
                    m_objSystemCompletion.Add("0", strCategoryName)
                    objSortedList = m_objSystemCompletion

                Case 6 '"Facility Management"
                    m_objFM.Add("0", strCategoryName)
                    objSortedList = m_objFM

                Case Else
                    Continue For
            End Select

            ' Takes every <Ent> at any depth below the category, including those inside nested
            ' Ents elements.
            For Each itemNode As XElement In catNode...<Ent>
                Dim strEntSortKey As String
                Dim strEntID = itemNode.<ID>.Value
                strEntSortKey = itemNode.<SortKey>.Value

                ' If another entity already holds this sort key, the list keeps the earlier one.
                ' This ID still gets its own lookup entry below, so ContainsEntity later reports
                ' False for it.
                AddEntityGuidToList(objSortedList, strEntSortKey, strEntID)

                ' The first occurrence of an ID wins, and a repeated ID keeps its original sort
                ' key and type.
                If Not m_objLookUpTable.ContainsKey(itemNode.<ID>.Value) Then
                    Dim objLookUpItem As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
                    objLookUpItem.Add("SortKey", strEntSortKey)
                    objLookUpItem.Add("EntityType", itemNode.<type>.Value)
                    m_objLookUpTable.Add(itemNode.<ID>.Value, objLookUpItem)
                End If
            Next
        Next
    End Sub

#End Region 'Constructors

#Region " Public Methods "

    ''' <summary>
    ''' Add an entity to the appropriate sorted list on its current Type and SortKey
    ''' </summary>
    ''' <remarks>This needs refactoring for 1.5 - calls deprecated functionality</remarks>
    <Obsolete("This needs refactoring for 1.5 - calls deprecated functionality")>
    Public Overrides Function AddEntityToList(objEntity As Entity) As Integer
        Dim segment As SortedList(Of String, String)

        ' Types outside the six categories return -1 and leave both the list and the lookup table
        ' untouched.
        Select Case objEntity.Type
            Case Entity.enumEntityType.SystemPerformance
                segment = m_objSystemPerformance
            Case Entity.enumEntityType.Products
                segment = m_objProducts
            Case Entity.enumEntityType.Fabrication
                segment = m_objFabrication
            Case Entity.enumEntityType.Execution
                segment = m_objExecution
            Case Entity.enumEntityType.SystemCompletion
                segment = m_objSystemCompletion
            Case Entity.enumEntityType.FM
                segment = m_objFM
            Case Else
                Return -1
        End Select


        ' The lookup entry is created only when absent. An entity that is already known therefore
        ' keeps the sort key recorded earlier, even if its SortNotation has since changed, while
        ' the list is keyed by the current notation.
        Dim strNotation As String = objEntity.SortNotation

        'The entity should be in m_objSystem at this point, but if not, we need to look up a few things
        If Not m_objLookUpTable.ContainsKey(objEntity.EntityID.ToString) Then
            Dim objLookUpItem As Dictionary(Of String, Object) = New Dictionary(Of String, Object)
            objLookUpItem.Add("SortKey", strNotation)
            objLookUpItem.Add("EntityType", objEntity.Type)
            m_objLookUpTable.Add(objEntity.EntityID.ToString, objLookUpItem)
        End If

        ' Returns the notation's position in the list. That position may belong to another entity
        ' if the key was already taken.
        Return AddItemToList(segment, strNotation, "SystemContentBlock_" & objEntity.EntityID.ToString)
    End Function

    Private Function AddEntityGuidToList(objList As SortedList(Of String, String), strSortKey As String, strGuid As String) As Integer
        Return AddItemToList(objList, strSortKey, "SystemContentBlock_" & strGuid)
    End Function

    ''' <summary>
    ''' Adds only when the key is free, then returns the key's index in comparer order, counting the
    ''' "0" header entry. For example, with a header and two entities, a new key placed after both
    ''' returns 3.
    ''' </summary>
    Private Function AddItemToList(objList As SortedList(Of String, String), strKey As String, strValue As String) As Integer
        If Not objList.ContainsKey(strKey) Then
            objList.Add(strKey, strValue)
        End If

        Return objList.IndexOfKey(strKey)
    End Function

    ''' <summary>
    ''' Returns True only when the ID is in the lookup table and the list for its stored type holds
    ''' its "SystemContentBlock_" value. The value is searched rather than the sort key, so an
    ''' entity whose key was taken by another entity reports False.
    ''' </summary>
    Public Overrides Function ContainsEntity(strGuid As String) As Boolean
        If m_objLookUpTable.ContainsKey(strGuid) Then
            Dim objLookUpItem = m_objLookUpTable.Item(strGuid)
            Dim strSortKey = CStr(objLookUpItem.Item("SortKey"))
            Dim intEntityType = CInt(objLookUpItem.Item("EntityType"))
            Dim objList As SortedList(Of String, String)
            Dim strGuidKey = "SystemContentBlock_" & strGuid

            Select Case intEntityType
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

            Return objList.ContainsValue(strGuidKey)
        End If

        Return False
    End Function

    ''' <summary>
    ''' The sort key comes from the lookup table, but the list is chosen by the entity's current
    ''' Type. intIndex and strPrevGuid are left untouched when the ID is unknown or the type is
    ''' outside the six lists.
    ''' </summary>
    Public Overrides Sub GetEntityInsertionPoint(objEntity As Entity, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        Dim strGuid = objEntity.EntityID.ToString
        If Not m_objLookUpTable.ContainsKey(strGuid) Then Exit Sub

        Dim strSortKey As String = CStr(m_objLookUpTable(strGuid)("SortKey"))
        Dim intEntityType As Entity.enumEntityType = objEntity.Type
        Dim strGuidKey As String = "SystemContentBlock_" & strGuid

        Dim objList As SortedList(Of String, String)
        Select Case intEntityType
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
                Exit Sub
        End Select

        GetItemInsertionPoint(objList, strSortKey, intIndex, strPrevGuid)
    End Sub

    ''' <summary>
    ''' Has three outcomes. A missing key gives -1 and an empty string. A key at index 0 sets
    ''' intIndex to 0 and leaves strPrevGuid as the caller passed it. Otherwise strPrevGuid gets the
    ''' previous entry's full value, either "SystemContentBlock_&lt;guid&gt;" or the header
    ''' "Ents_&lt;cde&gt;", not a bare guid.
    ''' </summary>
    Private Sub GetItemInsertionPoint(objList As SortedList(Of String, String), strKey As String, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        If objList.ContainsKey(strKey) Then
            intIndex = objList.IndexOfKey(strKey)
            If intIndex > 0 Then
                strPrevGuid = objList.Values(intIndex - 1)
                Exit Sub
            End If
        Else
            intIndex = -1
            strPrevGuid = String.Empty
            Exit Sub
        End If
    End Sub

    Public Overrides Sub RemoveEntityFromList(objEntity As Entity)
        ' Goes through the ID, so removal uses the stored type and sort key rather than the
        ' entity's current ones.
        RemoveEntityGuidFromList(objEntity.EntityID.ToString)
    End Sub

    Public Overrides Sub RemoveEntityGuidFromList(strGuid As String)
        If m_objLookUpTable.ContainsKey(strGuid) Then
            Dim objLookUpItem = m_objLookUpTable.Item(strGuid)
            Dim strSortKey = CStr(objLookUpItem.Item("SortKey"))
            Dim intEntityType = CInt(objLookUpItem.Item("EntityType"))
            Dim objList As SortedList(Of String, String)
            Dim strGuidKey = "SystemContentBlock_" & strGuid

            ' The lookup entry is dropped before the type check, so an ID whose stored type is
            ' outside the six lists is still forgotten.
            m_objLookUpTable.Remove(strGuid)

            Select Case intEntityType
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
                    Exit Sub
            End Select

            ' Removes the entry holding this sort key only when it belongs to this entity.
            If objList.ContainsKey(strSortKey) AndAlso objList(strSortKey) = strGuidKey Then
                RemoveItemFromList(objList, strSortKey)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the key is absent, so callers need not check first.
    ''' </summary>
    Private Sub RemoveItemFromList(objList As SortedList(Of String, String), strKey As String)
        If objList.ContainsKey(strKey) Then
            objList.Remove(strKey)
        End If
    End Sub

#End Region 'Public Methods

#Region " Disposal "

    ''' <summary>
    ''' Clears references only when disposing. After that, any method that reaches the lookup table
    ''' or a cleared list throws NullReferenceException.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            m_objSystem = Nothing
            m_objSystemPerformance = Nothing
            m_objProducts = Nothing
            m_objFabrication = Nothing
            m_objExecution = Nothing
            m_objSystemCompletion = Nothing
            m_objLookUpTable = Nothing
        End If
    End Sub

#End Region 'Disposal

End Class
