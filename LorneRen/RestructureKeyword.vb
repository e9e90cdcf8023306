''' <summary>
''' Tracks one keyword through a restructure: its identity, parent, sort order, name and flags,
''' which a subclass loads, plus a list recording how it changed. Subclasses fill the protected
''' fields and own the payload. The base records Moved when the parent changes, or when the sort
''' order changes while SuppressMoveFlag is off. The list starts as just Unchanged, and the first
''' AddAction removes that entry, which is what Edited reads.
''' </summary>
Public MustInherit Class RestructureKeyword

    ''' <summary>
    ''' Notes sort actions by these values, so Added (0) is listed first and NewTempItem (5) last.
    ''' </summary>
    Public Enum RestructureKeywordActions
        NewTempItem = 5
        Unchanged = 4
        Moved = 3
        NowHasSubItems = 2
        Unparked = 1
        Added = 0

    End Enum


#Region " Common Properties "
    Protected _keywordID As Guid
    Protected _guidanceID As String
    Protected _QUAVOVEXKeywordID As String
    Protected _parentKeywordID As Guid
    Protected _payload As Object
    Protected _sortOrder As Integer

    Protected _actions As List(Of RestructureKeywordActions)

    Protected _hasValue As Boolean = False
    Protected _isParked As Boolean
    Protected _isExcluded As Boolean
    Protected _name As String
    Protected _pendingDelete As Boolean
    Protected _pendingAdd As Boolean
    Protected _isRestructureFromOfficeMaster As Boolean
    Protected _isOfficeMaster As Boolean


    ''' <summary>
    ''' When True, SortOrder changes are stored without recording Moved; ParentKeywordID changes
    ''' ignore this flag.
    ''' </summary>
    Private _SuppressMoveFlag As Boolean

    Public Property SuppressMoveFlag() As Boolean
        Get
            Return _SuppressMoveFlag
        End Get
        Set(ByVal value As Boolean)
            _SuppressMoveFlag = value
        End Set
    End Property


#End Region

    ''' <summary>
    ''' Seeding the list with Unchanged makes a freshly loaded keyword report Edited as False until
    ''' something records an action.
    ''' </summary>
    Protected Sub New(isRestructureFromOfficeMaster As Boolean)

        _actions = New List(Of RestructureKeywordActions)
        _actions.Add(RestructureKeywordActions.Unchanged)
        _isRestructureFromOfficeMaster = isRestructureFromOfficeMaster
        SuppressMoveFlag = False
    End Sub


    Public ReadOnly Property KeywordId As Guid
        Get
            Return _keywordID
        End Get
    End Property

    ''' <summary>
    ''' Assigning the current value does nothing; any different GUID records Moved, even with
    ''' SuppressMoveFlag set.
    ''' </summary>
    Public Property ParentKeywordID() As Guid
        Get
            Return _parentKeywordID
        End Get
        Set(ByVal value As Guid)
            If value <> _parentKeywordID Then
                _parentKeywordID = value
                AddAction(RestructureKeywordActions.Moved)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Example: with _sortOrder 3, setting 5 stores 5 and records Moved unless SuppressMoveFlag is
    ''' True; setting 3 again records nothing.
    ''' </summary>
    Public Property SortOrder As Integer
        Get
            Return _sortOrder
        End Get
        Set(value As Integer)


            If value <> _sortOrder Then
                _sortOrder = value
                If Not SuppressMoveFlag Then
                    AddAction(RestructureKeywordActions.Moved)
                End If

            End If
        End Set
    End Property

    Public Property QUAVOVEXKeywordID As String
        Get
            Return _QUAVOVEXKeywordID
        End Get
        Set(value As String)
            _QUAVOVEXKeywordID = value
        End Set
    End Property
    Public Property GuidanceID As String
        Get
            Return _guidanceID
        End Get
        Set(value As String)
            _guidanceID = value
        End Set
    End Property

    ReadOnly Property Actions As List(Of RestructureKeywordActions)
        Get
            Return _actions
        End Get
    End Property

    Public MustOverride Sub UpdatePayload()

    Public Property KeywordName() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property


    Protected ReadOnly Property Payload As Object
        Get
            Return _payload
        End Get
    End Property

    ''' <summary>
    ''' Needs a payload to be set; with _payload Nothing, the GetType call throws
    ''' NullReferenceException.
    ''' </summary>
    Public ReadOnly Property PayloadType As Type
        Get
            Return _payload.GetType
        End Get
    End Property

    Public ReadOnly Property HasValue As Boolean
        Get
            Return _hasValue
        End Get
    End Property

    Public ReadOnly Property IsExcluded As Boolean
        Get
            Return _isExcluded
        End Get
    End Property
    Public ReadOnly Property IsParked As Boolean
        Get
            Return _isParked
        End Get
    End Property


    Protected MustOverride Sub MakeComponentKeyword()
    Protected MustOverride Sub RemoveComponentKeyword()
    ''' <summary>
    ''' True goes to MakeComponentKeyword and False to RemoveComponentKeyword; there is no getter,
    ''' so the current state lives only in the subclass.
    ''' </summary>
    Public WriteOnly Property IsComponent As Boolean
        Set(value As Boolean)
            If value Then
                MakeComponentKeyword()
            Else
                RemoveComponentKeyword()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Becomes True after the first AddAction call, because that call removes the only Unchanged
    ''' entry and nothing adds it back.
    ''' </summary>
    Public ReadOnly Property Edited As Boolean
        Get
            Return Not _actions.Contains(RestructureKeywordActions.Unchanged)
        End Get
    End Property
    Public ReadOnly Property PendingDelete As Boolean
        Get
            Return _pendingDelete
        End Get
    End Property
    Public ReadOnly Property PendingAdd As Boolean
        Get
            Return _pendingAdd
        End Get
    End Property
    Public ReadOnly Property IsOfficeMaster As Boolean
        Get
            Return _isOfficeMaster
        End Get
    End Property

    ''' <summary>
    ''' Duplicates are kept: [Unchanged] plus Moved gives [Moved], and a second Moved gives [Moved,
    ''' Moved], so readers must use Distinct.
    ''' </summary>
    Public Sub AddAction(action As RestructureKeywordActions)
        If _actions.Contains(RestructureKeywordActions.Unchanged) Then _actions.Remove(RestructureKeywordActions.Unchanged)
        _actions.Add(action)
    End Sub

    Public MustOverride Sub UnparkKeyword()
    Public MustOverride Sub ReAddKeyword()

End Class
