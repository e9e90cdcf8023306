Imports System.Xml.Linq
Imports JalriVik.Search
Imports System.Text.RegularExpressions
Imports SelmeLia
Imports System.Runtime
Imports System.ComponentModel
Imports System.Windows.Forms

''' <summary>
''' A node in a classification tree, identified by ClassificationItemID. Its notation is made of
''' underscore-separated parts, and related objects are read from the parent specification's
''' cache.
''' </summary>
Partial Public Class ClassificationItem
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable
    Implements IHasUserGuidance

    Private m_objClassificationItemID As Guid
    Private m_strTitle As String
    Private m_strNotation As String
    Private m_strGuidanceID As String
    Private m_strDescription As String
    Private m_intStatus As Integer?
    Private m_bIsWorkSection As Boolean?
    Private m_intType As Integer?
    Private m_bExcluded As Boolean
    Private m_strCheckedOutUserId As String
    Private m_objCheckedOutDate As Date?
    Private m_strCheckedOutMachine As String
    Private m_objSourceClassificationItemID As Guid?
    Private m_objCreatedDate As Date?
    Private m_objLastQUAVOVEXValidatedDate As Date?
    Private m_objLastOMValidatedDate As Date?
    Private m_objClassificationID As Guid?
    Private m_objParentClassificationItemID As Guid?

    ''' <summary>
    ''' Stored as Integer? in m_intType. A missing value reads as Normal.
    ''' </summary>
    Public Enum ClassificationItemType As Integer
        Normal = 0
        PrelimContractSpecific = 1
        PrelimContractCommon = 2
        WorkSection = 3
        ' Other parts' names for the stored types.
        QUAVOVEX = Normal : Classification = Normal
        ContractSpecific = PrelimContractSpecific : ChangeSummary = PrelimContractSpecific
        CLAUSE_SECTION = PrelimContractSpecific : PRELIM_SECTION = PrelimContractSpecific
        ContractCommon = PrelimContractCommon : Standard = PrelimContractCommon : CLAUSE_CLASSIFICATION = PrelimContractCommon
        ' The library's work section kinds (008 maps ContractPT to LinkableWS, WorksectionWSPT to WSLinkableWS).
        LinkableWS = PrelimContractSpecific : NonLinkableWS = PrelimContractCommon : WSLinkableWS = WorkSection
        ' Kinds the callers test for that no stored type names; numbered on from 13.
        ContractNotLinked = 13 : ArchitectsSpecs = 14
        ExistingProject = 15 : ClassificationItemTypeSection = 16 : Schedule = 17 : ProjectManagementScope = 18
        ClauseSubGroup = 19 : ClassificationItemGroup = 20 : Preliminaries = 21 : LeadIn = 22 : UserDefined = 23
        SpecialItems = 24 : Clause = 25
    End Enum

    ''' <summary>
    ''' The first four values follow the number of notation parts. NoClauseNumber and
    ''' ClauseDisplayForPrelims are only formatting choices for CAWSNotation(level).
    ''' </summary>
    Public Enum enumCawsLevel As Integer
        Group = 0
        SubGroup = 1
        Worksection = 2
        Clause = 3
        NoClauseNumber = 4
        ClauseDisplayForPrelims = 5
        ' Other parts' names for these levels.
        GroupingLevel = Group : Work = SubGroup : Workresult = Worksection : FullWorkSection = NoClauseNumber
        LVL3 = Worksection : LevelThree = Worksection : LVL5 = NoClauseNumber
    End Enum

    Public Sub New()

        'Default to not including the revalidation data, only set to true when writing out the XML for the data
        Me.IncludeValidateInfo = False

    End Sub

    Public Sub New(ByVal classificationId As Guid)

        'Default to not including the revalidation data, only set to true when writing out the XML for the data
        Me.IncludeValidateInfo = False

        m_objClassificationItemID = classificationId

    End Sub

    Public Shared Function CreateClassificationItem(ByVal objParent As Specification, Optional ByVal Id As Guid = Nothing) As ClassificationItem

        Dim item As New ClassificationItem

        With item

            ' Id defaults to Nothing, which for a Guid is Guid.Empty. An empty Guid is
            ' replaced by a new one.
            If Not Id = Nothing Then
                .ClassificationItemID = Id
            Else
                .ClassificationItemID = Guid.NewGuid
            End If
            .ParentSpec = objParent
            ' New items start with their description excluded. An item with no stored status
            ' would read as Visible instead.
            .DescriptionStatus = DorvaBex.Keyword.KeywordStatuses.Excluded
            .CreatedDate = Date.Now
        End With

        Return item

    End Function
    'used to check the clause id and get the information out of database if it is not there
    Public Shared Function GetClassificationItemFromDB(ByVal objSpec As Specification, ByVal id As Guid)
        ' Each call opens its own connection, and Using disposes it even though the result is
        ' returned from inside the block.
        Using connection As IDbConnection = Factories.ConnectionFactory.GetIDBConnection(objSpec.URL)
            connection.Open()
            Using ciRepo As New ClassificationItemRepository(objSpec, connection)
                Return ciRepo.Get(id)
            End Using
        End Using
    End Function

    Public Function Clone(ByVal newClauseNumber As String) As ClassificationItem
        ' The clone gets a new ID and copies the classification, parent, type and check-out
        ' state; title and description are not copied. Its notation is the parent's notation
        ' plus the new clause number, so parent "A_B_C" with "120" gives "A_B_C_120". The
        ' parent must be in this item's cache.
        Dim ci As New ClassificationItem With
            {
                .ClassificationItemID = Guid.NewGuid,
                .ClassificationID = Me.ClassificationID,
                .CheckedOutTime = Me.CheckedOutTime,
                .CheckedOutMachine = Me.CheckedOutMachine,
                .CheckedOutUserId = Me.CheckedOutUserId,
                .Type = Me.Type,
                .ParentClassificationItemID = Me.ParentClassificationItemID,
                .Notation = String.Format("{0}_{1}", ParentClassificationItem.Notation, newClauseNumber)
            }

        ' GuidanceID starts out equal to the new notation.
        ci.GuidanceID = ci.Notation
        ' ParentSpec is set after the initializer, so the parent lookup above goes through
        ' this item's spec.
        ci.ParentSpec = Me.ParentSpec
        Return ci
    End Function

