' Represents a system outline entity in a specification and carries out whole-system operations:
' finding its children through the parent-system link table, detecting unsaved changes, removing
' it with its children, and duplicating it. Removal and duplication are built to run on a
' BackgroundWorker and report progress as a percentage plus a two-line message (heading, current
' step). Clone primes the cache once, calls CloneEntity for each copy, then posts a notification
' to the default NotificationCentre and saves the structure. CloneEntity adds each copy and its
' links with the structural save type but does not save them itself. Remove collects the system
' and its non-outline children, removes them, saves, and checks in any of those items still
' checked out.
Imports System.Linq
Imports System.Data.Common
Imports System.Data.SQLite
Imports DorvaBex.Factories
Imports DorvaBex.Data.Entities
Imports DorvaBex.Data.LookUps
Imports DorvaBex.Keywords
Imports DorvaBex.Data.LinkTables
Imports System.ComponentModel
Imports DorvaBex.Data.GuidanceNotes
Imports DorvaBex.SecurityUtility
Imports DorvaBex.Data
Imports DorvaBex.ValidateActionHelper
Imports DorvaBex.Structure
Imports DorvaBex.Data.ClassificationItems
Public Class SystemEntity
    Inherits Entity

    ''' <summary>
    ''' Instantiates a SystemEntity object linked to the given parent QUAVOVEX specification
    ''' </summary>
    ''' <param name="objParent"></param>
    ''' <remarks></remarks>
    Public Sub New(objParent As QUAVOVEXSpecObject)
        ' Links the entity to its specification through the base constructor.
        MyBase.New(objParent)
    End Sub

    ''' <summary>
    ''' Used by CloneEntity, which sets ParentSpec and every other field itself afterwards.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Function GetSystemOutline() As Entity
        ' SingleOrDefault returns Nothing when no child is a system outline, and throws when more
        ' than one is.
        Return GetAllChildEntities().SingleOrDefault(Function(x) x.Type = Entity.enumEntityType.SystemOutline)
    End Function

    Public ReadOnly Property IsDirtySpidered As Boolean
        Get
            ' All four checks are evaluated every time, before the result is combined.
            Dim objAllItems = GetParentAndChildEntites()
            Dim objDirtyCheck1 = objAllItems.Any(Function(f) f.IsDirty)
            Dim objKeywords = GetAllKeywords()
            Dim objDirtyCheck2 As Boolean = objKeywords.Any(Function(f) f.IsDirty)
            Dim objHasSaveItems As Boolean = ParentSpec.SaveListManager.HasSaveItems(EntityID)
            Dim objIsInSaveList As Boolean = ParentSpec.SaveListManager.IsInSaveList(Me)

            ' Both halves must hold: something among the entities or keywords is dirty, and the
            ' save list also holds items for this entity or contains it. Dirty data not tracked by
            ' the save list gives False.
            If (objDirtyCheck1 OrElse objDirtyCheck2) AndAlso (objHasSaveItems OrElse objIsInSaveList) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public Shared Function CreateNewEntity(objParent As QUAVOVEXSpecObject) As SystemEntity
        ' Each new system gets a fresh ID and the current time as its creation date.
        Return New SystemEntity(objParent) With {.EntityID = Guid.NewGuid(), .CreatedDate = Date.Now}
    End Function

    Public Overrides ReadOnly Property Type As Entity.enumEntityType
        Get
            Return enumEntityType.SystemOutline
        End Get
    End Property


    Public Function GetSystemXML() As System.Xml.Linq.XDocument
        Return MyBase.GetSystemXML()
    End Function

    Public Function GetSystemScopeXML() As System.Xml.Linq.XElement
        Return MyBase.GetScopeXML()
    End Function

    Public Function GetSystemXMLForRevision() As System.Xml.Linq.XDocument
        Return MyBase.GetSystemXMLForRevision()
    End Function

    Public Function GetAllChildEntities() As Entity()
        ' Only non-excluded links whose SystemID is this system count. One entry is returned per
        ' link, so two links to the same child give that child twice.
        Dim objParentSystemLinks = From l In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)().Where(Function(l) l.SystemID = EntityID AndAlso l.IsExcluded = False)
        Return (From l In objParentSystemLinks Select l.EntityLink).ToArray()
    End Function

    Public Function GetChildEntityLinkCount(ByVal childEntityID) As Integer
        ' Counts non-excluded links between this system and one given child, which shows whether
        ' the child is linked more than once.
        Return (From eli As EntityParentSystemLinkInfo In ParentSpec.CacheAccessor.Read(Of EntityParentSystemLinkInfo)() Where (eli.SystemID = EntityID AndAlso eli.EntityID = childEntityID AndAlso eli.IsExcluded = False)).Count()
    End Function


    Public Sub RemoveAsync(ByVal sender As System.ComponentModel.BackgroundWorker, ByVal e As DoWorkEventArgs)

        ' Fits the DoWork signature. It passes the worker as the progress listener, lets Remove
        ' compute the item total, and starts reporting at 25 percent.
        Remove(sender, False, 0, 0, True, 25)

    End Sub

   

    ''' <summary>
    ''' Removes the system and all child entities (if any) that are linked to a parent.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overloads Sub Remove(Optional ByVal listener As BackgroundWorker = Nothing, Optional ByVal suppressSave As Boolean = False, Optional ByVal totalItemsToRemove As Integer = 0, Optional ByRef index As Decimal = 0, Optional ByVal showStartEndMessage As Boolean = True, Optional ByVal percentageOverride As Integer = 0)
        If listener IsNot Nothing Then
            If showStartEndMessage Then
                InitRemoveSystemProgress()
                ' This first report uses percentageOverride as its percentage, 25 when called from
                ' RemoveAsync.
                listener.ReportProgress(percentageOverride, New String() {$"Removing {FormatedNotation} {ClauseTitleFull}", "Initialising..."})

            End If

        End If
        'initialize beginning message
        If index = 0 Then
            InitRemoveSystemProgress()
            If percentageOverride <> 0 Then
                ' A nonzero override becomes the starting progress index, which
                ' RemoveEntitySpidered receives by reference.
                index = percentageOverride
            End If
        End If

        Dim objActionItems = New With {.Items = New List(Of Guid)}
        ' Child system outlines are left out. Their IDs are not confirmed, notified or checked in
        ' by this removal.
        objActionItems.Items = (From f In GetChildEntitiesViaLinkTable() Where f.Type <> Entity.enumEntityType.SystemOutline).Select(Function(f) f.EntityID).ToList

        ' The system's own ID goes first, so every later step also covers the system. For example,
        ' three non-outline children give four items.
        objActionItems.Items.Insert(0, EntityID)
        Dim objTransactionList As List(Of Tuple(Of Guid, Guid)) = ParentSpec.MultiplayerManager.ConfirmActionItems(objActionItems.Items)

        ' With the default of zero, the total becomes that item count, four in the example above.
        If totalItemsToRemove = 0 Then totalItemsToRemove = objActionItems.Items.Count

        ' Only the system's ID is passed as the root. The confirmed transaction list and the
        ' progress counters go along with it.
        RemoveEntitySpidered(New List(Of Guid) From {EntityID}, True, objTransactionList, listener, totalItemsToRemove, index)

        ValidateActionHelper.CurrentActionHelper().Init(ParentSpec, EntityID, {EntityID}, False, False, False)
        ' Clears pending validate actions for this system after its entities are gone.
        ValidateActionHelper.CurrentActionHelper().RemoveValidateActionsForSystem()

        LastModifiedUserID = UserUtility.LoggedInUserID
        LastModifiedDate = Date.Now

        ' The delete notification names the system and every collected child.
        RaiseDeleteNotification(objActionItems.Items.ToArray)

        If listener IsNot Nothing Then
            If showStartEndMessage Then
                listener.ReportProgress(90, New String() {$"Removing {FormatedNotation} {ClauseTitleFull}", "Saving"})
            End If
        End If


        If suppressSave = False Then
            ParentSpec.SaveListManager.SaveStructure()
            ' After the structure is saved, any save items still queued for this entity are
            ' discarded.
            If ParentSpec.SaveListManager.HasSaveItems(EntityID) Then
                ParentSpec.SaveListManager.Discard(EntityID)
            End If

        End If

        ' Only checked-out items whose ID was in this removal are checked in.
        Dim objCheckoutItems = ParentSpec.MultiplayerManager.GetCheckedOutItems.
                               Where(Function(checkoutInfo) objActionItems.Items.Contains(checkoutInfo.ID)).
                               ToList

        ParentSpec.MultiplayerManager.DoCheckin(objCheckoutItems, False)

    End Sub


    Public Function Clone(sender As Object, e As System.ComponentModel.DoWorkEventArgs) As List(Of SystemEntity)

        ' The worker argument is indexed: element 0 is the progress holder with the worker and
        ' cancel flag, and element 1 is the number of copies.
        Dim objICacheProgress As ICacheProgress = e.Argument(0)
        Dim intNumOfTimesToClone As Integer = e.Argument(1)
        Dim objList As New List(Of SystemEntity)

        objICacheProgress.Worker.ReportProgress(10, New String() {$"Duplicating {FormatedNotation} {ClauseTitleFull}", "Duplicating..."})

        UpdateCheckedOutInformation()
        ' The entity is loaded into the cache only when both the checkout machine and the checkout
        ' user differ from the current ones.
        If Not CheckedOutMachine = Environment.MachineName AndAlso Not CheckedOutUserId = UserUtility.LoggedInUserID Then
            ParentSpec.CacheAccessor.LoadEntityIntoCache(Me)
        End If
        ' Need to prime the cache in here, not done it in the .clone() method because otherwise each clone call would hit the database
        Using objConn = ConnectionFactory.GetIDBConnection(ParentSpec.URL)
            objConn.Open()
            ParentSpec.CacheAccessor.PrimeCacheForUniversalKeyword(objConn)

            objConn.Close()
        End Using

        ' The original's suffix is made visible before copying if it was hidden.
        If ShowSuffix = False Then Entity.MakeSuffixVisible(Me, SaveListItemType.Structural)

        For i As Integer = 1 To intNumOfTimesToClone
            Dim objCloneEntity = CloneEntity()
            Dim objCurrentStep As Double
            ' Progress runs from 10 up to 86 across the copies. For example, with 4 copies, copy 1
            ' reports 29 and copy 4 reports 86.
            objCurrentStep = ((76 / intNumOfTimesToClone) * i) + 10
            objICacheProgress.Worker.ReportProgress(objCurrentStep, New String() {$"Duplicating {FormatedNotation} {ClauseTitleFull}", $"Duplicating: {i} of {intNumOfTimesToClone} ({objCloneEntity.Suffix})"})
            ' Cancellation is checked after a copy is made and reported, so the copy in progress
            ' at that point is not added to the list.
            If objICacheProgress.Cancel Then Exit For
            objList.Add(objCloneEntity)
        Next
        If objICacheProgress.Cancel = False Then
            objICacheProgress.Worker.ReportProgress(95, New String() {$"Duplicating {FormatedNotation} {ClauseTitleFull}", "Finalising..."})
            Dim objUserInfo As New Hashtable
            objUserInfo.Add("Specification", ParentSpec)
            objUserInfo.Add("OriginalSystemEntity", Me)
            objUserInfo.Add("NumOfTimes", intNumOfTimesToClone)
            ' The list of new copies is the sender. The user info carries the specification, the
            ' original and the copy count.
            NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.CloneSystemEntity", objList, objUserInfo)
            ParentSpec.SaveListManager.SaveStructure()

            objICacheProgress.Worker.ReportProgress(99, New String() {$"Duplicating {FormatedNotation} {ClauseTitleFull}", "Finalising..."})
            Return objList
        Else
            e.Cancel = True
            ' On cancel, the cached changes are discarded and Nothing is returned instead of a
            ' partial list.
            ParentSpec.CacheAccessor.Discard()
            Return Nothing
        End If

    End Function

    Public Function CloneEntity() As SystemEntity
        Try

            Dim objSourceDocumentLinks() As SourceDocumentEntityLinkInfo
            Dim objScheduleLinks As IEnumerable(Of ScheduleLinkInfo)
            Dim strNewSuffix As String = String.Empty
            Dim objEntitiesWithSameCAWSNotation = ParentSpec.GetEntitiesByCawsNotation(Notation)
            Dim objHighestSuffixEntity As Entity = Nothing

            If objEntitiesWithSameCAWSNotation.Any Then
                ' The highest suffix is the longest one, with ties broken by descending text. For
                ' example, "AA" outranks "B".
                objHighestSuffixEntity = objEntitiesWithSameCAWSNotation.OrderByDescending(Function(i) i.GetLatestTypeKeyword.KeywordValueInnerText.Length).ThenByDescending(Function(i) i.GetLatestTypeKeyword.KeywordValueInnerText).FirstOrDefault
                ' Spaces are removed before the next suffix is requested.
                Dim strSuffix As String = objHighestSuffixEntity.GetLatestTypeKeyword.KeywordValueInnerText.Replace(" ", String.Empty)
                strNewSuffix = ParentSpec.MultiplayerManager.GetNextSuffix(strSuffix)
            End If

            ' Create a new entity and copy across all the attributes.
            Dim objNewSystem As New SystemEntity
            objNewSystem.EntityID = Guid.NewGuid()
            objNewSystem.AnnotationText = AnnotationText
            objNewSystem.BodyXml = BodyXml
            objNewSystem.IsDirty = False
            ' The creation date and user are copied from the original, not set to now.
            objNewSystem.CreatedDate = CreatedDate
            objNewSystem.CreatedUserID = CreatedUserID
            objNewSystem.GuidanceID = GuidanceID
            objNewSystem.IdentifierTextValue = IdentifierTextValue
            objNewSystem.IfcEntityID = IfcEntityID
            objNewSystem.IfcGUID = IfcGUID
            objNewSystem.IfcIdentifierName = IfcIdentifierName
            objNewSystem.IfcIdentifierValue = IfcIdentifierValue
            objNewSystem.IsClassificationVisible = IsClassificationVisible
            objNewSystem.IsUserClause = IsUserClause
            objNewSystem.IsHeading = IsHeading
            objNewSystem.LastModifiedQUAVOVEXAuthorID = LastModifiedQUAVOVEXAuthorID
            objNewSystem.LastModifiedQUAVOVEXEditorID = LastModifiedQUAVOVEXEditorID
            objNewSystem.LinkedClauseID = LinkedClauseID
            objNewSystem.QUAVOVEXPlusID = QUAVOVEXPlusID
            objNewSystem.QUAVOVEXPublicationLabel = QUAVOVEXPublicationLabel
            objNewSystem.PreviousClauseID = PreviousClauseID
            ' The sort order is not copied; a new one is taken from the notation.
            objNewSystem.SortOrder = Entity.GetNextSortOrder(ParentSpec, Notation)
            objNewSystem.SourceEntityID = SourceEntityID
            objNewSystem.OfficeMasterID = OfficeMasterID
            objNewSystem.ParentSpec = ParentSpec
            objNewSystem.Title = Title
            objNewSystem.PrimaryClassificationItemID = PrimaryClassificationItemID

            ' The suffix actually used is the type identifier on the Add action returned by
            ' AddToBinary. It replaces the one from GetNextSuffix.
            strNewSuffix = (From f In objNewSystem.AddToBinary(Guid.Empty, True, strNewSuffix) Where f.ActionType = SelmeLia.CheckoutAction.Add).FirstOrDefault.TypeIdentifier

            ' The copy, its links and suffixes belong to no editor: like its items, they are written by the
            ' structure's save that Clone makes.
            objNewSystem.Add(True, Nothing, SaveListItemType.Structural)

            'create new keywords and copy
            Dim objKeywords As List(Of Keyword) = GetAllKeywords().ToList
            For Each ks In objKeywords
                If ks.ParentKeyword Is Nothing Then
                    ' Only top-level keywords are passed to Clone; keywords that have a parent are
                    ' not cloned directly here.
                    ks.Clone(objNewSystem, Nothing)
                End If
            Next

            'Set the suffix on the new entity object and associated keywords
            If Not String.IsNullOrEmpty(strNewSuffix) AndAlso objHighestSuffixEntity IsNot Nothing Then
                ' Skipped when no entity shares the notation, since then there is no
                ' highest-suffix entity.
                objNewSystem.SetSuffix(objHighestSuffixEntity, strNewSuffix, True, SaveListItemType.Structural)
            End If
            MakeSuffixVisible(objNewSystem, SaveListItemType.Structural)

            'Get Source Document Links for Orginal section
            objSourceDocumentLinks = GetSourceDocumentLinks()

            'Get Source Document Links for new section
            For Each l In objSourceDocumentLinks
                SourceDocumentEntityLinkInfo.CreateSourceDocumentEntityLinkInfo(objNewSystem, l.SourceDocumentLink).Add(False, Nothing, SaveListItemType.Structural)
            Next


            For Each l In GetChildEntitiesViaLinkTable()
                ' Children are shared, not copied: each existing child gets an additional link to
                ' the new system. Outline children are included here.
                EntityParentSystemLinkInfo.CreateEntityParentSystemLinkInfo(l, objNewSystem).Add(False, Nothing, SaveListItemType.Structural)
            Next

            'Get Schedules for orginal section
            objScheduleLinks = GetScheduleLinks.Where(Function(f) f.Excluded = False)

            'Create Schedule Links for new section
            For Each l In objScheduleLinks
                ScheduleLinkInfo.CreateScheduleLinkInfo(objNewSystem, l.ScheduleLink).Add(False, Nothing, SaveListItemType.Structural)
            Next

            ' Return the new section

            Return objNewSystem

        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(QUAVOVEXLogging.Logging.enumItemSeverity.Error, ex.Message)
            ' Any failure is logged at Error severity and rethrown, with the original exception
            ' kept as the inner exception.
            Throw New Exception("Error getting object map for project scope document", ex)
        End Try
    End Function

End Class
