''' <summary>
''' ValidateGuidance holds one piece of validation guidance about a source item and a document item:
''' its flag type, technical change type, XML text, author, editor, polling and update references.
''' ValidateAction holds one action under a guidance. The link goes both ways:
''' CreateNewValidateAction copies the guidance's ID, ValidateGuidanceLink resolves it by cache key,
''' and GetValidateActions scans cached actions for it. Both factories cast their parent to
''' Specification and assign a new Guid, and that Guid alone decides equality, hashing and
''' EntityKey. Setters raise OnPropertyChanged with the previous value only when the value differs.
''' </summary>
Public Class ValidateGuidance
    Inherits QUAVOVEXSpecObject

    ''' <summary>004's names for the flag types a restructure raises and reads, as stored in ValidateFlagType.</summary>
    Enum ValidateGuidanceFlagType
        ''' <summary>
        ''' Each member borrows its number from ValidateUtil.ActionType. For example, a
        ''' ValidateFlagType holding UPDATE_CI_MOVED's value reads as RestructureSortOrder.
        ''' </summary>
        KeywordTextChanged = ValidateUtil.ActionType.UPDATE_CI_RENAMED_QUAVOVEX
        KeywordValueChanged = ValidateUtil.ActionType.UPDATE_DVAL_UPDATED
        KeywordValueAdded = ValidateUtil.ActionType.UPDATE_DVAL_ADDED
        KeywordValueRemoved = ValidateUtil.ActionType.UPDATE_DVAL_REMOVED
        RestructureSortOrder = ValidateUtil.ActionType.UPDATE_CI_MOVED
        CreateNewItemRestructure = ValidateUtil.ActionType.UPDATE_CI_TEMP_DELETED
    End Enum

    ''' <summary>004's name for a change that is not technical, as stored in TechnicalChangeType.</summary>
    Enum TechnicalChangeTypes
        ''' <summary>
        ''' This enum has a single member, so other ValidateUtil.TechnicalChangeType values stored
        ''' in TechnicalChangeType have no name here.
        ''' </summary>
        NotTechnical = ValidateUtil.TechnicalChangeType.Presentation
    End Enum

    Private m_objValidateGuidanceID As Guid
    Private m_objSourceItemID As Guid
    Private m_objDocumentItemID As Guid
    ''' <summary>
    ''' Stored as Integer? rather than as the enum, so Nothing means unset and integers without a
    ''' ValidateGuidanceFlagType name can still be held.
    ''' </summary>
    Private m_intValidateFlagType As Integer?
    Private m_intTechnicalChangeType As Integer?
    Private m_strTitle As String
    Private m_strGuidanceXML As String
    Private m_strAuthorID As String
    Private m_strEditorID As String
    Private m_objLastModifiedDate As DateTime?
    ''' <summary>
    ''' Optional references for polling and update. Nothing means none, and only the setters change
    ''' them.
    ''' </summary>
    Private m_objValidatePollingID As Guid?
    Private m_objUpdateID As Guid?
    Private m_intSourceType As Integer?

    Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' DirectCast throws InvalidCastException unless objParent is a Specification, even though the
    ''' parameter is typed more broadly.
    ''' </summary>
    Public Shared Function CreateNewValidateGuidance(objParent As QUAVOVEXSpecObject) As ValidateGuidance
        Return New ValidateGuidance With {
            .ParentSpec = DirectCast(objParent, Specification),
            .ValidateGuidanceID = Guid.NewGuid()
             }
    End Function

#Region "Properties"
    Public Property ValidateGuidanceID() As Guid
        Get
            Return Me.m_objValidateGuidanceID
        End Get
        Set(ByVal Value As Guid)
            ' Guid comparison is by value, so assigning the same ID again raises no notification.
            If (Value <> Me.m_objValidateGuidanceID) Then
                Dim objInitVal As Guid = Me.m_objValidateGuidanceID
                Me.m_objValidateGuidanceID = Value
                Me.OnPropertyChanged("ValidateGuidanceID", objInitVal)
            End If
        End Set
    End Property

    Public Property SourceItemID() As Guid
        Get
            Return Me.m_objSourceItemID
        End Get
        Set(ByVal Value As Guid)
            If (Value <> Me.m_objSourceItemID) Then
                Dim objInitVal As Guid = Me.m_objSourceItemID
                Me.m_objSourceItemID = Value
                Me.OnPropertyChanged("SourceItemID", objInitVal)
            End If
        End Set
    End Property

    Public Property DocumentItemID() As Guid
        Get
            Return Me.m_objDocumentItemID
        End Get
        Set(ByVal Value As Guid)
            If (Value <> Me.m_objDocumentItemID) Then
                Dim objInitVal As Guid = Me.m_objDocumentItemID
                Me.m_objDocumentItemID = Value
                Me.OnPropertyChanged("DocumentItemID", objInitVal)
            End If
        End Set
    End Property

    Public Property ValidateFlagType() As Integer?
        Get
            Return Me.m_intValidateFlagType
        End Get
        Set(ByVal Value As Integer?)
            ' Nullable Equals treats two Nothing values as unchanged, but moving from Nothing to 0
            ' counts as a change.
            If (Not Me.m_intValidateFlagType.Equals(Value)) Then
                Dim objInitVal As Integer? = Me.m_intValidateFlagType
                Me.m_intValidateFlagType = Value
                Me.OnPropertyChanged("ValidateFlagType", objInitVal)
            End If
        End Set
    End Property

    Public Property TechnicalChangeType() As Integer?
        Get
            Return Me.m_intTechnicalChangeType
        End Get
        Set(ByVal Value As Integer?)
            If (Not Me.m_intTechnicalChangeType.Equals(Value)) Then
                Dim objInitVal As Integer? = Me.m_intTechnicalChangeType
                Me.m_intTechnicalChangeType = Value
                Me.OnPropertyChanged("TechnicalChangeType", objInitVal)
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Return Me.m_strTitle
        End Get
        Set(ByVal Value As String)
            ' VB's <> on strings treats Nothing and "" as equal, so switching between them raises
            ' no notification.
            If (Value <> Me.m_strTitle) Then
                Dim objInitVal As String = Me.m_strTitle
                Me.m_strTitle = Value
                Me.OnPropertyChanged("Title", objInitVal)
            End If
        End Set
    End Property

    Public Property GuidanceXML() As String
        Get
            Return Me.m_strGuidanceXML
        End Get
        Set(ByVal Value As String)
            ' The XML is kept as plain text; it is not parsed or checked here.
            If (Value <> Me.m_strGuidanceXML) Then
                Dim objInitVal As String = Me.m_strGuidanceXML
                Me.m_strGuidanceXML = Value
                Me.OnPropertyChanged("GuidanceXML", objInitVal)
            End If
        End Set
    End Property

    Public Property AuthorID() As String
        Get
            Return Me.m_strAuthorID
        End Get
        Set(ByVal Value As String)
            If (Value <> Me.m_strAuthorID) Then
                Dim objInitVal As String = Me.m_strAuthorID
                Me.m_strAuthorID = Value
                Me.OnPropertyChanged("AuthorID", objInitVal)
            End If
        End Set
    End Property

    Public Property EditorID() As String
        Get
            Return Me.m_strEditorID
        End Get
        Set(ByVal Value As String)
            If (Value <> Me.m_strEditorID) Then
                Dim objInitVal As String = Me.m_strEditorID
                Me.m_strEditorID = Value
                Me.OnPropertyChanged("EditorID", objInitVal)
            End If
        End Set
    End Property

    Public Property LastModifiedDate() As DateTime?
        Get
            Return Me.m_objLastModifiedDate
        End Get
        Set(ByVal Value As DateTime?)
            ' DateTime equality compares ticks and ignores Kind, so changing only a date's Kind
            ' raises no notification.
            If (Not Me.m_objLastModifiedDate.Equals(Value)) Then
                Dim objInitVal As DateTime? = Me.m_objLastModifiedDate
                Me.m_objLastModifiedDate = Value
                Me.OnPropertyChanged("LastModifiedDate", objInitVal)
            End If
        End Set
    End Property

    Public Property ValidatePollingID() As Guid?
        Get
            Return Me.m_objValidatePollingID
        End Get
        Set(ByVal Value As Guid?)
            If (Not Me.m_objValidatePollingID.Equals(Value)) Then
                Dim objInitVal As Guid? = Me.m_objValidatePollingID
                Me.m_objValidatePollingID = Value
                Me.OnPropertyChanged("ValidatePollingID", objInitVal)
            End If
        End Set
    End Property

    Public Property UpdateID() As Guid?
        Get
            Return Me.m_objUpdateID
        End Get
        Set(ByVal Value As Guid?)
            If (Not Me.m_objUpdateID.Equals(Value)) Then
                Dim objInitVal As Guid? = Me.m_objUpdateID
                Me.m_objUpdateID = Value
                Me.OnPropertyChanged("UpdateID", objInitVal)
            End If
        End Set
    End Property

    Public Property SourceType() As Integer?
        Get
            Return Me.m_intSourceType
        End Get
        Set(ByVal Value As Integer?)
            If (Not Me.m_intSourceType.Equals(Value)) Then
                Dim objInitVal As Integer? = Me.m_intSourceType
                Me.m_intSourceType = Value
                Me.OnPropertyChanged("SourceType", objInitVal)
            End If
        End Set
    End Property

    Public Function GetValidateActions() As ValidateAction()
        ' Scans all cached ValidateActions for this guidance's ID. It returns an empty array, not
        ' Nothing, when none match, and actions absent from the cache are not found.
        Return ParentSpec.CacheAccessor.Read(Of ValidateAction).Where(Function(a) a.ValidateGuidanceID = ValidateGuidanceID).ToArray
    End Function

#End Region


#Region "Equality Functions"
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then Return False
        ' An object of another runtime type falls back to the base comparison.
        If obj.GetType IsNot Me.GetType Then Return MyBase.Equals(obj)

        Dim objValidateGuidance As ValidateGuidance = DirectCast(obj, ValidateGuidance)
        ' Only the ID is compared, so two instances with the same ID but different titles or XML
        ' are equal.
        Return Object.Equals(Me.ValidateGuidanceID, objValidateGuidance.ValidateGuidanceID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ValidateGuidanceID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' Hashes a string like "ValidateGuidance|<id>", so a guidance and an action sharing
            ' one Guid still get different keys.
            Return String.Concat(Me.GetType.Name, "|", ValidateGuidanceID.ToString()).GetHashCode()
        End Get
    End Property
#End Region
End Class

Partial Public Class ValidateAction
    Inherits QUAVOVEXSpecObject

    Private m_objValidateActionID As Guid
    Private m_objValidateGuidanceID As Guid
    Private m_objItemID As Guid
    Private m_objDateCreated As DateTime?
    Private m_objDateLastModified As DateTime?
    ''' <summary>
    ''' Holds a ValidateActionStatus number, with Nothing meaning no status has been set yet.
    ''' </summary>
    Private m_intActionStatus As Integer?
    Private m_objParentEntityID As Guid?
    Private m_objParentSystemOrPrelimID As Guid?
    Private m_strParentSystemOrPrelimNotation As String
    Private m_objParentKeywordID As Guid?
    Private m_strAdditionalInfo As String
    Private m_bIsParked As Boolean
    Enum ValidateActionStatus
        Pending = 0
        Accepted = 1
        Rejected = 2
    End Enum
    Sub New()
        MyBase.New()
    End Sub

    Public Shared Function CreateNewValidateAction(objParent As QUAVOVEXSpecObject, objValidateGuidance As ValidateGuidance) As ValidateAction
        ' The guidance ID is copied once at creation, so later changes to the guidance's ID are
        ' not followed. The cast throws unless objParent is a Specification.
        Return New ValidateAction With {
            .ParentSpec = DirectCast(objParent, Specification),
            .ValidateActionID = Guid.NewGuid(),
            .ValidateGuidanceID = objValidateGuidance.ValidateGuidanceID
        }
    End Function