#Region " Properties "

    ''' <summary>
    ''' GenericId is the same value as ClassificationItemID.
    ''' </summary>
    Public Property GenericId() As Guid Implements IHasUserGuidance.GenericId
        Get
            Return ClassificationItemID
        End Get
        Set(ByVal value As Guid)
            ClassificationItemID = value
        End Set
    End Property

    Public Property ClassificationItemID() As Guid
        Get
            Return m_objClassificationItemID
        End Get
        Set(ByVal Value As Guid)
            If Value <> m_objClassificationItemID Then
                Dim objOldValue As Guid = m_objClassificationItemID
                m_objClassificationItemID = Value
                OnPropertyChanged("ClassificationItemID", objOldValue)
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(ByVal value As String)
            If Not value = m_strTitle Then
                Dim oldValue As String = m_strTitle
                m_strTitle = value
                OnPropertyChanged("Title", oldValue)
            End If
        End Set
    End Property

    Public Property Notation() As String
        Get
            Return m_strNotation
        End Get
        Set(ByVal value As String)
            If Not value = m_strNotation Then
                Dim oldValue As String = m_strNotation
                m_strNotation = value
                OnPropertyChanged("Notation", oldValue)
            End If
        End Set
    End Property

    Public ReadOnly Property FormatedNotation() As String
        Get
            Dim strResult As String = Nothing
            If Not String.IsNullOrEmpty(Notation) Then
                ' Underscores become dashes, so "A_B_C" gives "A-B-C". An empty or Nothing
                ' notation gives Nothing.
                strResult = Notation.Replace("_", "-")
            End If
            Return strResult
        End Get
    End Property

    Public Property GuidanceID() As String
        Get
            Return m_strGuidanceID
        End Get
        Set(ByVal value As String)
            If Not m_strGuidanceID = value Then
                Dim ostrOldGuidance As String = m_strGuidanceID
                m_strGuidanceID = value
                OnPropertyChanged("GuidanceID", ostrOldGuidance)
            End If

        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_strDescription
        End Get
        Set(ByVal Value As String)
            If Not m_strDescription = Value Then
                Dim strOldValue As String = m_strDescription
                m_strDescription = Value
                OnPropertyChanged("Description", strOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clause type: normal or prelim
    ''' </summary>
    ''' <value>ClassificationItemType enum</value>
    ''' <returns>ClassificationItemType enum</returns>
    ''' <remarks></remarks>
    Public Property Type() As ClassificationItemType
        Get
            ' A missing stored type reads as Normal.
            If Not m_intType.HasValue Then
                Return ClassificationItemType.Normal
            Else
                ' Enum.Parse receives the stored number as a string, so an undefined number
                ' comes back as that numeric value rather than failing.
                Return CType([Enum].Parse(GetType(ClassificationItemType), m_intType.Value), ClassificationItemType)
            End If
        End Get
        Set(value As ClassificationItemType)
            If Not m_intType.Equals(value) Then
                Dim oldValue As Integer? = m_intType
                m_intType = Convert.ToInt32(value)
                OnPropertyChanged("Type", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' typeInternal that matched the database column
    ''' [Do not use it outside the data layer - including other assemblies within the data or otherwise]
    ''' </summary>
    Friend Property TypeInternal As Integer?
        Get
            ' The raw nullable value is read and written without the enum conversion and
            ' without calling OnPropertyChanged.
            Return m_intType
        End Get
        Set(value As Integer?)
            m_intType = value
        End Set
    End Property


    ''' <summary>
    ''' Indicates whether the linked entities should be excluded from the schedule,
    ''' control handled by a seperate property within the spec object (mainly for SpecCheck) over time this will be deprecated with this property taking on the role
    ''' </summary>
    Public Overrides Property IsExcluded As Boolean
        Get
            Return Excluded
        End Get
        Set(value As Boolean)
            Excluded = value
        End Set
    End Property

    ''' <summary>
    ''' Indicates whether the linked entities should be excluded from the schedule
    ''' </summary>
    Public Property Excluded() As Boolean
        Get
            Return m_bExcluded
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = m_bExcluded Then
                Dim bOldValue As Boolean = m_bExcluded
                m_bExcluded = Value
                OnPropertyChanged("Excluded", bOldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Indicates what status the description field should be; i.e. included, excluded, parked, etc.
    ''' </summary>
    ''' <value>Enumeration of Int32 data type</value>
    ''' <returns>Enumeration of Int32 data type</returns>
    ''' <remarks></remarks>
    Public Property DescriptionStatus() As Keyword.KeywordStatuses
        Get
            ' A missing stored status reads as Visible, even though CreateClassificationItem
            ' sets new items to Excluded explicitly.
            If Not m_intStatus.HasValue Then
                Return Keyword.KeywordStatuses.Visible
            Else
                Return CType([Enum].Parse(GetType(Keyword.KeywordStatuses), m_intStatus.Value), Keyword.KeywordStatuses)
            End If
        End Get
        Set(value As Keyword.KeywordStatuses)
            If Not m_intStatus.Equals(value) Then
                Dim oldValue As Integer? = m_intStatus
                m_intStatus = Convert.ToInt32(value)
                OnPropertyChanged("DescriptionStatus", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' statusInternal that matched the database column
    ''' [Do not use it outside the data layer - including other assemblies within the data or otherwise]
    ''' </summary>
    Friend Property DescriptionStatusInternal As Integer?
        Get
            Return m_intStatus
        End Get
        Set(value As Integer?)
            m_intStatus = value
        End Set
    End Property


    ''' <summary>
    ''' Indicates whether the clause description should be excluded from the schedule (same as excluding the description
    ''' in previous releases)
    ''' </summary>
    ''' <returns>Default value is False</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsDescriptionExcluded As Boolean
        Get
            Dim isDescriptionExcludedResult As Boolean = False

            If Me.DescriptionStatus = Keyword.KeywordStatuses.Excluded Then
                isDescriptionExcludedResult = True
            End If

            Return isDescriptionExcludedResult
        End Get
    End Property
    ''' <summary>
    ''' Indicates whether the clause description should be parked in update review 
    ''' </summary>
    ''' <returns>Default value is False</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsDescriptionParked As Boolean
        Get
            Dim isDescriptionParkedResult As Boolean = False

            If Me.DescriptionStatus = Keyword.KeywordStatuses.Parked Then
                isDescriptionParkedResult = True
            End If

            Return isDescriptionParkedResult
        End Get
    End Property
    ''' <summary>
    ''' Indicates whether the clause description should be visible
    ''' </summary>
    ''' <returns>Default value is False</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsDescriptionVisible As Boolean
        Get
            Dim isDescriptionVisibleResult As Boolean = False

            If Me.DescriptionStatus = Keyword.KeywordStatuses.Visible Then
                isDescriptionVisibleResult = True
            End If

            Return isDescriptionVisibleResult
        End Get
    End Property

    Public Overridable Property CheckedOutUserId() As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return m_strCheckedOutUserId
        End Get
        Set(ByVal value As String)
            ' Unlike the other setters here, the check-out setters never call
            ' OnPropertyChanged. Check-out and check-in therefore change these values without
            ' any property-change call.
            If Not value = m_strCheckedOutUserId Then
                Dim oldValue As String = m_strCheckedOutUserId
                m_strCheckedOutUserId = value
            End If
        End Set
    End Property

    Public Overridable Property CheckedOutMachine() As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return m_strCheckedOutMachine
        End Get
        Set(ByVal value As String)
            If Not value = m_strCheckedOutMachine Then
                Dim oldValue As String = m_strCheckedOutMachine
                m_strCheckedOutMachine = value
            End If
        End Set
    End Property

    Public Overridable Property CheckedOutTime() As Date? Implements ICheckOutable.CheckedOutTime
        Get
            Return m_objCheckedOutDate
        End Get
        Set(ByVal value As Date?)
            If Not m_objCheckedOutDate.Equals(value) Then
                Dim oldValue As Date? = m_objCheckedOutDate
                m_objCheckedOutDate = value
            End If
        End Set
    End Property

    Public Overridable Property CheckedOutLockCount As Integer? Implements ICheckOutable.CheckedOutLockCount
        Get
        End Get
        Set(value As Integer?)
        End Set
    End Property

    Public Overridable Property SourceClassificationItemID() As Guid?
        Get
            Return m_objSourceClassificationItemID
        End Get
        Set(ByVal value As Guid?)
            If Not m_objSourceClassificationItemID.Equals(value) Then
                Dim oldValue As Guid? = m_objSourceClassificationItemID
                m_objSourceClassificationItemID = value
                OnPropertyChanged("SourceClassificationItemID", oldValue)
            End If
        End Set
    End Property

    Public Overridable Property CreatedDate() As Date?
        Get
            Return m_objCreatedDate
        End Get
        Set(ByVal value As Date?)
            If Not m_objCreatedDate.Equals(value) Then
                Dim oldValue As Date? = m_objCreatedDate
                m_objCreatedDate = value
                OnPropertyChanged("CreatedDate", oldValue)
            End If
        End Set
    End Property

    Public ReadOnly Property LastModifiedDate As String
        Get
            Dim items = Me.GetEntities
            ' Descending order puts the entity with the latest LastModifiedDate first, with
            ' undated entities after dated ones. If its modification date precedes its
            ' creation date, or it has no modification date, the creation date is returned.
            ' With no entities, this item's own CreatedDate is used, so it must be set. The
            ' Date is returned through the String return type.
            Dim item = items.OrderByDescending(Function(f As Entity) f.LastModifiedDate).FirstOrDefault
            If (Not item Is Nothing) AndAlso (item.LastModifiedDate.HasValue) AndAlso (item.LastModifiedDate.Value < item.CreatedDate.Value) Then
                Return item.CreatedDate.Value
            ElseIf (Not item Is Nothing) AndAlso (item.LastModifiedDate.HasValue) Then
                Return item.LastModifiedDate.Value
            ElseIf (Not item Is Nothing) Then
                Return item.CreatedDate.Value
            Else
                Return Me.CreatedDate.Value
            End If
        End Get
    End Property

    Public ReadOnly Property LastModifiedUserId As String
        Get
            Dim items = Me.GetEntities
            ' This picks the same entity as LastModifiedDate, so the user and the date
            ' describe one entity. Nothing is returned when there are no entities.
            Dim item = items.OrderByDescending(Function(f As Entity) f.LastModifiedDate).FirstOrDefault
            If (Not item Is Nothing) AndAlso (item.LastModifiedDate.HasValue) AndAlso (item.LastModifiedDate.Value < item.CreatedDate.Value) Then
                Return item.CreatedUserID
            ElseIf (Not item Is Nothing) Then
                Return item.LastModifiedUserID
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overridable Property LastQUAVOVEXValidatedDate() As Date?
        Get
            Return m_objLastQUAVOVEXValidatedDate
        End Get
        Set(ByVal value As Date?)
            If Not m_objLastQUAVOVEXValidatedDate.Equals(value) Then
                Dim oldValue As Date? = m_objLastQUAVOVEXValidatedDate
                m_objLastQUAVOVEXValidatedDate = value
                OnPropertyChanged("LastQUAVOVEXValidatedDate", oldValue)
            End If
        End Set
    End Property

    Public Overridable Property LastOMValidatedDate() As Date?
        Get
            Return m_objLastOMValidatedDate
        End Get
        Set(ByVal value As Date?)
            If Not m_objLastOMValidatedDate.Equals(value) Then
                Dim oldValue As Date? = m_objLastOMValidatedDate
                m_objLastOMValidatedDate = value
                OnPropertyChanged("LastOMValidatedDate", oldValue)
            End If
        End Set
    End Property

    Public Property ClassificationID() As Guid?
        Get
            Return m_objClassificationID
        End Get
        Set(ByVal value As Guid?)
            If Not m_objClassificationID.Equals(value) Then
                Dim oldValue As Guid? = m_objClassificationID
                m_objClassificationID = value
                OnPropertyChanged("ClassificationID", oldValue)
            End If
        End Set
    End Property

    Public Property ParentClassificationItemID() As Guid?
        Get
            Return m_objParentClassificationItemID
        End Get
        Set(ByVal value As Guid?)
            If Not m_objParentClassificationItemID.Equals(value) Then
                Dim oldValue As Guid? = m_objParentClassificationItemID
                m_objParentClassificationItemID = value
                OnPropertyChanged("ParentID", oldValue)
            End If
        End Set
    End Property

#End Region

#Region " Parent Child Entity Scheduling "

    Public Function GetEntityByID(ByVal objGUID As Guid) As Entity
        Try
            ' Any failure in the cache read is returned as Nothing.
            Dim entityCacheId = GetEntityKey(Of Entity)(objGUID)
            Return Me.ParentSpec.CacheAccessor.Read(Of Entity)(entityCacheId)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Overrides ReadOnly Property UsedByCount() As Integer
        Get
            ' Counts links whose notation contains this notation anywhere, not only as a
            ' prefix.
            Return GetEntityLinksByNotation.Count
        End Get
    End Property

    Public Function GetAllLinkedItems() As List(Of QUAVOVEXSpecObject)
        Try
            Dim result As New List(Of QUAVOVEXSpecObject)

            Dim entitites = Me.GetEntitiesByNotation.ToList()

            For Each linkedEntity As Entity In entitites
                result.Add(linkedEntity)


                result.Add(linkedEntity.PrimaryClassificationItem)
                'get up/downstream links for the entity and add them to the results. 


                result.AddRange(linkedEntity.GetAllKeywords())


                result.AddRange(linkedEntity.GetExternalDocuments)

                ' Contract links are collected only for prelim sections.
                If Me.IsPrelim Then
                    result.AddRange(
                        ParentSpec.CacheAccessor.Read(Of ContractLinkInfo).
                        Where(Function(cli) cli.EntityID = linkedEntity.EntityID).ToList)
                End If
            Next
            ' Distinct uses the types' Equals and GetHashCode, so an item reached through
            ' several entities, such as a shared PrimaryClassificationItem, appears only once.
            Return result.Distinct.ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public ReadOnly Property ParentClassification As Classification
        Get
            ' return parent 
            Dim parentId = QUAVOVEXSpecObject.GetEntityKey(Of Classification)(Me.ClassificationID)
            Return Me.ParentSpec.CacheAccessor.Read(Of Classification)(parentId)
        End Get
    End Property

    Public Function GetChildClassificationItems(Optional ByVal filterExcluded As Boolean = True) As ClassificationItem()
        ' return children
        Dim classificationItems As IEnumerable(Of ClassificationItem) = Me.ParentSpec.CacheAccessor.Read(Of ClassificationItem).
            Where(Function(ci As ClassificationItem) ci.ParentClassificationItemID.Equals(Me.ClassificationItemID))
        Dim sorted = classificationItems.OrderBy(Function(ci) ci.Notation).ToArray()
        If filterExcluded Then
            Return sorted.Where(Function(ci) Not ci.IsExcluded).ToArray()
        Else
            Return sorted
        End If

    End Function

    Public ReadOnly Property ParentClassificationItem As ClassificationItem
        Get
            Dim parentId = QUAVOVEXSpecObject.GetEntityKey(Of ClassificationItem)(Me.ParentClassificationItemID)
            Return Me.ParentSpec.CacheAccessor.Read(Of ClassificationItem)(parentId)
        End Get
    End Property

    Public Function GetEntities() As Entity()
        ' return children
        Dim entities As IEnumerable(Of Entity) = Me.ParentSpec.CacheAccessor.Read(Of Entity).
            Where(Function(e As Entity) e.PrimaryClassificationItemID = Me.ClassificationItemID)
        Return entities.OrderBy(Function(e As Entity) e.PrimaryClassificationItem.Notation).ToArray()

    End Function

    Public Function GetEntities(ByVal strNotation As String) As Entity()
        ' return children
        Dim selectedEntities = ParentSpec.CacheAccessor.Read(Of Entity).Where(Function(e As Entity) e.PrimaryClassificationItem IsNot Nothing AndAlso e.PrimaryClassificationItem.Notation.StartsWith(strNotation))
        If selectedEntities.Any Then
            ' The sort is chosen from the first entity's IsClassificationVisible and applied
            ' to all of them.
            If selectedEntities(0).IsClassificationVisible = True Then
                selectedEntities = selectedEntities.OrderBy(Function(e) e.PrimaryClassificationItem.Notation)
            Else
                selectedEntities = selectedEntities.OrderBy(Function(e) e.SortOrder)
            End If
        End If

        Return selectedEntities.ToArray
    End Function

    Public Function GetEntityLinks() As ClassificationItemEntityLinkInfo()
        ' return children
        Return Me.ParentSpec.CacheAccessor.Read(Of ClassificationItemEntityLinkInfo).
            Where(Function(l As ClassificationItemEntityLinkInfo) l.ClassificationItemID = Me.ClassificationItemID).ToArray()
    End Function

    Public Function GetEntityLinksByNotation() As ClassificationItemEntityLinkInfo()
        ' return children
        Dim el = Me.ParentSpec.CacheAccessor.Read(Of ClassificationItemEntityLinkInfo).
            Where(Function(l As ClassificationItemEntityLinkInfo) l.EntityLink IsNot Nothing AndAlso l.EntityLink.Notation.Contains(Me.Notation))
        Return el.Select(Function(l) l).ToArray()

    End Function
#End Region
#Region " User Guidance "

    Public Function GetUserGuidance() As UserGuidance() Implements IHasUserGuidance.GetUserGuidance
        ' Returns all user guidance in the cache, not only guidance tied to this item.
        Return Me.ParentSpec.CacheAccessor.Read(Of UserGuidance)().ToArray()
    End Function

    Public Sub AddUserGuidance(ByVal objGuidance As UserGuidance) Implements IHasUserGuidance.AddUserGuidance
        Me.ParentSpec.CacheAccessor.AddUserGuidanceToCache(objGuidance)
    End Sub

#End Region

#Region " Source Document "

    Public Function GetSourceDocuments() As SourceDocumentCILinkInfo()
        Return Me.ParentSpec.CacheAccessor.Read(Of SourceDocumentCILinkInfo).
            Where(Function(sd As SourceDocumentCILinkInfo) sd.ClassificationItemID = Me.ClassificationItemID).ToArray()
    End Function
    'iterate through sources to evaluate the service level
    Public Function GetTotalServiceLevel() As Integer
        Dim tempLevel As Integer = 0
        Dim sources As SourceDocumentCILinkInfo() = GetSourceDocuments()
        If (Not sources Is Nothing) AndAlso (sources.Any) Then
            For Each source In sources
                If Not source.SourceDocumentLink Is Nothing Then
                    ' Service levels are combined with a bitwise Or, so the result holds every
                    ' level bit present; 1 and 4 give 5. No sources, or none with a link, give
                    ' 0.
                    tempLevel = tempLevel Or source.SourceDocumentLink.ServiceLevel
                End If
            Next
        End If
        Return tempLevel
    End Function

#End Region

#Region "methods override for notifying"
    Public Overrides Sub Add(Optional bSuppressNotification As Boolean = False, Optional objEditorIDs As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        MyBase.Add(bSuppressNotification, objEditorIDs, saveQueueItemType)
    End Sub

    Public Overrides Sub Update(Optional objEditorID As List(Of Guid) = Nothing, Optional saveQueueItemType As SaveListItemType = SaveListItemType.Editor)
        MyBase.Update(objEditorID, saveQueueItemType)

        Dim info As New Hashtable
        info.Add("Specification", ParentSpec)
        ' The notification is posted after the base update has run, with the specification in
        ' the info table.
        NotificationCentre.DefaultCentre.PostNotification("ClassificationItemDataMapper.Update", Me, info)
    End Sub
#End Region

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        ' Objects of another runtime type, subclasses included, fall back to the base
        ' comparison. The same type compares by ID only, which matches GetHashCode.
        If Not obj.GetType() Is Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim ci As ClassificationItem = CType(obj, ClassificationItem)
        Return Object.Equals(Me.ClassificationItemID, ci.ClassificationItemID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.ClassificationItemID.GetHashCode
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' The key includes the runtime type name, so two types sharing an ID get different
            ' keys.
            Return (Me.GetType().Name & "|" & Me.ClassificationItemID.ToString).GetHashCode()
        End Get
    End Property

    Public Overrides Sub RaiseAddNotification()
        MyBase.RaiseAddNotification()
        Dim info As New Hashtable
        info.Add("Specification", ParentSpec)
        NotificationCentre.DefaultCentre.PostNotification("ClassificationItemDataMapper.Add", Me, info)
    End Sub

    Public Overrides Sub RaiseDeleteNotification(ByVal specObjectsToDelete() As Guid)
        Dim info As New Hashtable
        info.Add("Specification", ParentSpec)
        ' Only this item's own notation is reported, in a one-item array.
        info.Add("ChildClassificationItemsRemoved", {Notation})
        info.Add("ChildEntitiesRemoved", specObjectsToDelete)
        NotificationCentre.DefaultCentre.PostNotification("ClassificationItemDataMapper.Remove", Me, info)
    End Sub

    Public Sub RemoveAsync(ByVal sender As System.ComponentModel.BackgroundWorker, _
                           ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' e.Argument must be indexable, with the total item count at position 0. That count is
        ' only passed down for progress reporting.
        Dim totalItems As Integer = e.Argument(0)

        'The main functionality of this is to remove system groups
        'However it is possible to delete other entity types
        'The algorithm only deletes entities and not standard clauses
        'While a ClassificationItem is marked for deletion
        '    For each child ClassificationItem that is marked for deletion
        '        Delete its entities
        '        Recurse: pass child clause flagged for deletion back to itself
        '    Remove the clause

        RemoveClassificationItem(sender, totalItems)
    End Sub

    Private Sub RemoveClassificationItem(Optional ByVal listener As BackgroundWorker = Nothing, _
                                         Optional ByVal totalItemsToRemove As Integer = 0)

        If listener IsNot Nothing Then
            listener.ReportProgress(0, {String.Format("Removing {0} {1}", FormatedNotation, Title), _
                                        "Initialising..."})
        End If


        'find the classification item that we should able to remove
        'example if we want to remove 08, we need to find 08 10, otherwise it would throw QUAVOVEX exception because there will be nothing in the spec
        Dim ciToRemove As ClassificationItem = Me
        ' Groups are removed as they are. Any lower item may first be replaced by the highest
        ' ancestor that its removal would leave empty.
        If ciToRemove.CAWSNumberingLevel <> enumCawsLevel.Group Then
            FindClassificationItemToRemove(ciToRemove)
        End If

        Dim index As Integer = 0
        ' index starts at 0 and is passed by reference, so progress carries across the nested
        ' calls.
        ciToRemove.CascadeRemoveClassificationItem(False, listener, totalItemsToRemove, index)

        If listener IsNot Nothing Then
            listener.ReportProgress(90, {String.Format("Removing {0} {1}", FormatedNotation, Title), _
                                        "Saving"})
        End If

        ' All removals are saved in one structure save after the whole cascade has run.
        ParentSpec.SaveListManager.SaveStructure()
    End Sub

    Public Sub CascadeRemoveClassificationItem(Optional ByVal hardRemove As Boolean = False, _
                                               Optional ByVal listener As BackgroundWorker = Nothing, _
                                               Optional ByVal totalItemsToRemove As Integer = 0, _
                                               Optional ByRef index As Decimal = 0)
        ' Children are read with excluded ones included, so excluded clauses are removed too.
        Dim clausesToRemove As List(Of ClassificationItem) = Me.GetChildClassificationItems(False).ToList()
        Dim entityIdsToRemove As New List(Of Guid)
        For Each clause As ClassificationItem In clausesToRemove

            Dim children As List(Of Entity) = clause.GetEntities().ToList()
            If children.Any Then
                For Each child As Entity In children
                    entityIdsToRemove.Add(child.EntityID)
                    ' Per-entity progress is reported only for a soft removal with a listener
                    ' present.
                    If Not hardRemove Then
                        If listener IsNot Nothing Then
                            listener.ReportProgress(index, {vbNullString, _
                                                        String.Format("Removing {0} {1}", child.FormatedNotation, child.Title)})
                        End If
                    End If
                    ' Only prelim and system entities are removed here, but every entity's ID
                    ' goes into the delete notification.
                    If TypeOf child Is PreliminaryEntity Then
                        DirectCast(child, PreliminaryEntity).Remove(Nothing, True, hardRemove, hardRemove, False)
                    ElseIf TypeOf child Is SystemEntity Then
                        DirectCast(child, SystemEntity).Remove(listener, False, totalItemsToRemove, index, False, 0)
                    End If
                Next


                ' A clause is removed only when none of its remaining entities is
                ' non-excluded. Otherwise the clause stays.
                If Not clause.GetEntities.Where(Function(entity As Entity) Not entity.Excluded).Any Then
                    clause.Remove(Nothing, True, hardRemove, hardRemove)
                    Continue For
                End If
            Else
                ' A clause without entities is cascaded into, which removes its own children
                ' and then itself.
                clause.CascadeRemoveClassificationItem(hardRemove, listener, totalItemsToRemove, index)
            End If
        Next

        ' The item is read again from the spec by ID. If it is already gone, the removal and
        ' action clean-up are skipped, but the delete notification is still raised.
        Dim itemToRemove As ClassificationItem = ParentSpec.GetClassificationItemByID(ClassificationItemID)
        If itemToRemove IsNot Nothing Then

            'Check if there are any SDOutstandingActions on the ClassificationItem
            RemoveOutstandingClassificationActions(hardRemove, itemToRemove)

            ' The item's outstanding validate actions have been removed just before this, with
            ' the same hard or soft setting.
            itemToRemove.Remove(Nothing, True, hardRemove, hardRemove)
        End If

        ' Only entity IDs from this level's direct child clauses are listed. Each recursive
        ' call raises its own notification.
        RaiseDeleteNotification(entityIdsToRemove.ToArray())
    End Sub


    ''' <summary>
    ''' Removes this item when it has no non-excluded children, then repeats upward while each
    ''' parent is left childless in the same sense. Excluded children do not keep an item alive.
    ''' </summary>
    Public Sub RemoveClassificationItemWithNoChildren()

        Dim children As Integer = GetChildClassificationItems(True).Length
        If children = 0 Then

            Remove(Nothing, True, False, False)

            ' An item with no parent ID stops the climb.
            If Not IsNothing(ParentClassificationItemID) Then
                ' remove parent if possible
                Me.ParentClassificationItem.RemoveClassificationItemWithNoChildren()
            End If
        End If
    End Sub
    'SDOutstanding actions are never shown to the user
    Private Sub RemoveOutstandingClassificationActions(hardRemove As Boolean, itemToClear As ClassificationItem)
        Dim outstandingValidateActions As List(Of ValidateAction) = ParentSpec.GetOutstandingValidateActions(itemToClear.ClassificationItemID)

        For Each outstandingValidateAction As ValidateAction In outstandingValidateActions
            outstandingValidateAction.Remove(Nothing, True, hardRemove, hardRemove)
        Next
    End Sub

    ''' <summary>
    ''' find the classification item that should be removed, it only works similar to the method RemoveClassificationItemWithNoChildren
    ''' </summary>
    Private Sub FindClassificationItemToRemove(ByRef ciToRemove As ClassificationItem)
        ' The search climbs while the item is the only non-excluded child of its parent, and
        ' stops once the selected item is a group. For example, removing the only worksection
        ' of a sub-group that is itself the only sub-group of its group selects the group.
        If ciToRemove.CAWSNumberingLevel <> enumCawsLevel.Group Then
            ' The parent must be present in the cache. A non-group item with no parent fails
            ' here.
            Dim parent = ciToRemove.ParentClassificationItem
            'if current Parent is empty and
            'if parent is not group level, it should repeat and check the parent parent.
            'eg. if 5226959 should removed and the 5226 would be deleted
            'it will stop if parent level is Group
            'eg. if 52269 should be removed, then it should stop at 52 
            Dim siblings As ClassificationItem() = parent.GetChildClassificationItems(True)

            ' Siblings exclude excluded items, so excluded siblings do not stop the climb;
            ' they are removed with the ancestor.
            If siblings.Length = 1 AndAlso siblings(0).ClassificationItemID = ciToRemove.ClassificationItemID Then
                ciToRemove = parent
                FindClassificationItemToRemove(ciToRemove)
            End If
        End If
    End Sub

    Public Shared Function GetCAWSClassificationByNotation(ByVal objSpecification As Specification, ByVal strNotation As String) As ClassificationItem
        Try
            ' This is a plain prefix match, and when several items match, the one with the
            ' latest CreatedDate wins. Any exception, including one from a Nothing notation in
            ' the cache, returns Nothing.
            Return objSpecification.CacheAccessor.Read(Of ClassificationItem) _
                                                    .Where(Function(ci As ClassificationItem) ci.Notation.StartsWith(strNotation)) _
                                                    .OrderByDescending(Function(c) c.CreatedDate).FirstOrDefault()
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function GetCAWSClassificationByid(ByVal objSpecification As Specification, ByVal objID As Guid) As ClassificationItem
        Try
            Dim classItemCacheId = GetEntityKey(Of ClassificationItem)(objID)
            Return objSpecification.CacheAccessor.Read(Of ClassificationItem)(classItemCacheId)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function CreateCAWSGroup(ByVal objSpecification As Specification, ByVal strGroupKey As String, ByVal strGroupTitle As String, Optional ByVal Id As Guid = Nothing) As ClassificationItem
        ' Groups have no guidance ID and a one-part notation.
        Dim objItem As ClassificationItem = CreateClassificationItem(objSpecification, Id)
        objItem.GuidanceID = Nothing
        objItem.Notation = strGroupKey
        objItem.Title = strGroupTitle
        Return objItem
    End Function

    Public Shared Function CreateCAWSSubGroup(ByVal objSpecification As Specification, ByVal strGroupKey As String, ByVal strSubGroupKey As String, ByVal strSubGroupTitle As String, Optional ByVal Id As Guid = Nothing) As ClassificationItem
        Dim objItem As ClassificationItem = CreateClassificationItem(objSpecification, Id)
        objItem.GuidanceID = Nothing
        ' Parts are joined with underscores, so "A" and "B" give "A_B".
        objItem.Notation = strGroupKey & "_" & strSubGroupKey
        objItem.Title = strSubGroupTitle
        Return objItem
    End Function

    Public Shared Function CreateCAWSWorkSection(ByVal objSpecification As Specification, ByVal strGroupKey As String, ByVal strSubGroupKey As String, ByVal strWorkSectionKey As String, ByVal strWorkSectionTitle As String, Optional ByVal Id As Guid = Nothing) As ClassificationItem
        Dim strNotation As String = strGroupKey & "_" & strSubGroupKey & "_" & strWorkSectionKey
        Dim objItem As ClassificationItem = CreateClassificationItem(objSpecification, Id)
        objItem.GuidanceID = Nothing
        objItem.Notation = strNotation
        objItem.Title = strWorkSectionTitle
        Return objItem
    End Function

    Public Shared Function CreateCAWSClause(ByVal objSpecification As Specification, ByVal strGroupKey As String, ByVal strSubGroupKey As String, ByVal strWorksectionKey As String, ByVal strClauseNumber As String, Optional ByVal Id As Guid = Nothing) As ClassificationItem
        Return CreateCAWSClause(objSpecification, strGroupKey, strSubGroupKey, strWorksectionKey, strClauseNumber, "", Id)
    End Function

    Public Shared Function CreateCAWSClause(ByVal objSpecification As Specification, ByVal strGroupKey As String, ByVal strSubGroupKey As String, ByVal strWorksectionKey As String, ByVal strClauseNumber As String, ByVal strClauseRevision As String, Optional ByVal Id As Guid = Nothing) As ClassificationItem
        ' The notation has four parts, plus a fifth when a revision is given: revision "X"
        ' gives "A_B_C_D_X". An empty revision adds nothing.
        Dim strNotation As String = strGroupKey & "_" & strSubGroupKey & "_" & strWorksectionKey & "_" & strClauseNumber
        If Not String.IsNullOrEmpty(strClauseRevision) Then
            strNotation += "_" & strClauseRevision
        End If

        Dim objItem As ClassificationItem = CreateClassificationItem(objSpecification, Id)
        objItem.GuidanceID = Nothing
        objItem.Title = ""
        objItem.Notation = strNotation
        Return objItem
    End Function

    Public Function GetEntitiesByNotation() As Entity()
        Return Me.ParentSpec.CacheAccessor.Read(Of Entity).Where(Function(e As Entity) e.PrimaryClassificationItem IsNot Nothing AndAlso e.PrimaryClassificationItem.Notation.StartsWith(Me.Notation)).ToArray()
    End Function

    Public Function GetSubGroups(Optional ByVal filterExcluded = True) As ClassificationItem()
        ' CAWSNumberingLevel reads as Group for any item outside the CAWS classification, so
        ' those items pass this check too.
        If Me.CAWSNumberingLevel = enumCawsLevel.Group Then
            Dim classificationItems As IEnumerable(Of ClassificationItem) = Me.ParentSpec.CacheAccessor.Read(Of ClassificationItem) _
                                                                                .Where(Function(ci As ClassificationItem) ci.ParentClassificationItemID.Equals(Me.ClassificationItemID))
            Dim sorted As ClassificationItem() = classificationItems.OrderBy(Function(ci) ci.Notation).ToArray()

            If filterExcluded = True Then
                Return sorted.Where(Function(ci) Not ci.IsExcluded).ToArray()
            Else
                Return sorted
            End If
        Else
            ' error condition
            Throw New DorvaBexException("Can only return sub groups for a parent group!")
        End If
    End Function

    Public Function GetSubGroup(ByVal strSubGroupKey As String) As ClassificationItem
        If Me.CAWSNumberingLevel = enumCawsLevel.Group Then
            Dim subGrpNotation = Me.Notation & "_" & strSubGroupKey
            ' Excluded sub-groups are searched as well.
            Return Me.GetSubGroups(False).FirstOrDefault(Function(sg) sg.Notation = subGrpNotation)
        Else
            ' error condition
            Throw New DorvaBexException("Can only return sub groups for a parent group!")
        End If
    End Function

    Public Function GetWorkSections(Optional ByVal filterExcluded = True) As ClassificationItem()
        If Me.CAWSNumberingLevel = enumCawsLevel.SubGroup Then
            Dim classificationItems As IEnumerable(Of ClassificationItem) = Me.ParentSpec.CacheAccessor.Read(Of ClassificationItem) _
                                                                                .Where(Function(ci As ClassificationItem) ci.ParentClassificationItemID.Equals(Me.ClassificationItemID))
            Dim sorted As ClassificationItem() = classificationItems.OrderBy(Function(ci) ci.Notation).ToArray()

            If filterExcluded = True Then
                Return sorted.Where(Function(ci) Not ci.IsExcluded).ToArray()
            Else
                Return sorted
            End If
        Else
            ' error condition
            Throw New DorvaBexException("Can only return worksections for a parent sub group!")
        End If
    End Function

    Public Function GetWorkSection(ByVal strWorkSectionKey As String) As ClassificationItem
        If Me.CAWSNumberingLevel = enumCawsLevel.SubGroup Then
            Dim sectionNotation = Me.Notation & "_" & strWorkSectionKey
            ' Excluded worksections are searched as well.
            Return Me.GetWorkSections(False).Where(Function(ci) ci.Notation = sectionNotation).FirstOrDefault
        Else
            ' error condition
            Throw New DorvaBexException("Can only return worksections for a parent sub group!")
        End If


    End Function

    ''' <summary>
    ''' Specifies whether at xml generation time to include any outstanding validate actions (SDOutstandingActions).
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property IncludeValidateInfo As Boolean

    Public ReadOnly Property CAWSNotation As String
        Get
            Dim result As String = Notation

            If Not String.IsNullOrEmpty(Notation) Then

                ' calculate guidance based on numbering level
                Dim strParts As String() = Notation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)

                ' Empty parts are dropped before counting, so "A__B" counts as two parts. One
                ' part, or more than five, returns Notation unchanged. For example, "A_B"
                ' gives "A-B", "A_B_C_D" gives "A-B-C/D" and "A_B_C_D_E" gives "A-B-C/DE".
                Select Case strParts.Count
                    Case 2 ' group, subgroup
                        result = String.Format("{0}-{1}", strParts(0), strParts(1))
                    Case 3 ' worksection
                        result = String.Format("{0}-{1}-{2}", strParts(0), strParts(1), strParts(2))
                    Case 4 ' clause
                        result = String.Format("{0}-{1}-{2}/{3}", strParts(0), strParts(1), strParts(2), strParts(3))
                    Case 5 ' clause offset
                        'The first caws format must have a dash between nodes, after that only a slash then contatenated with no slash
                        result = String.Format("{0}-{1}-{2}/{3}{4}", strParts(0), strParts(1), strParts(2), strParts(3), strParts(4))
                    Case Else
                        ' unrecognised format

                End Select

            End If

            Return result
        End Get
    End Property

    Public ReadOnly Property CAWSNotationShort As String
        Get
            Dim result As String = Notation

            If Not String.IsNullOrEmpty(Notation) Then
                ' calculate guidance based on numbering level
                Dim strParts As String() = Notation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)

                ' The last level part is returned, and five parts join parts four and five, so
                ' "A_B_C_D_E" gives "DE". One part returns Notation unchanged.
                Select Case strParts.Count
                    Case 2 ' group, subgroup
                        result = strParts(1)

                    Case 3 ' worksection
                        result = strParts(2)

                    Case 4 ' clause
                        result = strParts(3)

                    Case 5 ' clause offset
                        'The first caws format must have a dash between nodes, after that only a slash then contatenated with no slash
                        result = String.Format("{0}{1}", strParts(3), strParts(4))

                    Case Else
                        ' unrecognised format

                End Select

            End If

            Return result

        End Get
    End Property

    ''' <summary>
    ''' This is the same mapping as CAWSNotation, applied to any string. strNotation must not be
    ''' Nothing, because Split is called on it directly.
    ''' </summary>
    Public Shared Function NotationToFriendlyCawsNotation(ByVal strNotation As String) As String
        Dim result As String = strNotation

        ' calculate guidance based on numbering level
        Dim strParts As String() = strNotation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)

        Select Case strParts.Count
            Case 2 ' group, subgroup
                result = String.Format("{0}-{1}", strParts(0), strParts(1))

            Case 3 ' worksection
                result = String.Format("{0}-{1}-{2}", strParts(0), strParts(1), strParts(2))

            Case 4 ' clause
                result = String.Format("{0}-{1}-{2}/{3}", strParts(0), strParts(1), strParts(2), strParts(3))

            Case 5 ' clause offset
                'The first caws format must have a dash between nodes, after that only a slash then contatenated with no slash
                result = String.Format("{0}-{1}-{2}/{3}{4}", strParts(0), strParts(1), strParts(2), strParts(3), strParts(4))

            Case Else
                ' unrecognised format

        End Select

        Return result
    End Function

    ''' <summary>
    ''' Searches for the appropriate part of the notation and returns it
    ''' </summary>
    ''' <value>caws level</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CAWSNotation(ByVal objCawsLevel As enumCawsLevel) As String
        Get
            Dim result As String = Notation

            If Not String.IsNullOrEmpty(Notation) Then

                ' calculate guidance based on numbering level
                Dim strParts As String() = Notation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)

                ' apply additional validation if required
                Select Case objCawsLevel
                    Case enumCawsLevel.Group
                        ' Levels that the notation does not reach leave the full Notation as
                        ' the result.
                        If strParts.Length > 0 Then
                            result = String.Format("{0}", strParts(0))
                        End If

                    Case enumCawsLevel.SubGroup
                        If strParts.Length > 1 Then
                            result = String.Format("{0}", strParts(1))
                        End If

                    Case enumCawsLevel.Worksection
                        If strParts.Length > 2 Then
                            result = String.Format("{0}", strParts(2))
                        End If

                    Case enumCawsLevel.Clause
                        If strParts.Length = 4 Then
                            result = String.Format("{0}", strParts(3))
                        ElseIf strParts.Length > 4 Then
                            result = String.Format("{0}{1}", strParts(3), strParts(4))
                        End If

                    Case enumCawsLevel.NoClauseNumber

                        'we return no section number, so we return only from group, we need to return group_subgroup for worksection as well
                        If strParts.Length > 2 Then
                            ' Returns straight away, with dashes up to worksection level. For
                            ' example, "A_B_C_D" gives "A-B-C" and "A_B" gives "A-B".
                            Return String.Format("{0}-{1}-{2}", strParts(0), strParts(1), strParts(2))
                        ElseIf strParts.Length > 1 Then
                            Return String.Format("{0}-{1}", strParts(0), strParts(1))
                        ElseIf strParts.Length > 0 Then
                            Return strParts(0)
                        End If

                    Case enumCawsLevel.ClauseDisplayForPrelims


                        ''works specify validate guidance ids up until the last char
                        If strParts.Length = 4 Then
                            'may not need to check for A and this flag value will be added to the release string and can never be 3 chars, so should allow revision notations always to be returned so no need for this code.
                            'leave in case we ever want to display contractclauses with a revision part in the caws number again.
                            Dim pattern = "[A-Z]$"
                            ' With exactly four parts, a single trailing capital letter is
                            ' dropped from the clause part, so "A_B_C_110A" gives "110". Five
                            ' parts join parts four and five, as at Clause level.
                            If Regex.IsMatch(strParts(3), pattern) Then
                                result = String.Format("{0}", strParts(3).Remove(strParts(3).Length - 1, 1))
                            Else
                                result = String.Format("{0}", strParts(3))
                            End If

                        ElseIf strParts.Length > 4 Then
                            result = String.Format("{0}{1}", strParts(3), strParts(4))
                        End If

                End Select
            End If

            ' return result 
            Return result
        End Get
    End Property

    Public ReadOnly Property CAWSNumberingLevel As enumCawsLevel
        Get
            Dim result As enumCawsLevel
            ' An empty notation, or a classification not named CAWS, leaves result at its
            ' default, Group. AndAlso means the classification is only read when there is a
            ' notation.
            If Not String.IsNullOrEmpty(Notation) AndAlso Me.ParentClassification.ClassificationName = "CAWS" Then

                Dim arrNotationParts As String() = Notation.Split(New Char() {"_"c}, StringSplitOptions.RemoveEmptyEntries)

                Select Case arrNotationParts.Count
                    Case 1
                        result = enumCawsLevel.Group
                    Case 2
                        result = enumCawsLevel.SubGroup
                    Case 3
                        result = enumCawsLevel.Worksection
                    ' Four or more parts all count as Clause.
                    Case Else
                        result = enumCawsLevel.Clause

                End Select
            End If
            Return result
        End Get
    End Property

    Public Function GetSystems(Optional bIgnoreExcluded As Boolean = True) As SystemEntity()
        Dim entities As IEnumerable(Of SystemEntity)

        ' Excluded and provisional systems are left out. Within one notation, shorter suffixes
        ' come first and then ordering is by text, so "2" precedes "10".
        entities = ParentSpec.CacheAccessor.Read(Of SystemEntity) _
                                            .Where(Function(e As SystemEntity) Not e.IsExcluded AndAlso Not e.IsProvisional AndAlso e.PrimaryClassificationItem.Notation.StartsWith(Me.Notation)) _
                                            .Select(Function(e As SystemEntity) e) _
                                            .OrderBy(Function(e As SystemEntity) e.PrimaryClassificationItem.Notation) _
                                            .ThenBy(Function(e As SystemEntity) If(e.DisplaySuffix IsNot Nothing, e.DisplaySuffix.Length, 0)) _
                                            .ThenBy(Function(e As SystemEntity) e.DisplaySuffix)

        Return entities.ToArray()
    End Function

    ''' <summary>
    ''' getting xml document for workssection
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>This property will be deprecated in v1.5.0 - Use GetWorksectionXML() method</remarks>
    <Obsolete("This property will be deprecated in v1.5.0 - Use GetWorksectionXML() method")>
    Public ReadOnly Property WorksectionXML As XDocument
        Get
            Return GetWorksectionXML(False)
        End Get
    End Property

    ''' <summary>
    ''' getting xml document for workssection
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Function GetWorksectionXML() As XDocument
        Return GetWorksectionXML(False)
    End Function

    ''' <summary>
    ''' This property will be deprecated in v1.5.0 - Use GetWorksectionXMLForRevision() method
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("This property will be deprecated in v1.5.0 - Use GetWorksectionXMLForRevision() method")>
    Public ReadOnly Property WorksectionXMLForRevision As XDocument
        Get
            Return GetWorksectionXML(True)
        End Get
    End Property

    Public Function GetWorksectionXMLForRevision() As XDocument
        Return GetWorksectionXML(True)
    End Function

    ''' <summary>
    ''' only works for Worksection, not 0,1 or 2 levels
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetWorksectionXML(bIsRevision As Boolean) As XDocument

        If Not Me.CAWSNumberingLevel = enumCawsLevel.Worksection Then

            ' Any item that is not a worksection gets a bare QUAVOVEXPage root with no
            ' declaration, PInf or Ents.
            Return New XDocument(New XElement(XName.Get("QUAVOVEXPage", "")))

        Else

            ' get entities
            Dim objEntities As Entity() = Me.GetEntities(Me.Notation)

            ' initialize validate actions array
            Dim objValidateActions As New List(Of ValidateAction)

            ' current specification has the abilty to 
            If Me.IncludeValidateInfo Then

                ' get entity ID linked to validate action
                objValidateActions = ValidateActionMinimiser.GetOutstandingValidateActionsForEntities(ParentSpec, objEntities.ToList)

            End If

            ' output xml
            Dim objEntitiesElement As XElement = New XElement(XName.Get("Ents"))

            'coa derived sort order is stored in the DB so just read it.
            Dim loopCount As Integer = 0

            ' Entities are ordered by SortSectionNumber, then by suffix length, then by
            ' DisplaySuffix as text; a missing suffix counts as empty. The stored sort number
            ' is used as read and nothing here recalculates it.
            For Each objEntity As Entity In (From clause As Entity In objEntities
                                             Let suffix = If(clause.DisplaySuffix, String.Empty)
                                             Order By clause.SortSectionNumber, suffix.Length, suffix
                                             Select clause).ToList()

                ' initialize notification info
                Dim objHash As New Hashtable

                ' increment total entities converted
                loopCount += 1

                objHash("Index") = loopCount
                ' Total is one more than the entity count, so Index peaks at Total - 1. With
                ' 10 entities, Index runs from 1 to 10 against a Total of 11.
                objHash("Total") = objEntities.Count + 1

                ' send update notification for each clause converted
                NotificationCentre.DefaultCentre.PostNotification("EntityDataMapper.LoadEditorProgress", Nothing, objHash)

                ' embed validate action data during GetXML
                If bIsRevision Then
                    objEntitiesElement.Add(objEntity.GetXMLForRevision())
                Else
                    ' Each entity takes the section's IncludeValidateInfo before GetXML, so
                    ' entity XML and section validate data are built under the same setting.
                    objEntity.IncludeValidateInfo = Me.IncludeValidateInfo
                    objEntitiesElement.Add(objEntity.GetXML())
                End If

            Next

            'Creating XML doc to send to caller, which include entities (clauses)
            Dim objXml As New XDocument(New XDeclaration("1.0", "utf-8", Nothing), Nothing)

            With objXml
                .Add(<QUAVOVEXPage xmlns="">
                             <PInf>
                                 <Tpe>WORKSECTION</Tpe>
                                 <ClsG><%= Me.CAWSNotation(enumCawsLevel.Group) %></ClsG>
                                 <ClsSG><%= Me.CAWSNotation(enumCawsLevel.SubGroup) %></ClsSG>
                                 <ClsWS><%= Me.CAWSNotation(enumCawsLevel.Worksection) %></ClsWS>
                                 <Ttl><%= Me.Title %></Ttl>
                                 <checkedOutUserId><%= Me.CheckedOutUserId %></checkedOutUserId>
                                 <checkedOutTime><%= Me.CheckedOutTime.ToString() %></checkedOutTime>
                                 <checkedOutMachine><%= Me.CheckedOutMachine %></checkedOutMachine>
                             </PInf>
                             <Not><%= Me.Notation %></Not>
                             <CawsNot><%= Me.CAWSNotation %></CawsNot>
                             <GncID><%= Me.GuidanceID %></GncID>
                             <%= objEntitiesElement %>
                         </QUAVOVEXPage>)

            End With
            If Me.IsPrelim Then

                ' The Ent elements are snapshotted first because the loop body moves elements
                ' into new AltEnts wrappers. A live Descendants query would be walking the
                ' tree it is changing.
                For Each element As XElement In objXml.Descendants("Ent").ToArray()
                    ' Common-contract prelims group every entity. Contract-specific prelims
                    ' group only entities that carry an alternativeNum.
                    If (Me.Type = ClassificationItemType.PrelimContractCommon OrElse Not String.IsNullOrEmpty(element.Elements("alternativeNum").Value)) Then
                        ' An entity already moved into an AltEnts wrapper by an earlier pass
                        ' belongs to a finished group, so it is skipped.
                        If Not element.Ancestors("AltEnts").FirstOrDefault Is Nothing Then
                            Continue For

                        End If

                        Dim isAllX As Boolean = True
                        Dim caws As String = element.Elements("prelimCawsNot").Value

                        Dim objPrelimEnts() As XElement
                        If Me.Type = ClassificationItemType.PrelimContractSpecific Then
                            Dim entityNumber As Integer = 0
                            ' A candidate shares this entity's prelimCawsNot, is not already
                            ' wrapped, is not a user clause, has no OfficeMasterID and has a
                            ' createdDateQUAVOVEX. isUserClause must hold a Boolean string or
                            ' CBool throws. Candidates sort by alternativeNum, and a value
                            ' that is not an integer sorts as 0: "3", "", "1" end up as "",
                            ' "1", "3".
                            objPrelimEnts = objXml.Descendants("Ent").Where(Function(e As XElement) e.Elements("prelimCawsNot").Value = caws AndAlso e.Ancestors("AltEnts").FirstOrDefault Is Nothing AndAlso Not CBool(e.Elements("isUserClause").Value) AndAlso String.IsNullOrEmpty(e.Elements("OfficeMasterID").Value) AndAlso Not String.IsNullOrEmpty(e.Elements("createdDateQUAVOVEX").Value)).
                                OrderBy(Function(e As XElement) As Object
                                            Return IIf(Integer.TryParse(e.Elements("alternativeNum").Value, entityNumber), entityNumber, 0)
                                        End Function).ToArray()
                        Else
                            ' Common prelims keep the candidates in document order instead of
                            ' sorting them by alternativeNum.
                            objPrelimEnts = objXml.Descendants("Ent").Where(Function(e As XElement) e.Elements("prelimCawsNot").Value = caws AndAlso e.Ancestors("AltEnts").FirstOrDefault Is Nothing AndAlso Not CBool(e.Elements("isUserClause").Value) AndAlso String.IsNullOrEmpty(e.Elements("OfficeMasterID").Value) AndAlso Not String.IsNullOrEmpty(e.Elements("createdDateQUAVOVEX").Value)).ToArray()
                        End If
                        ' A single candidate is left where it is. Only two or more
                        ' alternatives are wrapped.
                        If objPrelimEnts.Count > 1 Then

                            Dim objAltEnt As XElement = <AltEnts CNot=<%= caws %>></AltEnts>
                            ' The wrapper is inserted where the first candidate sits, so the
                            ' group keeps that position in the page.
                            objPrelimEnts(0).AddBeforeSelf(objAltEnt)

                            For Each tmpEnt As XElement In objPrelimEnts.ToArray()
                                ' Remove detaches the element so that Add moves it. Adding an
                                ' element that still has a parent would place a copy and leave
                                ' the original behind.
                                tmpEnt.Remove()
                                objAltEnt.Add(tmpEnt)

                                If Not CBool(tmpEnt.Elements("isExcluded").Value) Then
                                    isAllX = False
                                End If
                            Next

                            ' isx is True only when every wrapped entity has isExcluded true.
                            ' One included alternative makes it False.
                            objAltEnt.SetAttributeValue("isx", isAllX)
                        Else
                            Continue For
                        End If

                    End If

                Next
            End If

            ' This runs after the AltEnts grouping, so the validate XML is added to the
            ' already regrouped document.
            If Me.IncludeValidateInfo Then

                ' add actions if applicable
                If objValidateActions.Count > 0 Then
                    ValidateActionMinimiser.AddValidateActionsXMLToSystemOrSection(objXml, objValidateActions, False)
                End If

                ' get classification item linked to prelim and converted to clause
                ' (when prelim converted to clause, classification item converted to QUAVOVEX items must also be converted)
                ' (this is true for both the prelim and the clause, and needs to be implemented in the converter)

                Dim iContractNumber As Integer = 0

                ' Only contract-specific prelims filter by contract. ContractNumber must then
                ' hold an integer, because Integer.Parse throws on anything else. A value of 0
                ' means no contract filter.
                If Me.Type = ClassificationItemType.PrelimContractSpecific AndAlso Not String.IsNullOrEmpty(Me.ParentSpec.ContractNumber) Then
                    iContractNumber = Integer.Parse(Me.ParentSpec.ContractNumber)
                End If

                Dim objAddedClauseInfo As List(Of ValidateAddedClauseWrapper) = Me.GetPendingPrelimAddedClauseInfo(iContractNumber)

                ' add new classification item pair when available
                If objAddedClauseInfo.Count > 0 Then
                    ValidateActionMinimiser.AddValidatePendingAddedClauseXML(objXml, objAddedClauseInfo)
                End If

            End If

            Return objXml

        End If

    End Function

