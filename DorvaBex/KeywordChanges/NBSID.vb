Namespace KeywordChanges
<Obsolete("This needs refactoring for 1.5 - calls deprecated functionality", True)>
Public Class NBSID

    ' private member variables
    Private m_intKeywordLevel As Integer

    Private m_strSection As String
    Private m_strClause As String

    Private m_strFirstLevel As String       ' 0_67654, so 0 is always first level
    Private m_strSecondLevel As String
    Private m_strThirdLevel As String

#Region "constructor-deconstructor"

    ' constructor
    Public Sub New(strFullNbsId As String)
        ' Empty entries are dropped, so doubled or trailing underscores do not shift the parts. At
        ' least five parts are needed, or the indexing below throws.
        Dim arrSplitString = strFullNbsId.Split("_".ToCharArray(), System.StringSplitOptions.RemoveEmptyEntries)
        ' The first four parts are section and clause, so "a_b_c_d_e" is level 1 and
        ' "a_b_c_d_e_f_g" is level 3. More parts give a level above 3.
        KeywordLevel = arrSplitString.Length - 4

        m_strSection = arrSplitString(0) & "_" & arrSplitString(1) & "_" & arrSplitString(2)
        m_strClause = arrSplitString(3)

        m_strFirstLevel = arrSplitString(4)

        If KeywordLevel > 1 Then
            m_strSecondLevel = arrSplitString(5)

            If KeywordLevel > 2 Then
                m_strThirdLevel = arrSplitString(6)
            End If
        End If

    End Sub

#End Region

