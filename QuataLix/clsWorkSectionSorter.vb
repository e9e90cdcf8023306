''' <summary>
''' Keeps a work section's clause content blocks in order, mapping each clause key to an id of the
''' form "ClauseContentBlock_" plus the entity id. The constructor fills the list from the work
''' section XML. AddEntityToList and GetEntityInsertionPoint build the same key from an entity, so
''' entities line up with clauses read from the XML. Removal finds an entry by its id and then
''' removes it by key.
''' </summary>
Public Class clsWorkSectionSorter
    Inherits ItemSorter

    ''' <summary>
    ''' Orders clauses by their number first and then by suffix. Numbers compare as integers, so
    ''' clause 9 comes before clause 12, which a plain text sort would reverse. For the same number,
    ''' (12, "") sorts before (12, "|a") because the empty suffix compares lowest.
    ''' </summary>
    Public Structure WorkSectionSorterKey
        Implements IComparable(Of WorkSectionSorterKey)
        Public Sub New(ByVal number As Integer, ByVal suffix As String)
            ClauseNumber = number
            ClauseSuffix = suffix
        End Sub

        Public Function CompareTo(ByVal other As WorkSectionSorterKey) As Integer _
            Implements IComparable(Of WorkSectionSorterKey).CompareTo
            Dim result As Integer = ClauseNumber.CompareTo(other.ClauseNumber)
            If result = 0 Then
                Return ClauseSuffix.CompareTo(other.ClauseSuffix)
            Else
                Return result
            End If
        End Function

        Public ReadOnly ClauseNumber As Integer
        Public ReadOnly ClauseSuffix As String
    End Structure

    ''' <summary>
    ''' Keys are unique, so two clauses with the same number and suffix share one entry.
    ''' </summary>
    Private m_objClauses As SortedList(Of WorkSectionSorterKey, String)

    Const SUFFIX_SEPARATOR As String = "|"

    Sub New(ByVal objWorkSectionXML As XDocument)
        Dim objAlphaNumericComparer = New ElteNex.Util.StringAlphaNumericComparer("_")

        m_objClauses = New SortedList(Of WorkSectionSorterKey, String)

        ' Sort clauses.
        For Each objClause In objWorkSectionXML.Descendants("Ent")
            ' This prefix must match the one built in AddEntityToList, ContainsEntity and
            ' RemoveEntityGuidFromList, or lookups by id will miss.
            Dim strEntityID As String = "ClauseContentBlock_" & objClause.Elements("ID").Value

            ' check if this clause has a prelim caws number (if so, we're dealing with the xml of the work section from the PreliminaryEditor).
            Dim strClauseNumber As String
            ' The preliminary number, when present, takes precedence over PInf/ClsNum.
            If objClause.Elements("prelimCawsNum").FirstOrDefault IsNot Nothing Then
                strClauseNumber = objClause.Elements("prelimCawsNum").Value
            Else
                strClauseNumber = objClause.Elements("PInf").Elements("ClsNum").Value
            End If

            ' Every non-digit character is stripped before parsing, so "P12a" becomes 12. If the
            ' number has no digits, Integer.Parse receives an empty string and throws.
            Dim intNumber As Integer = Integer.Parse(Text.RegularExpressions.Regex.Replace(strClauseNumber, "[^\d]", ""))
            Dim strClauseSuffix As String = ""
            ' A suffix of "b" becomes "|b". An office master clause then gets "|bOM", or just "OM"
            ' when there is no suffix.
            If Not String.IsNullOrEmpty(objClause.Elements("PInf").Elements("ClsSuf").Value) Then
                strClauseSuffix = SUFFIX_SEPARATOR & objClause.Elements("PInf").Elements("ClsSuf").Value
            End If
            If Not String.IsNullOrEmpty(objClause.Elements("OfficeMasterID").Value) Then
                strClauseSuffix &= "OM"
            End If

            ' use a number for the clause number, and tack onto a string, instead of using a text-based sort
            Dim key As WorkSectionSorterKey = New WorkSectionSorterKey(intNumber, strClauseSuffix)
            Me.AddItemToList(m_objClauses, key, strEntityID)
        Next objClause
    End Sub

    ''' <summary>
    ''' The value is added only for a new key. For a duplicate key the existing id stays and the new
    ''' one is dropped. Either way, the method returns the key's index in sorted order.
    ''' </summary>
    Private Function AddItemToList(ByVal objList As SortedList(Of WorkSectionSorterKey, String), ByVal Key As WorkSectionSorterKey, ByVal strValue As String) As Integer

        If Not objList.ContainsKey(Key) Then
            objList.Add(Key, strValue)
        End If

        Return objList.IndexOfKey(Key)
    End Function

    ''' <summary>
    ''' Builds the key the same way as the constructor and returns the entity's sorted position.
    ''' Only preliminary entities have non-digits stripped. Any other entity's SortNumber must be a
    ''' plain integer, or Integer.Parse throws.
    ''' </summary>
    Public Overrides Function AddEntityToList(ByVal objEntity As DorvaBex.Entity) As Integer

        Dim strNumber As String = objEntity.SortNumber
        Dim intNumber As Integer
        If TypeOf (objEntity) Is DorvaBex.PreliminaryEntity Then
            intNumber = Integer.Parse(Text.RegularExpressions.Regex.Replace(objEntity.SortNumber, "[^\d]", ""))
        Else
            intNumber = Integer.Parse(objEntity.SortNumber)
        End If

        Dim suffix As String = ""
        If Not String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
            strNumber &= SUFFIX_SEPARATOR & objEntity.DisplaySuffix
            suffix = SUFFIX_SEPARATOR & objEntity.DisplaySuffix
        End If
        If objEntity.OfficeMasterID.HasValue Then
            ' The same key as New gives an office master clause read from the work section XML.
            suffix &= "OM"
        End If

        Dim key = New WorkSectionSorterKey(intNumber, suffix)
        Return Me.AddItemToList(m_objClauses, key, "ClauseContentBlock_" & objEntity.EntityID.ToString())
    End Function

    ''' <summary>
    ''' Searches the values linearly by the prefixed id.
    ''' </summary>
    Public Overrides Function ContainsEntity(ByVal strGuid As String) As Boolean
        Return m_objClauses.ContainsValue("ClauseContentBlock_" & strGuid)
    End Function

    ''' <summary>
    ''' Gives, through intIndex, the entity's sorted position and, through strPrevGuid, the id of
    ''' the entry just before it. An entity whose key is not in the list yields -1 and an empty
    ''' string.
    ''' </summary>
    Public Overrides Sub GetEntityInsertionPoint(ByVal objEntity As DorvaBex.Entity, ByRef intIndex As Integer, ByRef strPrevGuid As String)

        Dim strNumber As String = objEntity.SortNumber
        Dim intNumber As Integer
        If TypeOf (objEntity) Is DorvaBex.PreliminaryEntity Then
            intNumber = Integer.Parse(Text.RegularExpressions.Regex.Replace(objEntity.SortNumber, "[^\d]", ""))
        Else
            intNumber = Integer.Parse(objEntity.SortNumber)
        End If

        Dim suffix As String = ""
        If Not String.IsNullOrEmpty(objEntity.DisplaySuffix) Then
            strNumber &= SUFFIX_SEPARATOR & objEntity.DisplaySuffix
            suffix = SUFFIX_SEPARATOR & objEntity.DisplaySuffix
        End If
        If objEntity.OfficeMasterID.HasValue Then
            ' The same key as New gives an office master clause read from the work section XML.
            suffix &= "OM"
        End If

        Dim key = New WorkSectionSorterKey(intNumber, suffix)
        Me.GetItemInsertionPoint(m_objClauses, key, intIndex, strPrevGuid)
    End Sub

    Private Sub GetItemInsertionPoint(ByVal objList As SortedList(Of WorkSectionSorterKey, String), ByVal strKey As WorkSectionSorterKey, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        If objList.ContainsKey(strKey) Then
            intIndex = objList.IndexOfKey(strKey)
            ' At index 0 there is no previous entry, so strPrevGuid keeps whatever value the
            ' caller passed in.
            If intIndex > 0 Then
                strPrevGuid = objList.Values(intIndex - 1)
            End If
        Else
            intIndex = -1               ' We found no clause
            strPrevGuid = String.Empty
        End If
    End Sub

    Public Overrides Sub RemoveEntityFromList(ByVal objEntity As DorvaBex.Entity)
        Me.RemoveEntityGuidFromList(objEntity.EntityID.ToString())
    End Sub

    Public Overrides Sub RemoveEntityGuidFromList(ByVal strGuid As String)

        Dim objList As SortedList(Of WorkSectionSorterKey, String)
        Dim strTitle As String = "ClauseContentBlock_" & strGuid
        objList = m_objClauses

        ' The list is keyed by clause number, so finding an entry by id needs a linear value
        ' search; the matching key is then used for removal.
        Dim intIndex As Integer = objList.IndexOfValue(strTitle)
        If intIndex <> -1 Then
            Dim key As WorkSectionSorterKey = objList.Keys(intIndex)
            Me.RemoveItemFromList(objList, key)
        End If
    End Sub

    Private Sub RemoveItemFromList(ByVal objList As SortedList(Of WorkSectionSorterKey, String), ByVal strKey As WorkSectionSorterKey)
        If objList.ContainsKey(strKey) Then
            objList.Remove(strKey)
        End If
    End Sub

    ''' <summary>
    ''' Drops the reference to the list when disposing.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        If disposing Then

            m_objClauses = Nothing

        End If

    End Sub

End Class