#Region "utility functions for XML "

    Public Shared Sub CheckoutWorkSection(ByRef itemTocheckout As ClassificationItem)

        Dim itemsToCheckout As New List(Of ICheckoutItem)

        Dim multiplayerManager As IMultiplayerManager = itemTocheckout.ParentSpec.MultiplayerManager

        itemsToCheckout.Add(multiplayerManager.CreateCheckoutItem(itemTocheckout.ClassificationItemID, _
                                    itemTocheckout.Notation))
        'checkout the items in multiplayer database
        multiplayerManager.DoCheckout(itemsToCheckout)

        'set checkoutmachine
        itemTocheckout.CheckedOutMachine = DirectCast(itemsToCheckout.First, IBinaryFileItem).MachineName
        ' The item passed in is updated from what DoCheckout left on the checkout item, which
        ' must implement IBinaryFileItem for these casts.
        itemTocheckout.CheckedOutTime = itemsToCheckout.First.LastModified
        itemTocheckout.CheckedOutUserId = DirectCast(itemsToCheckout.First, IBinaryFileItem).User

    End Sub

    Public Sub Checkin()
        Dim itemsToCheckin = New List(Of ICheckoutItem)
        itemsToCheckin.Add(ParentSpec.MultiplayerManager.CreateCheckoutItem(ClassificationItemID, Notation))
        ' Check-in returns the item as the multiplayer store now holds it, and those values
        ' replace the local check-out fields.
        itemsToCheckin = ParentSpec.MultiplayerManager.DoCheckin(itemsToCheckin, False).ToList()
        Dim checkedInItem = itemsToCheckin.FirstOrDefault
        CheckedOutMachine = DirectCast(checkedInItem, IBinaryFileItem).MachineName
        CheckedOutTime = checkedInItem.LastModified
        CheckedOutUserId = DirectCast(checkedInItem, IBinaryFileItem).User
        CheckedOutLockCount = checkedInItem.LockCount
    End Sub

