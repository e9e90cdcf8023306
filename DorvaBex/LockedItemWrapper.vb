''' <summary>
''' Holds the details of a checked-out item: its identity, title, notation, kind, who checked it
''' out, when, on which machine, and the GUIDs of linked entities. ListItemTypes works like an enum
''' that carries extra data. It is a fixed set of shared instances, each with a name, a display
''' title, an image name, an optional BinaryFlagType and a hidden marker. ByFlagType maps a flag
''' type back to its instance and falls back to Unknown. Instances compare equal by Name alone.
''' </summary>
Public Class LockedItemWrapper
    Public Property ItemID As Guid
    Public Property Title As String
    Public Property Notation As String
    Public Property ItemType As ItemTypes
    Public Property EntityType As Entity.enumEntityType
    Public Property CheckedOutBy As String
    Public Property CheckedOutDate As DateTime
    Public Property CheckedOutOnMachine As String
    Public Property ListItemType As ListItemTypes
    Public Property LinkedEntities As List(Of Guid)

    ''' <summary>
    ''' Values run Entity = 0, PrelimWorksection = 1 and Schedule = 2, so the alias below has the
    ''' same underlying value as Schedule and comparisons cannot tell the two apart.
    ''' </summary>
    Public Enum ItemTypes
        Entity
        PrelimWorksection
        Schedule
        ' 014's name for type 2 (frmOptions shows its notation without a clause part).
        ClauseTextNote = Schedule
    End Enum
    ''' <summary>
    ''' The constructors are private, so the shared fields below are the only instances. The fields
    ''' are typed As Object, so callers must DirectCast them to ListItemTypes, as ByFlagType does.
    ''' </summary>
    Public Class ListItemTypes
        Public Shared ReadOnly System As Object = New ListItemTypes("System", "system-outline", False)
        Public Shared ReadOnly Product As Object = New ListItemTypes("Product", "products", False)
        Public Shared ReadOnly Execution As Object = New ListItemTypes("Execution", "execution", False)
        Public Shared ReadOnly Fabrication As Object = New ListItemTypes("Fabrication", "fabrication", False)
        Public Shared ReadOnly FacilitiesManagement As Object = New ListItemTypes("FacilitiesManagement", "facility-management", False)
        Public Shared ReadOnly Preliminary As Object = New ListItemTypes("Preliminary", "prelims", False)
        Public Shared ReadOnly SystemCompletion As Object = New ListItemTypes("SystemCompletion", "completion", False)
        Public Shared ReadOnly SystemPerformance As Object = New ListItemTypes("SystemPerformance", "performance", False)
        Public Shared ReadOnly ClassificationItem As Object = New ListItemTypes("ClassificationItem", "prelims-doc", False)
        Public Shared ReadOnly Schedule As Object = New ListItemTypes("Schedule", "schedule", False)
        ''' <summary>
        ''' Entries built with the five-argument constructor get a title that differs from the name,
        ''' plus a flag type. Only the six entries from SystemOutline to ActiveUser report IsFlag as
        ''' True.
        ''' </summary>
        Public Shared ReadOnly SystemOutline As Object = New ListItemTypes("SystemOutline", "Outline specification", "scope-editor", SelmeLia.BinaryFlagType.SystemOutline, False)
        Public Shared ReadOnly Spaces As Object = New ListItemTypes("Spaces", "Spaces", "spaces", SelmeLia.BinaryFlagType.Spaces, False)
        Public Shared ReadOnly Documents As Object = New ListItemTypes("Documents", "Documents", "documents", SelmeLia.BinaryFlagType.SystemDocuments, False)
        Public Shared ReadOnly JobDetails As Object = New ListItemTypes("JobDetails", "Job details", "job-details", SelmeLia.BinaryFlagType.JobDetails, False)
        ''' <summary>
        ''' ValidatePoll, ActiveUser, Specification and Unknown are marked hidden, and the first two
        ''' also have an empty image name.
        ''' </summary>
        Public Shared ReadOnly ValidatePoll As Object = New ListItemTypes("ValidatePoll", "Polling for guidance", "", SelmeLia.BinaryFlagType.ValidatePoll, True)
        Public Shared ReadOnly ActiveUser As Object = New ListItemTypes("ActiveUser", "Active user", "", SelmeLia.BinaryFlagType.ActiveUser, True)
        Public Shared ReadOnly Specification As Object = New ListItemTypes("Specification", "", True)
        Public Shared ReadOnly Unknown As Object = New ListItemTypes("Unknown", "", True)

        ''' <summary>
        ''' Each of the six flag-backed instances maps back from its flag type, so
        ''' BinaryFlagType.Spaces returns Spaces with image "spaces". Any other value returns
        ''' Unknown, which has no flag type.
        ''' </summary>
        Public Shared Function ByFlagType(flagType As SelmeLia.BinaryFlagType) As ListItemTypes
            Select Case flagType
                Case SelmeLia.BinaryFlagType.ActiveUser
                    Return DirectCast(ActiveUser, ListItemTypes)
                Case SelmeLia.BinaryFlagType.SystemDocuments
                    Return DirectCast(Documents, ListItemTypes)
                Case SelmeLia.BinaryFlagType.JobDetails
                    Return DirectCast(JobDetails, ListItemTypes)
                Case SelmeLia.BinaryFlagType.Spaces
                    Return DirectCast(Spaces, ListItemTypes)
                Case SelmeLia.BinaryFlagType.SystemOutline
                    Return DirectCast(SystemOutline, ListItemTypes)
                Case SelmeLia.BinaryFlagType.ValidatePoll
                    Return DirectCast(ValidatePoll, ListItemTypes)
                Case Else
                    Return DirectCast(Unknown, ListItemTypes)
            End Select
        End Function

        ''' <summary>
        ''' The flag type is Nullable so that the shorter constructor can leave it unset.
        ''' </summary>
        Private Sub New(name As String, title As String, imageName As String, flagType As Nullable(Of SelmeLia.BinaryFlagType), Optional hidden As Boolean = False)
            _name = name
            _title = title
            _imageName = imageName
            _flagType = flagType
            _hidden = hidden
        End Sub
        ''' <summary>
        ''' The title is set to the name, so FacilitiesManagement displays its raw name
        ''' "FacilitiesManagement" as its title.
        ''' </summary>
        Private Sub New(name As String, imageName As String, Optional hidden As Boolean = False)
            _name = name
            _title = name
            _imageName = imageName
            _flagType = Nothing
            _hidden = hidden
        End Sub
        Private _name As String
        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
        Private _title As String
        Public ReadOnly Property Title As String
            Get
                Return _title
            End Get
        End Property
        Private _imageName As String
        Public ReadOnly Property ImageName As String
            Get
                Return _imageName
            End Get
        End Property
        Private _flagType As Nullable(Of SelmeLia.BinaryFlagType)
        Public ReadOnly Property IsFlag As Boolean
            Get
                Return Not _flagType Is Nothing
            End Get
        End Property
        ''' <summary>
        ''' Reading .Value on an unset Nullable throws InvalidOperationException, so check IsFlag
        ''' before reading this property on entries such as Product or Unknown.
        ''' </summary>
        Public ReadOnly Property FlagType As SelmeLia.BinaryFlagType
            Get
                Return _flagType.Value
            End Get
        End Property
        Private _hidden As Boolean = False
        Public ReadOnly Property IsHidden As Boolean
            Get
                Return _hidden
            End Get
        End Property

        ''' <summary>
        ''' Two instances are equal whenever their Name strings match. Nothing, or any object of
        ''' another type, gives False.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            If TypeOf obj Is ListItemTypes Then
                Return Me.Name = DirectCast(obj, ListItemTypes).Name
            End If
            Return False
        End Function

    End Class

End Class