#Region "equals"

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim isEqual = False
        ' Equality is by the rebuilt string, so ids parsed from texts that differ only in empty
        ' segments compare equal.
        If obj IsNot Nothing AndAlso TypeOf (obj) Is NBSID Then
            Dim nbsidOther = DirectCast(obj, NBSID)
            isEqual = (ToString() = nbsidOther.ToString)
        End If

        Return isEqual

    End Function

    ''' <summary>
    ''' Calls Equals on the left operand, so that operand must not be Nothing.
    ''' </summary>
    Public Shared Operator =(id1 As NBSID, id2 As NBSID) As Boolean
        Return id1.Equals(id2)
    End Operator

    Public Shared Operator <>(id1 As NBSID, id2 As NBSID) As Boolean
        Return Not id1.Equals(id2)
    End Operator

#End Region

#Region "public properties"

    Public Property KeywordLevel As Integer
        Get
            Return m_intKeywordLevel
        End Get
        Private Set(value As Integer)
            m_intKeywordLevel = value
        End Set
    End Property

#End Region

#Region "public methods"

    ' overrides
    Public Overrides Function ToString() As String

        ' Only levels up to 3 are written back, so any parts past the seventh are lost.
        Dim strFullNBSID = m_strSection & "_" & m_strClause & "_" & m_strFirstLevel

        If KeywordLevel > 1 Then
            strFullNBSID &= "_" & m_strSecondLevel

            If KeywordLevel > 2 Then
                strFullNBSID &= "_" & m_strThirdLevel
            End If
        End If

        Return strFullNBSID
    End Function

    ' used when promoting or demoting to get the parent ID for the new keyword entry key
    ' it's a value-added method for the ideas behind this class

    Public Function GetParentID() As String

        ' Level 1 has no parent and gets an empty string, as do levels above 3.
        Dim strParentID = ""

        ' for for level 2 return the first level
        ' for level 3 return the second level
        If KeywordLevel = 2 Then
            strParentID = m_strFirstLevel
        ElseIf KeywordLevel = 3 Then
            strParentID = m_strSecondLevel
        End If

        Return strParentID

    End Function

    Public Function GetKeywordIDSimple() As String
        Dim strKeywordID = String.Empty
        ' Levels outside 1 to 3 give an empty string.
        Select Case KeywordLevel
            Case 1
                strKeywordID = m_strFirstLevel
            Case 2
                strKeywordID = m_strSecondLevel
            Case 3
                strKeywordID = m_strThirdLevel
        End Select
        Return strKeywordID
    End Function

    Public Function GetFullClauseNotation() As String
        Return m_strSection & "_" & m_strClause
    End Function

    ' used when changing parent to the parent at one level higher
    ' it will also be used to change the new level to its actual level
    ' that is, if renaming a level three keyword by changing its parent
    ' to the the level one parent of its original parent it will shift it
    ' up to level two before calling this method

    Public Sub SetNewParentAtLevel(nbsIdNewParent As NBSID, intNewLevel As Integer)

        ' Only level 3 ids are shifted. For other levels intNewLevel is ignored and only the
        ' higher keywords are replaced.
        If KeywordLevel = 3 Then  ' change the second level to the third level ID since the new parent is changing from second level to first level
            m_strSecondLevel = m_strThirdLevel
            ' With intNewLevel 2, the old third-level ID becomes the keyword ID and the old second
            ' level is dropped.
            KeywordLevel = intNewLevel
        End If

        ChangeHigherKeyword(nbsIdNewParent)

    End Sub

    ' this sees if the other is my parent

    Public Function IsChildOf(other As NBSID) As Boolean
        Dim isChild = False
        ' Any deeper id whose text starts with the other followed by an underscore matches, so a
        ' grandchild counts as well as a child.
        If KeywordLevel > other.KeywordLevel AndAlso ToString.StartsWith(other.ToString & "_") Then
            isChild = True
        End If

        Return isChild
    End Function

    ' this changes the Parent or grandparent - can be used to promote/demote if the parent is changing by promoting only, demoting only, or promoting and demoting
    Public Sub ChangeHigherKeyword(idRevisedParent As NBSID)
        ' Checked before the Select so that a third-level parent fails instead of being ignored.
        If idRevisedParent.KeywordLevel = 3 Then
            Throw New KeywordUpdateException("Attempted to modify a keyword as a child of a third level keyword.")
        End If

        ' A level 1 parent replaces only the first level, and a level 2 parent replaces the first
        ' and second. Any other level changes nothing, and section and clause are never changed.
        Select Case idRevisedParent.KeywordLevel
            Case 1
                m_strFirstLevel = idRevisedParent.GetKeywordIDSimple()
            Case 2
                m_strFirstLevel = idRevisedParent.GetParentID()
                m_strSecondLevel = idRevisedParent.GetKeywordIDSimple()
        End Select

    End Sub

    ' this changes just the grandparent
    Public Sub ChangeGrandParentKeyword(idRevisedParent As NBSID)
        If KeywordLevel <> 3 Then
            Throw New KeywordUpdateException("Attempted to change the grandparent ID of a " & If(KeywordLevel = 1, "first", "second") & " level keyword.")
        End If

        ' Takes the parent of the revised id, so a level 2 id is expected. A level 1 id would set
        ' an empty first level.
        m_strFirstLevel = idRevisedParent.GetParentID()

    End Sub

    Public Function CalculateMovementType(idMoved As NBSID) As MoveType
        Dim movementType As MoveType
        ' Identical text is tested first, so it counts as a sort order change before the
        ' equal-level branch below can match.
        If idMoved = Me Then
            movementType = MoveType.SORT_ORDER_CHANGED
        ElseIf idMoved.KeywordLevel = KeywordLevel - 1 Then
            movementType = MoveType.PROMOTE_ONE
        ElseIf idMoved.KeywordLevel = KeywordLevel - 2 Then
            movementType = MoveType.PROMOTE_TWO
        ElseIf idMoved.KeywordLevel = KeywordLevel + 1 Then
            movementType = MoveType.DEMOTE_ONE
        ElseIf idMoved.KeywordLevel = KeywordLevel + 2 Then
            movementType = MoveType.DEMOTE_TWO
        ElseIf idMoved.KeywordLevel = KeywordLevel Then ' check parents, renamed, grandparents
            If idMoved.GetKeywordIDSimple() = GetKeywordIDSimple() Then
                ' if keywords are same parent or grandparent has changed
                If idMoved.GetParentID() = GetParentID() Then
                    ' grandparent changed
                    movementType = MoveType.GRANDPARENT_CHANGED
                Else
                    ' parent moved locations - keeping same parent
                    movementType = MoveType.PARENT_CHANGED
                End If
            Else ' keywords are different so renamed not moved
                movementType = MoveType.KEYWORD_CHANGED
            End If
        End If

        Return movementType
    End Function

#End Region

End Class
End Namespace