#End Region

    Public Function HasSystems() As Boolean


        Dim entities As IEnumerable(Of SystemEntity)

        ' Excluded systems are left out, but unlike GetSystems, provisional ones are kept.
        entities = ParentSpec.CacheAccessor.Read(Of SystemEntity) _
                                            .Where(Function(e As SystemEntity) Not e.IsExcluded) _
                                            .Where(Function(e As SystemEntity) e.PrimaryClassificationItem.Notation.StartsWith(Me.Notation))


        Return entities.Any
    End Function

    ''' <summary>
    ''' Checks whether the worksection has any aassociated clauses/ ie. checks if it has meaning.
    ''' </summary>
    ''' <param name="objClauseTypes">Leave null to check for any clauses within the worksection. Otherwise specifiy the clause types you want to check for.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasClauses(ByVal objClauseTypes() As Entity.enumEntityType) As Boolean

        Dim entities As IEnumerable(Of Entity)

        ' Nothing means any entity type counts.
        If objClauseTypes Is Nothing Then

            entities = ParentSpec.CacheAccessor.Read(Of Entity) _
                                                .Where(Function(e As Entity) e.PrimaryClassificationItem.Notation.StartsWith(Me.Notation) AndAlso Not e.IsExcluded)

        Else

            entities = ParentSpec.CacheAccessor.Read(Of Entity) _
                                                .Where(Function(e As Entity) e.PrimaryClassificationItem.Notation.StartsWith(Me.Notation) AndAlso objClauseTypes.Contains(e.Type) AndAlso Not e.IsExcluded)
        End If


        Return entities.Any

    End Function

    <Obsolete("This property will be deprecated in v1.5.0 - use GetEditableWorksections() method")>
    Public ReadOnly Property HasEditableWorksections() As Boolean
        Get
            Dim classificationItems As IEnumerable(Of ClassificationItem) = Me.ParentSpec.CacheAccessor.Read(Of ClassificationItem) _
                                                                                .Where(Function(ci As ClassificationItem) (ci.Type = ClassificationItemType.PrelimContractSpecific Or ci.Type = ClassificationItemType.PrelimContractCommon Or ci.Type = ClassificationItemType.WorkSection) _
                                                                                       AndAlso Not ci.Excluded _
                                                                                       AndAlso ci.Notation.StartsWith(Me.Notation))

            ' Only matching items whose notation is exactly 8 characters long count.
            Return classificationItems.Any(Function(ci) ci.Notation.Length = 8)
        End Get
    End Property

    Public Function GetEditableWorksections() As Boolean

        Dim classificationItems As IEnumerable(Of ClassificationItem) = Me.ParentSpec.CacheAccessor.Read(Of ClassificationItem) _
                                                                           .Where(Function(ci As ClassificationItem) (ci.Type = ClassificationItemType.PrelimContractSpecific Or
                                                                                                                      ci.Type = ClassificationItemType.PrelimContractCommon Or
                                                                                                                      ci.Type = ClassificationItemType.WorkSection) _
                                                                                                                     AndAlso Not ci.Excluded _
                                                                                                                     AndAlso ci.Notation.StartsWith(Me.Notation))

        Return classificationItems.Any(Function(ci) ci.Notation.Length = 8)

    End Function

    Public ReadOnly Property IsEditableWorksection As Boolean
        Get
            If Me.Type = ClassificationItemType.PrelimContractCommon OrElse Me.Type = ClassificationItemType.PrelimContractSpecific OrElse Me.Type = ClassificationItemType.WorkSection Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsPrelim As Boolean
        Get
            If Me.Type = ClassificationItemType.PrelimContractCommon OrElse Me.Type = ClassificationItemType.PrelimContractSpecific Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property IsPrelimOrEditableWorksection As Boolean
        Get
            If Me.Type = ClassificationItemType.PrelimContractCommon OrElse Me.Type = ClassificationItemType.PrelimContractSpecific OrElse Me.Type = ClassificationItemType.WorkSection Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