#Region "Properties"
    Public Property ValidateActionID() As Guid
        Get
            Return Me.m_objValidateActionID
        End Get
        Set(value As Guid)
            If (value <> Me.m_objValidateActionID) Then
                Dim objInitVal As Guid = Me.m_objValidateActionID
                Me.m_objValidateActionID = value
                Me.OnPropertyChanged("ValidateActionID", objInitVal)
            End If
        End Set
    End Property

    Public Property ValidateGuidanceID() As Guid
        Get
            Return Me.m_objValidateGuidanceID
        End Get
        Set(value As Guid)
            If (value <> Me.m_objValidateGuidanceID) Then
                Dim objInitVal As Guid = Me.m_objValidateGuidanceID
                Me.m_objValidateGuidanceID = value
                Me.OnPropertyChanged("ValidateGuidanceID", objInitVal)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property ValidateGuidanceLink As ValidateGuidance
        Get
            ' Resolves the guidance by computed cache key, so ParentSpec must be set before
            ' reading.
            Dim intKey As Integer = GetEntityKey(Of ValidateGuidance)(Me.m_objValidateGuidanceID)
            Return ParentSpec.CacheAccessor.Read(Of ValidateGuidance)(intKey)
        End Get
    End Property

    Public Property ItemID() As Guid
        Get
            Return Me.m_objItemID
        End Get
        Set(value As Guid)
            If (value <> Me.m_objItemID) Then
                Dim objInitVal As Guid = Me.m_objItemID
                Me.m_objItemID = value
                Me.OnPropertyChanged("ItemID", objInitVal)
            End If
        End Set
    End Property

    Public Property DateCreated() As DateTime?
        Get
            Return Me.m_objDateCreated
        End Get
        Set(value As DateTime?)
            If (Not Me.m_objDateCreated.Equals(value)) Then
                Dim objInitVal As DateTime? = Me.m_objDateCreated
                Me.m_objDateCreated = value
                Me.OnPropertyChanged("DateCreated", objInitVal)
            End If
        End Set
    End Property

    Public Property DateLastModified() As DateTime?
        Get
            Return Me.m_objDateLastModified
        End Get
        Set(value As DateTime?)
            If (Not Me.m_objDateLastModified.Equals(value)) Then
                Dim objInitVal As DateTime? = Me.m_objDateLastModified
                Me.m_objDateLastModified = value
                Me.OnPropertyChanged("DateLastModified", objInitVal)
            End If
        End Set
    End Property

    Public Property ActionStatus() As Integer?
        Get
            Return Me.m_intActionStatus
        End Get
        Set(value As Integer?)
            ' Nothing and Pending (0) differ under nullable Equals, so the first assignment of 0
            ' raises a change.
            If (Not Me.m_intActionStatus.Equals(value)) Then
                Dim objInitVal As Integer? = Me.m_intActionStatus
                Me.m_intActionStatus = value
                Me.OnPropertyChanged("ActionStatus", objInitVal)
            End If
        End Set
    End Property

    Public Property ParentEntityID() As Guid?
        Get
            Return Me.m_objParentEntityID
        End Get
        Set(value As Guid?)
            If (Not Me.m_objParentEntityID.Equals(value)) Then
                Dim objInitVal As Guid? = Me.m_objParentEntityID
                Me.m_objParentEntityID = value
                Me.OnPropertyChanged("ParentEntityID", objInitVal)
            End If
        End Set
    End Property

    Public Property ParentSystemOrPrelimID() As Guid?
        Get
            Return Me.m_objParentSystemOrPrelimID
        End Get
        Set(value As Guid?)
            If (Not Me.m_objParentSystemOrPrelimID.Equals(value)) Then
                Dim objInitVal As Guid? = Me.m_objParentSystemOrPrelimID
                Me.m_objParentSystemOrPrelimID = value
                Me.OnPropertyChanged("ParentSystemOrPrelimID", objInitVal)
            End If
        End Set
    End Property

    Public Property ParentSystemOrPrelimNotation() As String
        Get
            Return Me.m_strParentSystemOrPrelimNotation
        End Get
        Set(value As String)
            ' Nothing and "" compare equal under VB string comparison, so switching between them
            ' raises no notification.
            If (value <> Me.m_strParentSystemOrPrelimNotation) Then
                Dim objInitVal As String = Me.m_strParentSystemOrPrelimNotation
                Me.m_strParentSystemOrPrelimNotation = value
                Me.OnPropertyChanged("ParentSystemOrPrelimNotation", objInitVal)
            End If
        End Set
    End Property

    Public Property ParentKeywordID() As Guid?
        Get
            Return Me.m_objParentKeywordID
        End Get
        Set(value As Guid?)
            If (Not Me.m_objParentKeywordID.Equals(value)) Then
                Dim objInitVal As Guid? = Me.m_objParentKeywordID
                Me.m_objParentKeywordID = value
                Me.OnPropertyChanged("ParentKeywordID", objInitVal)
            End If
        End Set
    End Property

    Public Property AdditionalInfo() As String
        Get
            Return Me.m_strAdditionalInfo
        End Get
        Set(value As String)
            If (value <> Me.m_strAdditionalInfo) Then
                Dim objInitVal As String = Me.m_strAdditionalInfo
                Me.m_strAdditionalInfo = value
                Me.OnPropertyChanged("AdditionalInfo", objInitVal)
            End If
        End Set
    End Property

    Public Property IsParked() As Boolean
        Get
            Return Me.m_bIsParked
        End Get
        Set(value As Boolean)
            ' Raises a change only when the parked state actually flips.
            If (value <> Me.m_bIsParked) Then
                Dim objInitVal As Boolean = Me.m_bIsParked
                Me.m_bIsParked = value
                Me.OnPropertyChanged("IsParked", objInitVal)
            End If
        End Set
    End Property

#End Region

#Region "Equality functions"
    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If obj.GetType IsNot Me.GetType Then Return MyBase.Equals(obj)

        Dim objValidateAction As ValidateAction = DirectCast(obj, ValidateAction)
        ' Equality rests on ValidateActionID alone; status, dates and parking are ignored.
        Return Object.Equals(Me.ValidateActionID, objValidateAction.ValidateActionID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' Hashes the same ID that Equals compares, so equal actions hash alike.
        Return ValidateActionID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' The type-name prefix keeps this key apart from a ValidateGuidance with the same
            ' Guid.
            Return String.Concat(Me.GetType.Name, "|", ValidateActionID.ToString()).GetHashCode()
        End Get
    End Property
#End Region
End Class
