Imports DorvaBex.Factories
Imports System.Data.SQLite
Imports System.IO
Imports System.Runtime.CompilerServices
Imports QUAVOVEXLogging
Imports JalriVik.Insights
Imports Microsoft.ApplicationInsights
Imports SelmeLia
Imports QUAVOVEXSpecificationUpdater

Partial Public Class Specification
    Inherits QUAVOVEXSpecObject
    Implements ICheckOutable

#Region "Other Members"

    <Obsolete("This is replaced for 1.4")>
    Private m_intBuildingType As Integer?

    <Obsolete("This is replaced for 1.4")>
    Private m_intProjectType As Integer?

    Private _multiplayerManager As SelmeLia.IMultiplayerManager

    Private Const VALIDATE_OPTIONS_KEY As String = "Validate"

    Private m_objCacheAccesor As CacheAccessor

    Private m_objSaveList As SaveListManager

    Private _saveReminderManager As ISaveReminderManager

#End Region

#Region "Constructors"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The ID is written straight to the field, so no ID change notification is raised.
    ''' Stage starts at 1, and the file handle is taken as soon as the URL is known.
    ''' </summary>
    Public Sub New(ByVal intID As Integer, ByVal strUrl As String)
        Me.New()
        m_intID = intID
        m_intStage = 1
        m_strURL = strUrl
        CreateFileRenameLock()
    End Sub

#End Region

#Region "Compacting / File Close"

#Region "Private Members"

    Private _readWriteFileshare As FileStream

    ''' <summary>
    ''' Opens the file for reading and lets other handles read and write, but not delete. While this
    ''' handle is open, the file cannot be deleted or renamed. Any earlier handle is closed first,
    ''' so changing URL never leaves the old file held.
    ''' </summary>
    Private Sub CreateFileRenameLock()
        Try

            If _readWriteFileshare IsNot Nothing Then
                _readWriteFileshare.Close()
            End If

            _readWriteFileshare = File.Open(m_strURL, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        Catch ex As Exception
            QUAVOVEXLogging.Logging.WriteLogEntry(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the field makes a second call, such as Close being called twice, a no-op.
    ''' </summary>
    Private Sub ReleaseFileRenameLock()
        If _readWriteFileshare IsNot Nothing Then
            _readWriteFileshare.Close()
            _readWriteFileshare = Nothing
        End If
    End Sub

#End Region

    Public Sub Close()
        ReleaseFileRenameLock()
    End Sub

#End Region

#Region "Associated Objects"