#Region "Schedule Table"

    Private Function GetScheduleTableXML(ByVal objEntities() As Entity, _
                                         ByVal objEntitiesElement As XElement) As XElement


        ' discard excluded entities
        Dim objFilteredEntities As Entity() = objEntities.Where(Function(e) Not e.IsExcluded).ToArray()

        ' create a list of entity IDs for output to the schedule table
        Dim objEntityIDElements As New List(Of XElement)

        ' create a list of UsedBy entity IDs for output to the schedule table
        Dim objUsedByIDElements As New List(Of XElement)

        ' Only non-excluded entities get a column.
        For Each objEntity As Entity In objFilteredEntities 'clause

            objEntityIDElements.Add(<EntitySuffix id=<%= objEntity.EntityID %>><%= objEntity.Suffix %></EntitySuffix>)

            Dim strEntityID As String = objEntity.EntityID.ToString

            Dim objPrelimElement = (From e As XElement In objEntitiesElement.Descendants("Ent")
                                    Where e.Elements("ID").Value = strEntityID).FirstOrDefault()


            ' The PEnts element of the matching Ent is added. An Ent without PEnts contributes
            ' Nothing.
            If objPrelimElement IsNot Nothing Then
                'only display linked prelim enities when prelim worksections are not converted
                objPrelimElement = objPrelimElement.Descendants("PEnts").FirstOrDefault()
                objUsedByIDElements.Add(objPrelimElement)
            End If

        Next

        ' link keywords
        Dim objKeywordsElement As XElement = Me.GetScheduleKeywordList(objFilteredEntities, objEntitiesElement)


        ' isSystem is True only when every entity, excluded ones included, has type Normal.
        Dim outputScheduleXml = <Sched isSystem=<%= Not objEntities.Any(Function(e) e.Type <> Entity.enumEntityType.SystemOutline) %>
                                        ci=<%= Me.Notation %>>
                                        <Entities><%= objEntityIDElements %></Entities>
                                        <UsedBy><%= objUsedByIDElements %></UsedBy>
                                        <%= objKeywordsElement %>
                                    </Sched>

        Return outputScheduleXml

    End Function

    Private Function GetScheduleKeywordList(ByVal objEntities() As Entity, _
                                            ByVal objEntitiesElement As XElement) As XElement

        ' obtain a set of unique keywords
        Dim objUniqueKeywords As New Dictionary(Of String, Keyword)

        ' obtain a list of shared entity keyword values for join
        Dim objKeywordValues As New Dictionary(Of String, List(Of XElement))

        ' populate parent hierarchy
        Dim objRootNode As New TreeNode("ROOT")

        ' Keywords from all entities are collected into one tree, with each keyword appearing
        ' once.
        For Each objEntity As Entity In objEntities

            Me.GetUniqueKeywords(objEntity.GetFirstLevelKeywords(), objUniqueKeywords, objRootNode)

        Next

        For Each objKeyword As Keyword In objUniqueKeywords.Values

            ' Every keyword gets one value per entity, in entity order, so the value lists
            ' line up with the Entities columns. For example, 2 keywords over 3 entities give
            ' two lists of 3.
            For Each objEntity As Entity In objEntities

                If Not objKeywordValues.ContainsKey(objKeyword.QUAVOVEXKeywordID) Then

                    objKeywordValues.Add(objKeyword.QUAVOVEXKeywordID, New List(Of XElement))

                End If

                ' The Ent lookup that follows uses First, so objEntitiesElement must contain
                ' an Ent for every entity passed in.
                Dim objXmlEntryValues As List(Of XElement) = objKeywordValues(objKeyword.QUAVOVEXKeywordID)

                ' set lookup key values
                Dim strEntityID As String = objEntity.EntityID.ToString

                ' locate corresponding entity XML node in objEntitiesElement
                Dim objEntityElement As XElement = (From e As XElement In objEntitiesElement.Descendants("Ent")
                                                    Where e.Elements("ID").Value = strEntityID).First()

                Dim strKeywordGUID As String = objKeyword.QUAVOVEXKeywordID

                ' check to see if a match is available
                Dim objEntityKeywordValue As XElement = (From k As XElement In objEntityElement.Descendants("Pr")
                                                         Where k.Elements("quavovexKeywordID").Value = strKeywordGUID).FirstOrDefault()

                ' The entityID child is added to the Pr element inside the entity XML itself.
                ' When the list is later placed under Values, LINQ to XML copies elements that
                ' already have a parent. Entities without a value still get an empty Pr so
                ' that positions stay aligned.
                If Not objEntityKeywordValue Is Nothing Then

                    ' don't touch entity XML if available, see function PopulateKeyValue() for details 

                    ' link to entity ID so it can be joined to the appropriate table cell
                    objEntityKeywordValue.Add(<entityID><%= strEntityID %></entityID>)

                    ' add keyword value element as child of Values element
                    objXmlEntryValues.Add(objEntityKeywordValue)

                Else

                    ' create empty keyword value element as a place-holder
                    objXmlEntryValues.Add(<Pr/>)

                End If

            Next

        Next

        ' reconstruct kewords hierarchy
        Dim objKeywords As XElement = New XElement(<Keywords></Keywords>)

        Me.ParseKeywords(objRootNode, objKeywords, objKeywordValues)

        Return objKeywords

    End Function


    Private Sub GetUniqueKeywords(ByVal objKeywords As Keyword(), _
                                  ByVal objUniqueKeywords As Dictionary(Of String, Keyword), _
                                  ByVal objParentNode As TreeNode)

        For Each objKeyword As Keyword In objKeywords

            ' The first occurrence of a keyword ID fixes its place in the tree. A repeat,
            ' including one reached through child keywords, is skipped along with its
            ' children, so cycles cannot recurse forever.
            If Not objUniqueKeywords.ContainsKey(objKeyword.QUAVOVEXKeywordID) Then

                objUniqueKeywords.Add(objKeyword.QUAVOVEXKeywordID, objKeyword)

                Dim objNode As New TreeNode()

                objNode.Tag = objKeyword

                objParentNode.Nodes.Add(objNode)

                ' recurse child keywords
                Dim objChildKeywords As Keyword() = objKeyword.GetChildKeywords(False)

                If objChildKeywords.Count > 0 Then

                    GetUniqueKeywords(objChildKeywords, objUniqueKeywords, objNode)

                End If

            End If

        Next

    End Sub


    Private Sub ParseKeywords(ByVal objParentNode As TreeNode, _
                              ByRef objKeywords As XElement, _
                              ByVal objKeywordValues As Dictionary(Of String, List(Of XElement)))

        For Each objChildNode As TreeNode In objParentNode.Nodes

            Dim objKeyword As Keyword = DirectCast(objChildNode.Tag, Keyword)

            Dim objChildKeywords As XElement = <ChildKeywords></ChildKeywords>

            ' Children are built first so they can be nested inside this keyword's element.
            If objChildNode.Nodes.Count > 0 Then

                Me.ParseKeywords(objChildNode, objChildKeywords, objKeywordValues)

            End If

            ' determine if keyword has been parked
            Dim bIsParked As Boolean = True

            ' determine if keyword has been excluded
            Dim bIsExcluded As Boolean = True

            ' determine if keyword has been selected as a component (SpecCheck)
            Dim bIsComponent As Boolean = False

            ' loop through values for current node, if at least one status on keyword is set to false (i.e. not parked or excluded, disable the flag)
            For Each objValue As XElement In objKeywordValues(objKeyword.QUAVOVEXKeywordID)

                ' isComponent becomes True if any value checked has iscomp "true". Placeholder
                ' Pr elements carry no flags and leave all three unchanged.
                If objValue.@iscomp = "true" Then

                    bIsComponent = True

                End If

                If objValue.Elements("isExcluded").Value = "false" Then

                    bIsExcluded = False

                End If

                If objValue.Elements("isParked").Value = "false" Then

                    bIsParked = False

                End If

                ' if keyword is neither parked nor excluded, escape the loop and exit
                If bIsParked = False AndAlso bIsExcluded = False Then

                    ' The loop stops once both flags are cleared, so later values cannot
                    ' change either flag.
                    Exit For

                End If

                If bIsExcluded = False AndAlso bIsParked = False Then

                    Exit For

                End If

            Next

            ' create keyword node
            Dim objKeywordElement As XElement = <Keyword id=<%= objKeyword.KeywordID %>
                                                        quavovexKeywordID=<%= objKeyword.QUAVOVEXKeywordID %>
                                                        isParked=<%= bIsParked %>
                                                        isExcluded=<%= bIsExcluded %>
                                                        isComponent=<%= bIsComponent %>>
                                                        <Name><%= objKeyword.KeywordName %></Name>
                                                        <Values><%= objKeywordValues(objKeyword.QUAVOVEXKeywordID) %></Values>
                                                        <%= objChildKeywords %>
                                                    </Keyword>

            ' send to caller
            objKeywords.Add(objKeywordElement)

        Next

    End Sub

