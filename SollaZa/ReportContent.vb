''' <summary>
''' Indicates the area of content the report should work with
''' </summary>
Public Class ReportContent

    ''' <summary>
    ''' When True, the report providers accept every item and ignore the Show flags and ID lists
    ''' entirely.
    ''' </summary>
    Private _AllContent As Boolean
    Private _ShowPM As Boolean
    ''' <summary>
    ''' Entity IDs are held as strings and the providers compare them with an entity's
    ''' EntityID.ToString, so entries must use that same text form, such as the lowercase hyphenated
    ''' form Guid.ToString gives.
    ''' </summary>
    Private _PMIDs As List(Of String)
    Private _ShowSystems As Boolean
    Private _SystemIDs As List(Of String)
    Private _ShowSchedules As Boolean
    Private _ScheduleIDs As List(Of String)

    ''' <summary>
    ''' Leaves all three ID lists unset, so a caller that sets ShowPM, ShowSystems or ShowSchedules
    ''' to True must also assign the matching list, because the providers call Contains on that list
    ''' whenever its flag is True.
    ''' </summary>
    Public Sub New()
        Me.AllContent = False
        Me.ShowPM = False
        Me.ShowSystems = False
        Me.ShowSchedules = False
    End Sub

    Public Property AllContent() As Boolean
        Get
            Return Me._AllContent
        End Get
        Set(ByVal value As Boolean)
            Me._AllContent = value
        End Set
    End Property

    Public Property ShowPM() As Boolean
        Get
            Return Me._ShowPM
        End Get
        Set(ByVal value As Boolean)
            Me._ShowPM = value
        End Set
    End Property

    Public Property PMIDs() As List(Of String)
        Get
            Return Me._PMIDs
        End Get
        Set(ByVal value As List(Of String))
            Me._PMIDs = value
        End Set
    End Property

    Public Property ShowSystems() As Boolean
        Get
            Return Me._ShowSystems
        End Get
        Set(ByVal value As Boolean)
            Me._ShowSystems = value
        End Set
    End Property

    Public Property SystemIDs() As List(Of String)
        Get
            Return Me._SystemIDs
        End Get
        Set(ByVal value As List(Of String))
            Me._SystemIDs = value
        End Set
    End Property

    Public Property ShowSchedules() As Boolean
        Get
            Return Me._ShowSchedules
        End Get
        Set(ByVal value As Boolean)
            Me._ShowSchedules = value
        End Set
    End Property

    Public Property ScheduleIDs() As List(Of String)
        Get
            Return Me._ScheduleIDs
        End Get
        Set(ByVal value As List(Of String))
            Me._ScheduleIDs = value
        End Set
    End Property

End Class