#Region "Events"

    ''' <summary>
    ''' This changes the title
    ''' </summary>
    Public Event ChangeTitle As ChangeTitleEventHandler

#End Region

#Region "Private Members"

    ''' <summary>
    ''' Held per instance, so setting ID on one Specification does not change the ID, or the
    ''' JobDetails lookup, of any other open instance.
    ''' </summary>
    Private m_intID As Integer

#End Region

#Region "Public Properties"


#Region "Header"

    Public Property ID As Integer
        Get
            Return m_intID
        End Get
        Set(ByVal value As Integer)
            If value <> m_intID Then
                Dim oldValue = m_intID

                m_intID = value
                OnPropertyChanged("ID", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The alphanumeric code that represents the suffix of the project number for a child specification
    ''' </summary>
    Private m_strSuffix As String

    ''' <summary>
    ''' The user defined project number. This comes from the job details
    ''' </summary>
    Public ReadOnly Property ProjectNumber As String
        Get
            ' Falls back to an empty string when there are no job details. BuildingLocation,
            ' Description, BuildingTypeString and ProjectTypeString have no such guard.
            If Me.JobDetails IsNot Nothing Then
                Return Me.JobDetails.ProjectNumber
            Else
                Return String.Empty
            End If
        End Get
    End Property


    ''' <summary>
    '''     User defined title of the job. Comes from the XMLJobDetails
    ''' </summary>
    Public ReadOnly Property Title() As String
        Get
            If Me.JobDetails IsNot Nothing Then
                Return Me.JobDetails.Title
            Else
                Return String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' User defined subtitle. this comes from the job details
    ''' </summary>
    Public ReadOnly Property SubTitle() As String
        Get
            If Me.JobDetails IsNot Nothing Then
                Return Me.JobDetails.SubTitle
            Else
                Return String.Empty
            End If
        End Get
    End Property

    Public Property Suffix() As String
        Get
            Return m_strSuffix
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and "" as equal. Replacing Nothing with "", or
            ' the reverse, raises no change and keeps the old value.
            If value <> m_strSuffix Then
                Dim oldValue = m_strSuffix
                m_strSuffix = value
                OnPropertyChanged("Suffix", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The version of the spec that created this spec
    ''' </summary>
    Private m_strDatabaseVersion As String

    ''' <summary>
    ''' The file format version of the spec
    ''' </summary>
    Public Property DatabaseVersion() As String
        Get
            Return m_strDatabaseVersion
        End Get
        Set(ByVal value As String)
            If value <> m_strDatabaseVersion Then
                Dim oldValue = m_strDatabaseVersion

                m_strDatabaseVersion = value
                OnPropertyChanged("DatabaseVersion", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The version number of the software that generated the specification
    ''' </summary>
    Private m_strSoftwareVersionCreated As String

    Public Property SoftwareVersionCreated() As String
        Get
            Return m_strSoftwareVersionCreated
        End Get
        Set(ByVal value As String)
            If value <> m_strSoftwareVersionCreated Then
                Dim oldValue = m_strSoftwareVersionCreated

                m_strSoftwareVersionCreated = value
                OnPropertyChanged("SoftwareVersionCreated", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The version number of the application that last generated the spec
    ''' </summary>
    Private m_strSoftwareVersionLastModified As String

    Public Property SoftwareVersionLastModified() As String
        Get
            Return m_strSoftwareVersionLastModified
        End Get
        Set(ByVal value As String)
            If value <> m_strSoftwareVersionLastModified Then
                Dim oldValue = m_strSoftwareVersionLastModified

                m_strSoftwareVersionLastModified = value
                OnPropertyChanged("SoftwareVersionLastModified", oldValue)
            End If
        End Set
    End Property

#Region "Locking"

    ''' <summary>
    ''' Each instance gets new editor IDs, so two Specification objects for the same file never
    ''' share an editor ID.
    ''' </summary>
    Private m_scopeEditorId As Guid = Guid.NewGuid

    Public ReadOnly Property ScopeEditorID As Guid
        Get
            Return m_scopeEditorId
        End Get
    End Property

    Private m_IsScopeEditorOpen As Boolean

    ''' <summary>
    ''' Plain flag with no change notification. Nothing in this class reads it.
    ''' </summary>
    Public Property IsScopeEditorOpen As Boolean
        Get
            Return m_IsScopeEditorOpen
        End Get
        Set(value As Boolean)
            m_IsScopeEditorOpen = value
        End Set
    End Property


    Private m_SpaceEditorId As Guid = Guid.NewGuid
    Public ReadOnly Property ContractsEditorId As Guid
        Get
            Return m_ContractsEditorId
        End Get
    End Property
    Private m_ContractsEditorId As Guid = Guid.NewGuid
    Public ReadOnly Property DocumentsEditorId As Guid
        Get
            Return m_DocumentsEditorId
        End Get
    End Property
    Private m_DocumentsEditorId As Guid = Guid.NewGuid
    Public ReadOnly Property JobDetailsEditorId As Guid
        Get
            Return m_JobDetailsEditorId
        End Get
    End Property
    Private m_JobDetailsEditorId As Guid = Guid.NewGuid

    Public ReadOnly Property SpaceEditorId As Guid
        Get
            Return m_SpaceEditorId
        End Get
    End Property

    Private m_UpdateReportId As Guid = Guid.NewGuid

    Public ReadOnly Property UpdateReportId As Guid
        Get
            Return m_UpdateReportId
        End Get
    End Property

#End Region
    ''' <summary>
    ''' Left header, for printing
    ''' </summary>
    Private m_strHeaderLeft As String

    Public Property HeaderLeft() As String
        Get
            Return m_strHeaderLeft
        End Get
        Set(ByVal value As String)
            If value <> m_strHeaderLeft Then
                Dim oldValue = m_strHeaderLeft

                m_strHeaderLeft = value
                OnPropertyChanged("HeaderLeft", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Middle header, for printing
    ''' </summary>
    Private m_strHeaderMiddle As String

    Public Property HeaderMiddle() As String
        Get
            Return m_strHeaderMiddle
        End Get
        Set(ByVal value As String)
            If value <> m_strHeaderMiddle Then
                Dim oldValue = m_strHeaderMiddle

                m_strHeaderMiddle = value
                OnPropertyChanged("HeaderMiddle", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Right header, for printing
    ''' </summary>
    Private m_strHeaderRight As String

    Public Property HeaderRight() As String
        Get
            Return m_strHeaderRight
        End Get
        Set(ByVal value As String)
            If value <> m_strHeaderRight Then
                Dim oldValue = m_strHeaderRight
                m_strHeaderRight = value
                OnPropertyChanged("HeaderRight", oldValue)

            End If

        End Set
    End Property

    ''' <summary>
    ''' Left footer, for printing
    ''' </summary>
    Private m_strFooterLeft As String

    Public Property FooterLeft() As String
        Get
            Return m_strFooterLeft
        End Get
        Set(ByVal value As String)
            If value <> m_strFooterLeft Then
                Dim oldValue = m_strFooterLeft
                m_strFooterLeft = value
                OnPropertyChanged("FooterLeft", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Middle footer, for printing
    ''' </summary>
    Private m_strFooterMiddle As String

    Public Property FooterMiddle() As String
        Get
            Return m_strFooterMiddle
        End Get
        Set(ByVal value As String)
            If value <> m_strFooterMiddle Then
                Dim oldValue = m_strFooterMiddle
                m_strFooterMiddle = value
                OnPropertyChanged("FooterMiddle", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Right footer, for printing
    ''' </summary>
    Private m_strFooterRight As String

    Public Property FooterRight() As String
        Get
            Return m_strFooterRight
        End Get
        Set(ByVal value As String)
            If value <> m_strFooterRight Then
                Dim oldValue = m_strFooterRight
                m_strFooterRight = value
                OnPropertyChanged("FooterRight", oldValue)
            End If

        End Set
    End Property

    ''' <summary>
    ''' The page orientation and pagesize for printing
    ''' </summary>
    Private m_strPrintSettings As String

    Public Property PrintSettings() As String
        Get
            Return m_strPrintSettings
        End Get
        Set(ByVal value As String)
            If value <> m_strPrintSettings Then
                Dim oldValue = m_strPrintSettings
                m_strPrintSettings = value
                OnPropertyChanged("PrintSettings", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The building function type ID, as per the database
    ''' </summary>
    Private m_intBuildingFunction As Integer?

    Public Property BuildingFunction() As Integer?
        Get
            Return m_intBuildingFunction
        End Get
        Set(ByVal value As Integer?)
            ' Nullable Equals is used so that Nothing against Nothing counts as equal and a null
            ' value never throws. Going from Nothing to a value, or back, counts as a change.
            If m_intBuildingFunction.Equals(value) = False Then
                Dim oldValue = m_intBuildingFunction
                m_intBuildingFunction = value
                OnPropertyChanged("BuildingFunction", oldValue)
            End If
        End Set
    End Property

    Public ReadOnly Property BuildingLocation() As String

        Get
            ' Throws NullReferenceException when JobDetails is Nothing.
            Return Me.JobDetails.BuildingLocation
        End Get
    End Property

    ''' <summary>
    ''' The RIBA stage
    ''' </summary>
    Private m_strRIBAPlanOfWorkStage As String

    Public Property RIBAPlanOfWorkStage() As String
        Get
            Return m_strRIBAPlanOfWorkStage
        End Get
        Set(ByVal value As String)
            If value <> m_strRIBAPlanOfWorkStage Then
                Dim oldValue = m_strRIBAPlanOfWorkStage
                m_strRIBAPlanOfWorkStage = value
                OnPropertyChanged("RIBAPlanOfWorkStage", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    '''     Is the locking of system clauses on?
    ''' </summary>
    Private m_bIsDocumentProtected As Boolean?

    Public Property IsDocumentProtected As Boolean?
        Get
            Return m_bIsDocumentProtected
        End Get
        Set(value As Boolean?)
            If m_bIsDocumentProtected.Equals(value) = False Then
                Dim oldValue = m_bIsDocumentProtected
                m_bIsDocumentProtected = value
                OnPropertyChanged("IsDocumentProtected", oldValue)
            End If
        End Set
    End Property

    Private m_intCurrency As Integer?

    Public Property Currency As Integer?
        Get
            Return m_intCurrency
        End Get
        Set(value As Integer?)

            If m_intCurrency.Equals(value) = False Then
                Dim oldValue = m_intCurrency
                m_intCurrency = value
                OnPropertyChanged("Currency", oldValue)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Start date of project
    ''' </summary>
    Private m_objProjectStartDate As DateTime?

    Public Property ProjectStartDate As DateTime?
        Get
            Return m_objProjectStartDate
        End Get
        Set(value As DateTime?)
            If m_objProjectStartDate.Equals(value) = False Then
                Dim oldValue = m_objProjectStartDate
                m_objProjectStartDate = value
                OnPropertyChanged("ProjectStartDate", oldValue)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Expected date of completion of project
    ''' </summary>
    Private m_objProjectCompletionDate As DateTime?

    Public Property ProjectCompletionDate As DateTime?
        Get
            Return m_objProjectCompletionDate
        End Get
        Set(value As DateTime?)

            If m_objProjectCompletionDate.Equals(value) = False Then
                Dim oldValue = m_objProjectCompletionDate
                m_objProjectCompletionDate = value
                OnPropertyChanged("ProjectCompletionDate", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' RIBA design stage
    ''' </summary>
    Dim m_intStage As Integer


    ''' <summary>
    ''' Stage is a typed view over IntenalStage. Both raise the change under the name "Stage", with
    ''' the old value as an Integer.
    ''' </summary>
    Public Property Stage As enumStages
        Get
            Return IntenalStage
        End Get
        Set(value As enumStages)
            IntenalStage = Convert.ToInt32(value)
        End Set
    End Property

    Friend Property IntenalStage As Integer
        Get
            Return m_intStage
        End Get
        Set(ByVal value As Integer)

            If value <> m_intStage Then
                Dim oldValue = m_intStage
                m_intStage = value
                ' Listeners receive the Integer that was stored before, not an enumStages value.
                OnPropertyChanged("Stage", oldValue)
            End If
        End Set
    End Property


    ''' <summary>
    '''     Address of spec file on system
    ''' </summary>
    ''' <remarks>This is stored separately in the application settings file, but needed for internal management</remarks>
    Private m_strURL As String

    Public Property URL As String
        Get
            Return m_strURL
        End Get
        Set(value As String)
            ' Unlike the other setters this raises no property change. It re-takes the file handle
            ' on the new path. Assigning the same path again keeps the existing handle. A job saved
            ' under another name takes the multi-user manager along to the new file.
            If value <> m_strURL Then
                Dim bMoved As Boolean = _multiplayerManager IsNot Nothing AndAlso Not String.IsNullOrEmpty(m_strURL)
                m_strURL = value
                CreateFileRenameLock()
                If bMoved Then
                    _multiplayerManager.CloseSpecification()
                    _multiplayerManager.OpenSpecification(value, UserUtility.LoggedInUserID)
                End If
            End If
        End Set
    End Property

    Private m_bIsNetworkSpec As Boolean

    Public Property IsNetworkSpec As Boolean
        Get
            Return m_bIsNetworkSpec
        End Get
        Set(value As Boolean)
            m_bIsNetworkSpec = value
        End Set
    End Property

    Public ReadOnly Property FileName As String
        Get
            Dim fileNamestring As String = String.Empty
            If Not String.IsNullOrEmpty(URL) Then
                fileNamestring = Path.GetFileName(URL)
            End If

            Return fileNamestring
        End Get
    End Property

    ''' <summary>
    ''' User defined description. come from job details
    ''' </summary>
    Public ReadOnly Property Description() As String
        Get
            Return Me.JobDetails.Description
        End Get
    End Property


    ''' <summary>
    ''' The building type, used in the cover page. Comes from the job details
    ''' </summary>
    Public ReadOnly Property BuildingTypeString() As String
        Get
            Return Me.JobDetails.BuildingTypeString
        End Get
    End Property

    ''' <summary>
    ''' User defined project type. Comes form the job details
    ''' </summary>
    Public ReadOnly Property ProjectTypeString() As String
        Get
            Return Me.JobDetails.ProjectTypeString
        End Get
    End Property

    ''' <summary>
    ''' Gets the job details
    ''' </summary>
    Public ReadOnly Property JobDetails As JobDetails
        Get
            ' Read from the cache on every call, with no field holding the result. It returns
            ' Nothing when no cached JobDetails has this instance's ID.
            Return Me.CacheAccessor.Read(Of JobDetails).Where(Function(x) x.ID = Me.ID).FirstOrDefault

        End Get

    End Property

    ''' <summary>
    ''' Contract number
    ''' </summary>
    Private m_strContractNumber As String

    Public Property ContractNumber As String
        Get
            Return m_strContractNumber
        End Get
        Set(value As String)
            If value <> m_strContractNumber Then
                Dim oldValue = m_strContractNumber
                m_strContractNumber = value
                OnPropertyChanged("ContractNumber", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Contract Information
    ''' </summary>
    ''' <remarks>Essentially a note about the contract</remarks>
    Private m_strContractInfo As String

    Public Property ContractInfo As String
        Get
            Return m_strContractInfo
        End Get
        Set(value As String)
            If value <> m_strContractInfo Then
                Dim oldValue = m_strContractInfo
                m_strContractInfo = value
                OnPropertyChanged("ContractInfo", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get Contract name
    ''' </summary>
    Public ReadOnly Property ContractName As String
        Get
            ' Takes the first cached contract with a matching number. If no contract matches, the
            ' result is an empty string, never Nothing.
            Dim contract = Me.CacheAccessor.Read(Of Contract).FirstOrDefault(Function(f) f.ContractNumber = ContractNumber)
            If contract IsNot Nothing Then
                Return contract.ContractName
            Else
                Return String.Empty
            End If
        End Get
    End Property

#Region "Checked out fields"

    Private m_objDateCreated As Date?

    Public Property DateCreated As Date?
        Get
            Return m_objDateCreated
        End Get
        Set(ByVal value As Date?)
            If m_objDateCreated.Equals(value) = False Then
                Dim oldValue = m_objDateCreated

                m_objDateCreated = value
                OnPropertyChanged("DateCreated", oldValue)
            End If
        End Set
    End Property

    Private m_strCreatedUserID As String

    ''' <summary>
    ''' The QUAVOVEX user id of the user who last saved this spec
    ''' </summary>
    Public Property CreatedUserID As String
        Get
            Return m_strCreatedUserID
        End Get
        Set(ByVal value As String)
            If value <> m_strCreatedUserID Then
                Dim oldValue = m_strCreatedUserID

                m_strCreatedUserID = value
                OnPropertyChanged("CreatedUserID", oldValue)

            End If

        End Set
    End Property

    ''' <summary>
    '''     The ID of the user who has the specification checked out
    ''' </summary>
    ''' <remarks>
    '''     This logs exactly which seat has the specification checked out. It is used for the lock as well so that network
    '''     specifications
    '''     can be checked back in by an admin if the netowrk client crashes
    ''' </remarks>
    Private m_strCheckedOutUserId As String

    Public Property CheckedOutUserId As String Implements ICheckOutable.CheckedOutUserId
        Get
            Return m_strCheckedOutUserId
        End Get
        Set(value As String)

            If value <> m_strCheckedOutUserId Then
                Dim oldValue = m_strCheckedOutUserId
                m_strCheckedOutUserId = value
                ' The event name uses the casing "CheckedOutUserID", not the property's
                ' "CheckedOutUserId". Listeners that match the name exactly must use this
                ' spelling.
                OnPropertyChanged("CheckedOutUserID", oldValue)
            End If
        End Set
    End Property


    Private m_strCheckedOutMachine As String

    ''' <summary>
    ''' Machine name that checked this spec out
    ''' </summary>
    Public Property CheckedOutMachine As String Implements ICheckOutable.CheckedOutMachine
        Get
            Return m_strCheckedOutMachine
        End Get
        Set(ByVal value As String)
            If value <> m_strCheckedOutMachine Then

                Dim oldValue = m_strCheckedOutMachine
                m_strCheckedOutMachine = value
                OnPropertyChanged("CheckedOutMachine", oldValue)
            End If

        End Set
    End Property

    Private m_objCheckedOutTime As Date?

    Public Property CheckedOutTime As Date? Implements ICheckOutable.CheckedOutTime
        Get
            Return m_objCheckedOutTime
        End Get
        Set(ByVal value As Date?)
            If m_objCheckedOutTime.Equals(value) = False Then
                Dim oldValue = m_objCheckedOutTime
                m_objCheckedOutTime = value
                OnPropertyChanged("CheckedOutTime", oldValue)
            End If
        End Set
    End Property


    ''' <summary>
    '''     Holds the value of the number of times a spec has been opened, if the spec is currently open
    '''     <br/>The LockCount counts the number of QUAVOVEX Create application instances that are currently using the spec.
    ''' </summary>
    ''' <remarks>
    '''     This is done so that only when the spec has been closed by every instance its lock is released.
    ''' </remarks>
    Private m_intCheckedOutLockCount As Integer?

    ''' <summary>
    ''' Nullable: Nothing means no count has been recorded, which is not the same as zero.
    ''' </summary>
    Public Property CheckedOutLockCount As Integer? Implements ICheckOutable.CheckedOutLockCount
        Get
            Return m_intCheckedOutLockCount
        End Get
        Set(value As Integer?)
            If m_intCheckedOutLockCount.Equals(value) = False Then
                Dim oldValue = m_intCheckedOutLockCount
                m_intCheckedOutLockCount = value
                OnPropertyChanged("CheckedOutLockCount", oldValue)

            End If
        End Set
    End Property

#End Region


    Private m_bIsNewBuild As Boolean?

    Public Property IsNewBuild As Boolean?
        Get
            Return m_bIsNewBuild
        End Get
        Set(ByVal value As Boolean?)
            If m_bIsNewBuild.Equals(value) = False Then
                Dim oldValue = m_bIsNewBuild

                m_bIsNewBuild = value
                OnPropertyChanged("IsNewBuild", oldValue)
            End If
        End Set
    End Property

    ''' <summary>
    ''' By setting TRUE, the JobDetails will be saved even id blank
    ''' </summary>
    ''' <remarks>false by default</remarks>
    Private _IsQuickJob As Boolean

    Public Property IsQuickJob As Boolean
        Get
            Return _IsQuickJob
        End Get
        Set(value As Boolean)
            _IsQuickJob = value
        End Set
    End Property

    ''' <summary>
    ''' Is this the Officemaster editor?
    ''' </summary>
    ''' <remarks>False by default</remarks>
    Private _IsOfficeMasterEditor As Boolean

    Public Property IsOfficeMasterEditor As Boolean
        Get
            Return _IsOfficeMasterEditor
        End Get
        Set(value As Boolean)
            _IsOfficeMasterEditor = value
        End Set
    End Property


    Public Property SuppressCIAddNotifications As Boolean = False

    ''' <summary>
    ''' Plain auto-property with no change notification. It defaults to False.
    ''' </summary>
    Public Property SuppressEmptyValueUpdate As Boolean

    ''' <summary>
    ''' A specification is its own parent, so code that walks up through ParentSpec stops here.
    ''' Assignments are ignored.
    ''' </summary>
    Public Overrides Property ParentSpec As Specification
        Get
            Return Me
        End Get
        Set(value As Specification)
            'do nothing
        End Set
    End Property

    Private _clausesToRefresh As List(Of Guid)
    ''' <summary>
    ''' Created on first access. The same list instance is returned every time, so callers add to
    ''' and clear the shared list.
    ''' </summary>
    Public ReadOnly Property ClausesToRefresh As List(Of Guid)
        Get
            If _clausesToRefresh Is Nothing Then
                _clausesToRefresh = New List(Of Guid)
            End If

            Return _clausesToRefresh
        End Get
    End Property
#End Region

#End Region

#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Returns the entity with matching ID if present in the specification.
    ''' </summary>
    Public Function GetEntityByID(ByVal objID As Guid) As Entity
        ' Every failure, including a failed key lookup, comes back wrapped in DorvaBexException
        ' with the cause as the inner exception.
        Try
            Dim objEntityKey = GetEntityKey(Of Entity)(objID)
            Return CacheAccessor.Read(Of Entity)(objEntityKey)
        Catch ex As Exception
            Throw New DorvaBexException("Could not get entity by id", ex)
        End Try
    End Function

    ''' <summary>
    ''' Each database helper in this class opens its own connection to the file at URL and disposes
    ''' it when it returns. Nothing stays connected between calls, and an exception still releases
    ''' the connection.
    ''' </summary>
    Public Function CheckForOrphanEntities() As List(Of Guid)

        Dim orphanList As List(Of Guid)
        Using connection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(URL)
            connection.Open()
            Using entityRepo = New EntityRepository(Me, connection)
                orphanList = entityRepo.FindOrphanEntities
            End Using
            connection.Close()
        End Using
        Return orphanList

    End Function

    Public Function GetClassificationItemInfoByNotation(ByVal notation As String) As Dictionary(Of Guid, Object())

        Dim res As Dictionary(Of Guid, Object())
        Using connection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(URL)
            connection.Open()
            Using ciRepo = New ClassificationItemRepository(Me, connection)
                res = ciRepo.GetClassificationInfoByNotation(notation)
            End Using
            connection.Close()
        End Using
        Return res

    End Function

    Public Function GetAllClassificationItemExcludedFlags(ByVal notation As String) As Dictionary(Of Guid, Boolean)
        Dim res As Dictionary(Of Guid, Boolean)
        Using connection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(URL)
            connection.Open()
            Using ciRepo = New ClassificationItemRepository(Me, connection)
                res = ciRepo.GetExcluedFlags(notation)
            End Using
            connection.Close()
        End Using
        Return res
    End Function


    Public Function GetAllEntityExcludedFlags(ByVal notation As String) As Dictionary(Of Guid, Boolean)
        Dim res As Dictionary(Of Guid, Boolean)
        Using connection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(URL)
            connection.Open()
            Using entityrepo = New EntityRepository(Me, connection)
                res = entityrepo.GetExcluedFlags(notation)
            End Using
            connection.Close()
        End Using
        Return res
    End Function

    Public Function GetClassificationItemToClassificationItemLinkInfo(groupNotation As String) As Dictionary(Of Guid, Object())

        Dim res As Dictionary(Of Guid, Object())
        Using connection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(URL)
            connection.Open()
            Using repo = New ClassificationItemRepository(Me, connection)
                res = repo.GetClassificationItemToClassificationItemLinkInfo(groupNotation)
            End Using
            connection.Close()
        End Using
        Return res
    End Function

#Region "Keyword"

    ''' <summary>
    '''     Extract a keyword
    ''' </summary>
    Public Function GetKeywordByID(objKeywordID As Guid) As Keyword

        ' Cache only. The specification's database is not queried here, unlike in GetKeywordsById.
        Dim objKeywordKey As Integer = GetEntityKey(Of Keyword)(objKeywordID)

        Return CacheAccessor.Read(Of Keyword)(objKeywordKey)

    End Function

    ''' <summary>
    ''' Results keep the order of the input IDs. Each ID is looked up in the cache first and in the
    ''' database only on a cache miss. IDs found in neither place are skipped silently, so the array
    ''' can be shorter than the input. An ID given twice yields the keyword twice.
    ''' </summary>
    Public Function GetKeywordsById(objKeywordIDs As Guid()) _
        As Keyword()
        Dim lstReturn As New List(Of Keyword)
        ' The connection is opened even when every ID is a cache hit.
        Using connection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(URL)
            connection.Open()
            Using repo = New KeywordRepository(Me, connection)

                For Each id As Guid In objKeywordIDs
                    Dim objKeywordKey = GetEntityKey(Of Keyword)(id)
                    Dim kw = CacheAccessor.Read(Of Keyword)(objKeywordKey)
                    If kw Is Nothing Then kw = repo.Get(id)
                    If kw IsNot Nothing Then lstReturn.Add(kw)
                Next
            End Using
            connection.Close()
        End Using

        Return lstReturn.ToArray

    End Function


    ''' <summary>
    ''' Cached keywords come first, then the ones loaded from the database, so the input order is
    ''' not kept. For example, with IDs {A, B, C} and only A cached, the query asks for {B, C}, and
    ''' the result is A followed by whatever the database returns for B and C.
    ''' </summary>
    Public Function GetClauseItemsByIds(clauseItemIds As List(Of Guid)) As List(Of Keyword)
        Dim keywords As List(Of Keyword) = Me.CacheAccessor.Read(Of Keyword)() _
                                  .Where(Function(k) clauseItemIds.Contains(k.KeywordID)).ToList


        ' Except is a set operation, so an ID passed twice is requested from the database only
        ' once.
        Dim idsNotInSpec = clauseItemIds.Except(keywords.Select(Function(k) k.KeywordID)).ToList

        ' When every ID is cached, no connection is opened.
        If idsNotInSpec.Any Then
            Using connection = DorvaBex.Factories.ConnectionFactory.GetIDBConnection(URL)
                connection.Open()
                Using keywordRepo = New KeywordRepository(Me, connection)
                    keywords.AddRange(keywordRepo.GetKeywordsForKeywordIdList(idsNotInSpec))
                End Using
            End Using
        End If

        ' Duplicates are removed using Keyword's own equality.
        Return keywords.Distinct.ToList
    End Function

    ''' <summary>
    ''' Only cached keywords are searched. A keyword counts when its SystemClauseCode is exactly one
    ''' of these strings, using an ordinal comparison with no trimming.
    ''' </summary>
    Public Function GetManufacturerKeywords() As Keyword()

        Dim lstFilterList As List(Of String)

        Try

            lstFilterList = New List(Of String)

            lstFilterList.Add("30")
            lstFilterList.Add("1")
            lstFilterList.Add("20260")

            Dim objReturn = _
                (From k In Me.CacheAccessor.Read(Of Keyword)() Where (lstFilterList.Contains(k.SystemClauseCode)))

            Return objReturn.ToArray

        Catch ex As Exception
            Throw New DorvaBexException("Could not get manufacturer keywords", ex)

        End Try

    End Function

    ''' <summary>
    ''' Only cached keywords are searched, by an exact code match as in GetManufacturerKeywords.
    ''' </summary>
    Public Function GetLocationKeywords() As Keyword()

        Dim lstFilterList As List(Of String)

        Try

            lstFilterList = New List(Of String)

            lstFilterList.Add("U_Loc")

            Dim objReturn = _
                (From k In Me.CacheAccessor.Read(Of Keyword)() Where (lstFilterList.Contains(k.SystemClauseCode)))

            Return objReturn.ToArray

        Catch ex As Exception
            Throw New DorvaBexException("Could not get manufacturer keywords", ex)

        End Try

    End Function

#End Region

#Region "Manufacturer"

    ''' <summary>
    '''     Gets a manufacturer by ID
    ''' </summary>
    Public Function GetManufacturerByID(objGUID As Guid, Optional replaceExistingObject As Boolean = True) As Manufacturer

        ' The cache is primed before the lookup, so a manufacturer only in the database can still
        ' be found. replaceExistingObject is passed to the priming step unchanged.
        Me.CacheAccessor.PrimeCacheForManufacturers(replaceExistingObject)
        Dim objManufacturerKey As Integer = GetEntityKey(Of Manufacturer)(objGUID)
        Return CacheAccessor.Read(Of Manufacturer)(objManufacturerKey)

    End Function

    ''' <summary>
    '''     Gets a manufacturer by NPB ID
    ''' </summary>
    Public Function GetManufacturerByQUAVOVEXPlusID(strQUAVOVEXPlusID As String) As Manufacturer

        ' No priming here, so only manufacturers already in the cache can match. The first match
        ' wins if several share the ID, and the result is Nothing when none match.
        Return Me.CacheAccessor.Read(Of Manufacturer).Where(Function(x) x.QuavovexPlusId = strQUAVOVEXPlusID).FirstOrDefault

    End Function


    ''' <summary>
    '''     Returns an array of Manufacturers
    ''' </summary>
    Public Function GetManufacturers(Optional replaceExistingObject As Boolean = True) As Manufacturer()

        ' Primes first, so the array covers every manufacturer loaded into the cache by this call.
        Me.CacheAccessor.PrimeCacheForManufacturers(replaceExistingObject)
        Return (From m In Me.CacheAccessor.Read(Of Manufacturer)() Select m).ToArray

    End Function

#End Region

#Region "UserGuidance"

    ''' <summary>
    '''     Obtains a new UserGuidance object for a given keywordguidanceid.
    ''' </summary>
    Public Function GetUserGuidanceNoteByKeywordGuidanceID(strGuidanceID As String) As UserGuidance

        ' Returns at most one note, or Nothing.
        Return CacheAccessor.Read(Of UserGuidance)().FirstOrDefault(Function(u) u.Notation = strGuidanceID)

    End Function

    ''' <summary>
    '''     Obtains a new UserGuidance object for a given entity guidanceid.
    ''' </summary>
    Public Function GetUserGuidanceNoteByEntityGuidanceID(strGuidanceID As String) As UserGuidance()

        ' Returns every cached note with this guidance ID. The array is empty, not Nothing, when
        ' none match.
        Return (From UserGuidance In Me.CacheAccessor.Read(Of UserGuidance)() Where (UserGuidance.Notation = strGuidanceID)).ToArray

    End Function

#End Region

#End Region

End Class
