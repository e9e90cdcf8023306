' Maps the manager's current editor type to the ID of the object being edited, and relays
' notifications from the UI controls as the manager's own events, adding follow-up work for some
' of them. It also declares the delegate signatures those events use, and a dispose routine that
' stops notifications before releasing the objects the manager holds. ScopeEditorItemSorter keeps
' a hidden AdvTree whose node names are hyphen-separated notation keys. It nests each key under
' the node named by its leading segments and orders siblings numerically, so the tree can report
' where an item sits and which item comes before it. Parents must be added before their children:
' the constructor adds every Ents level first, then every Ent.
Imports System.Xml
Imports System.Xml.Linq
Imports QUAVOVEXLogging
Imports QUAVOVEXSpecificationUtil
Imports ElteNex
Imports QUAVOVEXSpecificationMisc
Imports QUAVOVEXSpecificationDialogs
Imports SelmeLia.MultiplayerManager
Imports DorvaBex
Imports DorvaBex.Utilities

Partial Public Class clsOMManger
    Implements IDisposable

#Region "Member Variables"

#Region "Data"

#End Region

#Region "UI & Miscellaneous"

#End Region

#End Region

    ''' <summary>
    ''' Returns a one-element list holding the ID of the object matching the editor type, or Nothing
    ''' for Clause and unrecognised types, so callers must handle Nothing. It reads the field for
    ''' that type without a null check, so that field must be set before the call.
    ''' </summary>
    Public Function GetEditorID() As List(Of Guid)
        Dim lstIDs As List(Of Guid)

        Select Case m_objEditorType
            Case ucSpecificationEditor.EditorTypes.Clause
                lstIDs = Nothing
            Case ucSpecificationEditor.EditorTypes.ProjectDetails
                lstIDs = (New Guid() {m_objSpec.JobDetailsEditorId}).ToList()
            Case ucSpecificationEditor.EditorTypes.Schedule
                lstIDs = (New Guid() {m_objSchedule.ScheduleID}).ToList()
            Case ucSpecificationEditor.EditorTypes.Scope
                lstIDs = (New Guid() {m_objSpec.ScopeEditorID}).ToList()
            Case ucSpecificationEditor.EditorTypes.System
                lstIDs = (New Guid() {m_objSystem.EntityID}).ToList()
            Case ucSpecificationEditor.EditorTypes.WorkSection
                lstIDs = (New Guid() {m_objClassificationItem.ClassificationItemID}).ToList()
            Case Else
                lstIDs = Nothing
        End Select

        Return lstIDs
    End Function

#Region "Events raised by the UI controls and forwarded on"

#Region "Specification events"

    ''' <summary>
    ''' Delegate signature for keyword updates; HandleClauseAcceptChange raises it with both flags
    ''' False.
    ''' </summary>
    Delegate Sub UpdatedKeywordEventHandler(ByVal keyword As Keyword, ByVal isStatusChanged As Boolean, ByVal isComponentChanged As Boolean)

#End Region

#Region "Validate events"

    Delegate Sub ValidateChangedEventHandler(ByVal bIsParkStatusChange As Boolean)

    ''' <summary>
    ''' Drops the sender and the user info and forwards only the park-status flag.
    ''' </summary>
    Private Sub HandleValidateChanged(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable, ByVal bIsParkStatusChange As Boolean)
        RaiseEvent ValidateChanged(bIsParkStatusChange)
    End Sub

    ''' <summary>
    ''' Forwards the suppression with no arguments, so listeners cannot see who suppressed it.
    ''' </summary>
    Private Sub HandleValidateSuppressed(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
        RaiseEvent ValidateSuppressed()
    End Sub

#End Region

    Delegate Sub ValidateSuppressedEventHandler()

#Region "Clause Events"
    ''' <summary>
    ''' Passes only the sender on; the user info is discarded.
    ''' </summary>
    Private Sub HandleClauseSwitchToUser(objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
        RaiseEvent ClauseSwitchToUser(objSender)
    End Sub

    Private Sub HandleKeywordSwitchToUser(objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
        RaiseEvent KeywordSwitchToUser(objSender)
    End Sub

    ''' <summary>
    ''' Passes only the sender on; the user info is discarded.
    ''' </summary>
    Private Sub HandleValidateAcceptReject(ByVal objSender As Object, objUserInfo As System.Collections.Hashtable)
        RaiseEvent ValidateAcceptReject(objSender)
    End Sub

    Private Sub HandleKeywordAcceptChange(objSender As Object, objUserInfo As System.Collections.Hashtable)
        RaiseEvent KeywordAcceptChange(objSender, objUserInfo)
    End Sub

    ''' <summary>
    ''' Raises the accept event first, then does the follow-up work selected by whichever keys are
    ''' present in the user info. Several keys can be handled in one call.
    ''' </summary>
    Private Sub HandleClauseAcceptChange(ByVal objSender As Object, objUserInfo As System.Collections.Hashtable)
        RaiseEvent ClauseAcceptChange(objSender, objUserInfo)

        If objUserInfo.ContainsKey("KeywordsUpdated") Then

            ' Expects the entry to hold a Guid array; the assignment converts whatever object the
            ' table returns.
            Dim arUpdatedKeywords() As System.Guid = objUserInfo("KeywordsUpdated")
            Dim objKeyword As Keyword

            For Each gID In arUpdatedKeywords

                ' Each keyword is looked up on the specification and announced with both change
                ' flags False, marking a plain content update.
                objKeyword = m_objSpec.GetKeywordByID(gID)
                RaiseEvent UpdatedKeyword(objKeyword, False, False)

            Next

        End If

        ' Only the presence of this key matters, and its value is never read. The sender is used
        ' late-bound, so it must expose EntityID.
        If objUserInfo.ContainsKey("NewClassificationItemID") Then

            'It means the clause had the CI Unknown.
            m_objSystem.RemoveReclassifiedRelatedEntity(objSender.EntityID)

        End If

        If objUserInfo.ContainsKey("ClauseRestructured") Then

            ' Re-adds the sender through AddEntity, so the sender must be a DorvaBex.Entity or the
            ' cast throws.
            AddEntity(CType(objSender, DorvaBex.Entity), objUserInfo, False, True)

        End If


    End Sub


    Private Sub HandleClauseRejectAdd(ByVal objSender As Object, objUserInfo As System.Collections.Hashtable)
        RaiseEvent ClauseRejectAdd(objSender, objUserInfo)
    End Sub


    ''' <summary>
    ''' Unlike the other handlers, this one is public and only forwards when a non-null clause list
    ''' is supplied. NewNumber is not checked: a missing key reads as Nothing from the Hashtable.
    ''' Any exception, such as the list not being a List(Of Entity), is caught, and then no event is
    ''' raised.
    ''' </summary>
    Public Sub HandleRenumberClause(ByVal objSender As Object, ByVal objUserInfo As Hashtable)
        Try
            If objUserInfo.ContainsKey("ClausesUpdated") AndAlso objUserInfo("ClausesUpdated") IsNot Nothing Then
                Dim lstClauses As List(Of Entity)
                Dim strNewNumber As String
                lstClauses = objUserInfo("ClausesUpdated")
                strNewNumber = objUserInfo("NewNumber")
                RaiseEvent ClauseRenumber(lstClauses, strNewNumber)
            End If
        Catch ex As System.Exception

        End Try
    End Sub

#End Region

#Region "Load editor events"
    Private Sub HandleLoadEditorProgress(objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
        RaiseEvent LoadEditorProgress(objSender, objUserInfo)
    End Sub

#End Region

#End Region

#Region "Event delegates"

    ''' <summary>
    ''' Signatures that handlers of the manager's events must match; most carry the sender and the
    ''' notification's user-info Hashtable unchanged.
    ''' </summary>
    Delegate Sub AddKeywordItemEventHandler(ByVal objKeyword As Keyword, ByVal elemXML As System.Xml.XmlReader, ByVal strElementID As String, ByVal strPrevElementGuid As String, ByVal strEntityID As String, ByVal intBulletOverrider As Integer)
    Delegate Sub ClauseAcceptChangeEventHandler(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub ClauseRejectAddEventHandler(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub ClauseRenumberEventHandler(ByVal lstUserClauses As List(Of Entity), ByVal strNewNumber As String)
    Delegate Sub ClauseSwitchToUserEventHandler(ByVal sender As Object)
    Delegate Sub ComplicatedKeywordUpdateEventHandler(ByVal sender As Object, ByVal e As ElteNex.QUAVOVEXSuperBoxResultEventArgs)
    Delegate Sub DrawingAndDocumentDeletedEventHandler(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub KeywordAcceptChangeEventHandler(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub KeywordMovedUpDownEventHandler(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub KeywordPromoteDemoteEventHandler(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub KeywordSwitchToUserEventHandler(ByVal sender As Object)
    Delegate Sub LoadEditorProgressEventHandler(ByVal objSender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub RefreshScheduleEventHandler(ByVal sender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub RemoveClassificationItemElementEventHandler(ByVal strNotation As String)
    Delegate Sub RemoveEntityElementEventHandler(ByVal id As String, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub RemoveKeywordEventHandler(ByVal id As String)
    Delegate Sub ScheduleDeletedEventHandler(ByVal sender As Object, ByVal objSchedule As Schedule)
    Delegate Sub SpecificationStageChangedEventHandler(ByVal objEntities As Entity(), ByVal objKeywords As Keyword())
    Delegate Sub SystemDeletedEventHandler(ByVal sender As Object, ByVal objSystem As SystemEntity)
    Delegate Sub UpdateEntityAsOfficeMasterEventHandler(ByVal entity As Entity)
    Delegate Sub UpdateEntityEventHandler(ByVal strGUID As String, ByVal objEntity As Entity, ByVal bStatusChanged As Boolean)
    Delegate Sub UpdateRelationshipKeywordsEventHandler(ByVal sender As Object, ByVal objUserInfo As System.Collections.Hashtable)
    Delegate Sub UpdatedEntityScheduleLinkEventHandler(ByVal objSLI As ScheduleLinkInfo)
    Delegate Sub ValidateAcceptRejectEventHandler(ByVal sender As Object)
    Delegate Sub WorkSectionDeletedEventHandler(ByVal sender As Object, ByVal objWorkSection As ClassificationItem)

#End Region

#Region " IDisposable Support "

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes repeated Dispose calls do nothing; it is set even when disposing is
        ' False.
        If Not Me.disposedValue Then
            If disposing Then
                ' Unregistering first means no notification handler can run against the fields
                ' cleared below.
                DorvaBex.NotificationCentre.DefaultCentre.RemoveObserver(Me)
                ' The sorter owns its tree, so it is disposed before the reference is dropped.
                If m_objSorter IsNot Nothing Then
                    m_objSorter.Dispose()
                End If
                m_objSorter = Nothing
                m_objSpec = Nothing
                m_objSystem = Nothing
                m_objClassificationItem = Nothing
                m_objSchedule = Nothing
                m_objInvokeRef = Nothing
                m_objLicenceInfo = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The managed cleanup runs through Dispose(True), then finalization is suppressed because
        ' there is nothing left for a finalizer to do.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class

''' <summary>
''' Each node's Name holds its full hyphenated key and its Text holds the last key segment, which
''' must be numeric. Its Tag holds a prefixed ID string, either "ClassificationItemKeywords_" plus a
''' notation or "SystemContentBlock_" plus an entity GUID.
''' </summary>
Public Class ScopeEditorItemSorter
    Inherits ItemSorter
    'Used to sort the adv tree that represents the scope editor.
    'The adv tree is hidden and constructed from the scope document, unless 
    'the document is a master and the switch gets flicked to tree view.

    Private m_objRootNode As New DevComponents.AdvTree.Node("root")

    ''' <summary>
    ''' Builds the tree from scope XML in two passes, so classification levels exist before any
    ''' entity looks for its parent.
    ''' </summary>
    Public Sub New(ByVal objScopeXML As XDocument)

        Dim strCAWSNotation As String = Nothing
        Dim strSortOrder As String = Nothing
        Dim strEntityGuid As String = Nothing

        For Each objLevelElem In objScopeXML...<Ents>.ToArray()
            ' The cde attribute is used as the key unchanged, so it must already be
            ' hyphen-separated to nest correctly.
            strCAWSNotation = objLevelElem.@cde

            AddClassificationItemToList(strCAWSNotation)
        Next

        For Each objEntElem As XElement In objScopeXML...<Ent>.ToArray()
            strEntityGuid = objEntElem.<ID>.Value
            ' An entity key is its notation followed by its sort order, with spaces and slashes
            ' turned into hyphens. For example, notation "12 34" with sortOrder "/5" becomes
            ' "12-34-5": a third-level node under "12-34" with text "5".
            strCAWSNotation = objEntElem.<CawsNot>.Value & objEntElem.<sortOrder>.Value
            strCAWSNotation = strCAWSNotation.Replace(" ", "-")
            strCAWSNotation = strCAWSNotation.Replace("/", "-")
            AddEntityToList(strCAWSNotation, strEntityGuid)
        Next
    End Sub

    ''' <summary>
    ''' The notation is used as the key without replacing spaces or slashes, unlike entity keys.
    ''' </summary>
    Public Function AddClassificationItemToList(ByVal objClassificationitem As ClassificationItem) As Integer
        Return AddItemToList(objClassificationitem.CAWSNotation, "ClassificationItemKeywords_" & objClassificationitem.CAWSNotation)
    End Function

    Private Function AddClassificationItemToList(ByVal strNotation As String) As Integer
        Return AddItemToList(strNotation, "ClassificationItemKeywords_" & strNotation)
    End Function

    ''' <summary>
    ''' Builds the same hyphenated key as the constructor and RemoveEntityFromList, so entries added
    ''' here can be found and removed by entity later.
    ''' </summary>
    Public Overrides Function AddEntityToList(objEntity As Entity) As Integer

        Dim strCAWSNotation As String = objEntity.CAWSNotation & objEntity.SortOrder
        strCAWSNotation = strCAWSNotation.Replace(" ", "-")
        strCAWSNotation = strCAWSNotation.Replace("/", "-")
        Return AddItemToList(strCAWSNotation, "SystemContentBlock_" & objEntity.EntityID.ToString)

    End Function

    Private Overloads Function AddEntityToList(ByVal strNotation As String, ByVal strGuid As String) As Integer

        Return AddItemToList(strNotation, "SystemContentBlock_" & strGuid)

    End Function

    ''' <summary>
    ''' Returns the sibling index of an existing node with this key. Otherwise it returns -1,
    ''' including when a new node was inserted, so -1 does not signal failure. Nothing is added if
    ''' the parent node is missing or a segment is not numeric.
    ''' </summary>
    Private Function AddItemToList(ByVal strKey As String, ByVal strValue As String) As Integer
        Dim objExistingNodes As DevComponents.AdvTree.Node()
        Dim objParentNode As DevComponents.AdvTree.Node = Nothing
        Dim intLevel As Integer
        Dim intInsertIndex As Integer
        Dim strCawsNotation As String
        Dim intReturnValue As Integer = -1

        'get the parent

        objExistingNodes = m_objRootNode.Nodes.Find(strKey, True)
        If objExistingNodes.Length = 0 Then

            Dim strParts As String()
            Dim objNewNode As DevComponents.AdvTree.Node

            strCawsNotation = String.Empty
            ' Empty segments are dropped, so "12--5" splits into two parts. Parts beyond the
            ' fourth take no part in the parent lookup or the node text, though the node's name
            ' keeps the whole key.
            strParts = strKey.Split(New Char() {"-"c}, StringSplitOptions.RemoveEmptyEntries)
            Select Case strParts.Length
                Case 1
                    strCawsNotation = strParts(0)
                    intLevel = 0
                    objParentNode = m_objRootNode
                Case 2
                    intLevel = 1
                    strCawsNotation = strParts(1)
                    ' The parent is found by name anywhere in the tree. For key "12-34", the
                    ' parent is the node named "12", and the new node's text is "34".
                    objExistingNodes = m_objRootNode.Nodes.Find(strParts(0), True)
                    If objExistingNodes.Length > 0 Then
                        objParentNode = objExistingNodes(0)
                    End If
                Case 3
                    intLevel = 2
                    strCawsNotation = strParts(2)
                    objExistingNodes = m_objRootNode.Nodes.Find(strParts(0) & "-" & strParts(1), True)
                    If objExistingNodes.Length > 0 Then
                        objParentNode = objExistingNodes(0)
                    End If
                Case Else
                    intLevel = 3
                    strCawsNotation = strParts(3)
                    objExistingNodes = m_objRootNode.Nodes.Find(strParts(0) & "-" & strParts(1) & "-" & strParts(2), True)
                    If objExistingNodes.Length > 0 Then
                        objParentNode = objExistingNodes(0)
                    End If
            End Select

            If objParentNode IsNot Nothing Then
                ' The level is passed along, but the position comes only from comparing numbers
                ' among the parent's children.
                intInsertIndex = Me.GetInsertIndex(intLevel, strCawsNotation, objParentNode.Nodes)

                If intInsertIndex > -1 Then
                    objNewNode = New DevComponents.AdvTree.Node
                    objNewNode.Name = strKey
                    objNewNode.Text = strCawsNotation
                    objNewNode.Tag = strValue
                    objParentNode.Nodes.Insert(intInsertIndex, objNewNode)
                End If
            End If
        Else
            intReturnValue = objExistingNodes(0).Index
        End If

        Return intReturnValue
    End Function

    ''' <summary>
    ''' Returns the index of the first sibling whose number is greater, so equal values go after
    ''' existing ones. For siblings 10, 20 and 30, a new value of 25 returns 2, and 40 returns 3,
    ''' which appends it. A non-numeric value, new or existing, returns -1.
    ''' </summary>
    Private Function GetInsertIndex(ByVal intLevel As Integer, ByVal strCawsNotation As String, ByVal objNodeCollection As DevComponents.AdvTree.NodeCollection) As Integer
        Dim i As Integer = 0
        Dim intParsedCaws As Integer
        Dim intNodeParsedCaws As Integer

        Try
            intParsedCaws = Convert.ToInt32(strCawsNotation)
            For Each objNode As DevComponents.AdvTree.Node In objNodeCollection
                intNodeParsedCaws = Convert.ToInt32(objNode.Text)
                If intParsedCaws.CompareTo(intNodeParsedCaws) < 0 Then
                    Return i
                End If
                i += 1
            Next
        Catch ex As Exception
            Return -1
        End Try
        Return i

    End Function

    ''' <summary>
    ''' Derives the key the same way as AddEntityToList, so an entity whose notation or sort order
    ''' changed since it was added will not be found.
    ''' </summary>
    Public Overrides Sub RemoveEntityFromList(objEntity As Entity)
        'get the key
        Dim strCAWSNotation As String = objEntity.CAWSNotation & objEntity.SortOrder
        strCAWSNotation = strCAWSNotation.Replace(" ", "-")
        strCAWSNotation = strCAWSNotation.Replace("/", "-")
        'remove it
        RemoveItemFromList(strCAWSNotation)
    End Sub

    ''' <summary>
    ''' Only the GUID is known, so the key cannot be rebuilt. It searches every node's Tag instead,
    ''' and removing the node also removes its children.
    ''' </summary>
    Public Overrides Sub RemoveEntityGuidFromList(strGuid As String)
        'get the key
        Dim strCAWSNotation As String = "SystemContentBlock_" & strGuid
        'remove it
        Dim objNode As DevComponents.AdvTree.Node = FindNodeByTag(m_objRootNode.Nodes, strCAWSNotation)
        If objNode IsNot Nothing Then
            objNode.Remove()
        End If
    End Sub

    Public Sub RemoveClassificationItemFromList(ByVal objClassificationItem As ClassificationItem)
        RemoveItemFromList(objClassificationItem.CAWSNotation)
    End Sub

    Public Sub RemoveClassificationItemFromList(ByVal strNotation As String)
        RemoveItemFromList(strNotation)
    End Sub

    ''' <summary>
    ''' Only slashes are converted here. The first node found by name is removed together with its
    ''' subtree.
    ''' </summary>
    Private Sub RemoveItemFromList(ByVal strKey As String)
        'remove it
        strKey = strKey.Replace("/", "-")
        Dim objNodes() As DevComponents.AdvTree.Node = m_objRootNode.Nodes.Find(strKey, True)
        If objNodes.Length > 0 Then
            objNodes(0).Remove()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same key derivation as AddEntityToList, so the entity must have been added first
    ''' for a position to be returned.
    ''' </summary>
    Public Overrides Sub GetEntityInsertionPoint(objEntity As Entity, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        Dim strKey As String = objEntity.CAWSNotation & objEntity.SortOrder
        strKey = strKey.Replace(" ", "-")
        strKey = strKey.Replace("/", "-")
        GetItemInsertionPoint(strKey, intIndex, strPrevGuid)
    End Sub

    Public Sub GetClassificationItemInsertionPoint(ByVal objClassificationItem As ClassificationItem, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        GetItemInsertionPoint(objClassificationItem.CAWSNotation, intIndex, strPrevGuid)
    End Sub

    ''' <summary>
    ''' Outputs the node's index among its siblings, plus the tag of the node to insert after: the
    ''' previous sibling, else a parent below the root. For children "12-10" and "12-20" under "12",
    ''' asking for "12-20" gives 1 and the tag of "12-10". Asking for "12-10" gives 0 and the tag of
    ''' "12". A first top-level node, or an unknown key, gives -1 and an empty string.
    ''' </summary>
    Private Sub GetItemInsertionPoint(ByVal strKey As String, ByRef intIndex As Integer, ByRef strPrevGuid As String)
        Dim objNodes() As DevComponents.AdvTree.Node

        objNodes = m_objRootNode.Nodes.Find(strKey, True)

        If objNodes.Length > 0 Then

            If objNodes(0).PrevNode IsNot Nothing Then

                intIndex = objNodes(0).Index
                strPrevGuid = objNodes(0).PrevNode.Tag
                ' Only a classification item's keyword tag is rewritten to the
                ' "ClassificationItem_" prefix; entity tags, and the parent tag in the next
                ' branch, are returned unchanged.
                strPrevGuid = strPrevGuid.Replace("ClassificationItemKeywords_", "ClassificationItem_")

            ElseIf objNodes(0).Parent IsNot Nothing AndAlso objNodes(0).Parent IsNot m_objRootNode Then

                intIndex = objNodes(0).Index
                strPrevGuid = objNodes(0).Parent.Tag

            Else

                intIndex = -1
                strPrevGuid = String.Empty

            End If

        Else
            intIndex = -1
            strPrevGuid = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Matches on the tag rather than the key, because only the GUID is supplied.
    ''' </summary>
    Public Overrides Function ContainsEntity(strGuid As String) As Boolean
        Dim blnReturnValue As Boolean
        Dim strCAWSNotation As String = "SystemContentBlock_" & strGuid

        If FindNodeByTag(m_objRootNode.Nodes, strCAWSNotation) IsNot Nothing Then
            blnReturnValue = True
        Else
            blnReturnValue = False
        End If

        Return blnReturnValue
    End Function

    ''' <summary>
    ''' Searches depth-first, checking each node before its children, and returns the first match.
    ''' Nodes with non-string tags are skipped.
    ''' </summary>
    Private Function FindNodeByTag(ByVal objNodes As DevComponents.AdvTree.NodeCollection, ByVal strTag As String) As DevComponents.AdvTree.Node
        For Each objNode As DevComponents.AdvTree.Node In objNodes
            If TypeOf objNode.Tag Is String AndAlso CStr(objNode.Tag) = strTag Then
                Return objNode
            End If
            Dim objFound As DevComponents.AdvTree.Node = FindNodeByTag(objNode.Nodes, strTag)
            If objFound IsNot Nothing Then
                Return objFound
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Only drops the root reference, so any later add, find or remove call on this sorter will
    ''' fail.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            m_objRootNode = Nothing
        End If
    End Sub

End Class