#End Region

    Friend Shared Function CompareClassiciationItemsByNotation(ByVal x As ClassificationItem, _
                                                               ByVal y As ClassificationItem) As Integer
        ' Nothing or empty notations sort before all others and equal each other. Everything
        ' else compares with String.CompareTo.
        If x Is Nothing OrElse String.IsNullOrEmpty(x.Notation) Then
            If y Is Nothing OrElse String.IsNullOrEmpty(y.Notation) Then
                Return 0
            Else
                Return -1
            End If
        Else
            If y Is Nothing OrElse String.IsNullOrEmpty(y.Notation) Then
                Return 1
            Else
                Return x.Notation.CompareTo(y.Notation)
            End If
        End If
    End Function

    ''' <summary>
    ''' Assumes a user may have entered new entities or possibly added keywords to existing entities
    ''' as under the new data layer model it is unfeasible to actively maninuplate the cache to prevent
    ''' </summary>
    ''' <returns>True if updated successfully</returns>
    ''' <remarks></remarks>
    Public Function RefreshExcludedFlag() As Boolean

        Dim objEntities As List(Of Entity) = ParentSpec.GetEntitiesByClassificationItemNotation(Me.Notation).ToList()

        'retain current status flag: assume user may have added entities/ added keywords to existing entities
        If Not Me.IsExcluded AndAlso ParentSpec.CacheAccessor.RefreshClassificationExcludedFlags(New List(Of ClassificationItem)({Me})).Any Then
            Entity.RefreshExcludedFlags(objEntities, ParentSpec)
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Updates excluded status.
    ''' </summary>
    ''' <param name="items"></param>
    ''' <param name="spec"></param>
    ''' <returns>List of classificaiton ID that have been updated.</returns>
    ''' <remarks>Do not call this method directly, except unit tests</remarks>
    Public Shared Function RefreshExcludedFlags(items As List(Of ClassificationItem), spec As Specification) As List(Of Guid)
        Return spec.CacheAccessor.RefreshClassificationExcludedFlags(items)
    End Function

    Public Function HasOutstandingValidateActions() As Boolean
        Try
            'NOTE: don't proceed with the query if the item is anything other than a worksection (prelim or system)
            Dim isWorkSection As Boolean

            ' Prelim groups and sub-groups share their work section's type; only the prelim work
            ' section itself carries validate actions by ID, so the groups keep the notation check.
            isWorkSection = (Me.Type = ClassificationItemType.WorkSection OrElse (Me.IsPrelim AndAlso Me.CAWSNumberingLevel = enumCawsLevel.Worksection))

            'System groups (05) are also work sections but they do not have validate info
            Dim otherInfo As String()
            'If this is a worksection group or subgroup then return false
            If isWorkSection AndAlso Me.Notation.StartsWith("05") Then
                ' Under "05", a one- or two-part notation is a system group or sub-group and
                ' skips the prelim query. This Split keeps empty parts.
                otherInfo = Me.Notation.Split("_"c)
                If otherInfo.Count = 1 Or otherInfo.Count = 2 Then
                    'system group or subgropu item, do not execute
                    isWorkSection = False
                End If
            End If

            If isWorkSection Then
                Dim contractNumber As Integer = 0
                'prelim supports a more granular approach - count actions by contract number
                If Me.Type = ClassificationItemType.PrelimContractSpecific AndAlso Not String.IsNullOrEmpty(Me.ParentSpec.ContractNumber) Then
                    ' ContractNumber must hold an integer when it is set, because
                    ' Integer.Parse throws otherwise.
                    contractNumber = Integer.Parse(Me.ParentSpec.ContractNumber)
                End If
                Return ParentSpec.PrelimWorksectionHasOutstandingValidateActions(Me.ClassificationItemID, contractNumber)
            End If

            ' Other items fall back to cached actions that are outstanding, not parked and
            ' under this notation by prefix. Each must also either have no polling ID or have
            ' one other than the incomplete polling ID.
            Dim incompletePollingId As Guid = ParentSpec.GetIncompleteValidatePollingIDOrEmpty()

            ' validate actions were stored in entities' keywords, but keywords were deprecated.
            Return ParentSpec.CacheAccessor.Read(Of ValidateAction _
                    )().Where(Function(a) a.ParentSystemOrPrelimNotation.StartsWith(Notation) AndAlso Not a.IsParked _
                    AndAlso
                    (IsNothing(a.ValidateGuidanceLink.ValidatePollingID) OrElse
                    Not a.ValidateGuidanceLink.ValidatePollingID = incompletePollingId) _
                    AndAlso a.ActionStatus = ValidateAction.ValidateActionStatus.Pending).Select(Function(a) _
                    a.ParentSystemOrPrelimNotation).Any

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a collections of prelim change history added clause wrappers for the respective notations
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetPendingPrelimAddedClauseInfo(Optional ByVal contractNumber As Integer = 0) As List(Of ValidateAddedClauseWrapper)
        ' Gathers this item's outstanding, unparked added-clause actions, optionally narrowed
        ' to one contract.
        Try

            Dim objDictionary As New List(Of ValidateAddedClauseWrapper)

            ' request all validate actions relating to classification
            Dim objValidateActions As IEnumerable(Of ValidateAction) = _
                Me.ParentSpec.CacheAccessor.Read(Of ValidateAction)().Where( _
                    Function(a) a.ParentSystemOrPrelimID = Me.ClassificationItemID AndAlso _
                        a.ValidateGuidanceLink.ValidateFlagType = ValidateUtil.ActionType.UPDATE_CLS_NEW AndAlso _
                        a.ActionStatus = ValidateAction.ValidateActionStatus.Pending AndAlso _
                        Not a.IsParked)

            For Each objValidateAction As ValidateAction In objValidateActions

                ' Actions with no AdditionalInfo carry no clause details and are skipped.
                If Not String.IsNullOrEmpty(objValidateAction.AdditionalInfo) Then

                    ' AdditionalInfo must be a well-formed XML fragment whose SourceID holds a
                    ' Guid. Otherwise XElement.Parse or Guid.Parse throws and the exception
                    ' leaves the method.
                    Dim objXDocument As XElement = XElement.Parse(objValidateAction.AdditionalInfo)

                    ' add each clause added by SpecAdmin
                    Dim objValidateAddedClauseInfo As New ValidateAddedClauseWrapper() With {.Notation = objXDocument.Elements("Notation").Value, _
                                                                                             .SourceID = System.Guid.Parse(objXDocument.Elements("SourceID").Value), _
                                                                                             .Title = objXDocument.Elements("Title").Value, _
                                                                                             .Source = CType(objValidateAction.ValidateGuidanceLink.SourceType.Value, ValidateResultWrapper.SourceType), _
                                                                                             .ParentSystemOrPrelimID = objValidateAction.ParentSystemOrPrelimID.GetValueOrDefault() _
                                                                                            }
                    Dim iCurrentContractValue As Integer = 0

                    If objXDocument.Elements("Contracts").FirstOrDefault IsNot Nothing Then
                        For Each objContractElement As XElement In objXDocument.Elements("Contracts").Elements("Contract")
                            ' Only contract values that parse as non-negative integers are
                            ' kept, so "-1" or "abc" are dropped.
                            If Integer.TryParse(objContractElement.Value, iCurrentContractValue) And iCurrentContractValue >= 0 Then
                                objValidateAddedClauseInfo.ContractNumbers.Add(objContractElement.Value)
                            End If
                        Next
                    End If


                    ' With no contract filter (0), or with a clause that lists no contracts,
                    ' the clause is returned. Otherwise it is returned only when its list
                    ' contains the requested contract. For example, with filter 3, a clause
                    ' listing 1 and 3 is kept, one listing only 2 is dropped, and one listing
                    ' none is kept.
                    If contractNumber > 0 And objValidateAddedClauseInfo.ContractNumbers.Count > 0 Then
                        'it would return only matched records with contract number if there are any
                        If objValidateAddedClauseInfo.ContractNumbers.Contains(contractNumber) Then
                            objDictionary.Add(objValidateAddedClauseInfo)
                        End If
                    Else
                        objDictionary.Add(objValidateAddedClauseInfo)

                    End If

                End If

            Next

            ' return dictionary of Notation/SourceID pairs to the caller
            Return objDictionary

        Catch ex As Exception
            Throw

        End Try

    End Function

    Public Sub AcceptClauseAdd(strClauseSourceOrOfficeMasterID As String, strClauseNotation As String, isStructural As Boolean)
        Try
            ' Guid.Parse throws on an ID that is not a Guid, before anything is marked.
            ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsAccepted(isStructural, {Guid.Parse(strClauseSourceOrOfficeMasterID)}.ToList)

            'force change on QUAVOVEX Operational, which is semantic increment behind the scenes
            'here we force this by changing the date for the Operational portion only
            'no other changes per that must automatically increment operational
            Dim createdDate = Me.CreatedDate
            ' Assigning a new value and then restoring the old one sends two changes through
            ' the CreatedDate setter. Each change calls OnPropertyChanged, yet the stored
            ' creation date ends exactly where it started. Keep both assignments: dropping the
            ' first loses the calls, and dropping the second alters the date.
            Me.CreatedDate = Date.Now
            Me.CreatedDate = createdDate

            ' Structural accepts are saved as structural with no editor list. All others are
            ' saved as editor changes naming this item.
            If isStructural Then
                Me.Update(Nothing, SaveListItemType.Structural)
            Else
                Me.Update({Me.ClassificationItemID}.ToList, SaveListItemType.Editor)
            End If



            If Not ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI Then
                Dim info As New Hashtable
                info.Add("Specification", Me.m_objParentSpec)
                Dim objValidateActionHelper As ValidateActionHelper = ValidateActionHelper.CurrentActionHelper()
                ' The notification is posted only when the helper's current item is this item
                ' and its database update succeeded.
                If objValidateActionHelper.ItemID = Me.ClassificationItemID And objValidateActionHelper.SuccessfullyUpdatedInDB Then
                    NotificationCentre.DefaultCentre.PostNotification("Validate.Accepted", Me, info)
                End If
                objValidateActionHelper = Nothing
            End If


        Catch ex As Exception
            Throw

        End Try

    End Sub

    Public Sub RejectClauseAdd(strClauseSourceOrOfficeMasterID As String, strClauseNotation As String)
        Try

            ' MarkAllItemsAsRejected is always called with False.
            ValidateActionHelper.CurrentActionHelper.MarkAllItemsAsRejected(False, {Guid.Parse(strClauseSourceOrOfficeMasterID)}.ToList)


            'force change on QUAVOVEX Operational, which is semantic increment behind the scenes
            'here we force this by changing the date for the Operational portion only
            'no other changes per that must automatically increment operational
            Dim createdDate = Me.CreatedDate
            ' This is the same pair of assignments as in AcceptClauseAdd. OnPropertyChanged
            ' runs for both changes and the creation date is left unchanged.
            Me.CreatedDate = Date.Now
            Me.CreatedDate = createdDate

            ' Rejections are always saved as editor changes naming this item.
            Me.Update({Me.ClassificationItemID}.ToList, SaveListItemType.Editor)



            If Not ValidateActionHelper.CurrentActionHelper.SuppressNotificationToUI Then
                Dim info As New Hashtable
                info.Add("Specification", Me.m_objParentSpec)
                Dim objValidateActionHelper As ValidateActionHelper = ValidateActionHelper.CurrentActionHelper()
                If objValidateActionHelper.ItemID = Me.ClassificationItemID And objValidateActionHelper.SuccessfullyUpdatedInDB Then
                    NotificationCentre.DefaultCentre.PostNotification("Validate.Rejected", Me, info)
                End If
                objValidateActionHelper = Nothing
            End If


        Catch ex As Exception
            Throw

        End Try

    End Sub

End Class
