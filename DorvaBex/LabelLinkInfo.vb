' Links a label to an item by ID and stores per-link data: status, modification dates, a deleted
' flag, number, suffix, title, number visibility, last editor, body XML and an identifier. Setters
' notify with the old value only on real change, though Identifier reports itself as
' "IdentifierTextValue". EntityLink and LabelLink read only the specification's cache and return
' Nothing on a miss. One factory takes EntityID from an Entity and the other from a
' ClassificationItem's ClassificationItemID, so EntityID can hold either kind of ID. Equality and
' hashing use both IDs, and EntityKey joins the type name, LabelID and EntityID.
Partial Public Class LabelLinkInfo
    Inherits QUAVOVEXSpecObject

#Region " Properties "

    Private m_objLabelID As Guid
    Private m_objEntityID As Guid
    Private m_intStatus As Nullable(Of Integer)
    Private m_objLastModifiedDate As Nullable(Of Date)
    Private m_objBodyLastModifiedDate As Nullable(Of Date)
    Private m_bIsDeleted As Nullable(Of Boolean)
    Private m_strNumber As String
    Private m_strSuffix As String
    Private m_strTitle As String
    Private m_bIsNumberVisible As Nullable(Of Boolean)
    Private m_strLastModifiedUserID As String
    Private m_strBodyXML As String
    Private m_strIdentifier As String

#End Region

#Region " Constructors "


#End Region

#Region " Methods "


#End Region

#Region " Accessors "
    Public Property EntityID() As Guid
        Get
            Return m_objEntityID
        End Get
        Set(Value As Guid)
            If Not Value = m_objEntityID Then
                Dim strOldValue As Guid = m_objEntityID
                m_objEntityID = Value
                Me.OnPropertyChanged("EntityID", strOldValue)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Public ReadOnly Property EntityLink As Entity
        Get
            Return Me.ParentSpec.CacheAccessor.Read(Of Entity)(QUAVOVEXSpecObject.GetEntityKey(Of Entity)(m_objEntityID))
        End Get
    End Property

    Public Property LabelID() As Guid
        Get
            Return m_objLabelID
        End Get
        Set(Value As Guid)
            If Not Value = m_objLabelID Then
                Dim strOldValue As Guid = m_objLabelID
                m_objLabelID = Value
                Me.OnPropertyChanged("LabelID", strOldValue)
            End If
        End Set
    End Property

    <DebuggerBrowsable(DebuggerBrowsableState.Never)> Public ReadOnly Property LabelLink As Label
        Get
            Return Me.ParentSpec.CacheAccessor.Read(Of Label)(QUAVOVEXSpecObject.GetEntityKey(Of Label)(m_objLabelID))
        End Get
    End Property

    Public Property Status() As Nullable(Of Integer)
        Get
            Return m_intStatus
        End Get
        Set(Value As Nullable(Of Integer))
            If Not m_intStatus.Equals(Value) Then
                Dim strOldValue As Nullable(Of Integer) = m_intStatus
                m_intStatus = Value
                Me.OnPropertyChanged("Status", strOldValue)
            End If
        End Set
    End Property

    Public Property LastModifiedDate() As Nullable(Of Date)
        Get
            Return m_objLastModifiedDate
        End Get
        Set(Value As Nullable(Of Date))
            If Not m_objLastModifiedDate.Equals(Value) Then
                Dim strOldValue As Nullable(Of Date) = m_objLastModifiedDate
                m_objLastModifiedDate = Value
                Me.OnPropertyChanged("LastModifiedDate", strOldValue)
            End If
        End Set
    End Property

    Public Property BodyLastModifiedDate() As Nullable(Of Date)
        Get
            Return m_objBodyLastModifiedDate
        End Get
        Set(Value As Nullable(Of Date))
            If Not m_objBodyLastModifiedDate.Equals(Value) Then
                Dim strOldValue As Nullable(Of Date) = m_objBodyLastModifiedDate
                m_objBodyLastModifiedDate = Value
                Me.OnPropertyChanged("BodyLastModifiedDate", strOldValue)
            End If
        End Set
    End Property

    Public Property IsDeleted() As Nullable(Of Boolean)
        Get
            Return m_bIsDeleted
        End Get
        Set(Value As Nullable(Of Boolean))
            If Not m_bIsDeleted.Equals(Value) Then
                Dim strOldValue As Nullable(Of Boolean) = m_bIsDeleted
                m_bIsDeleted = Value
                Me.OnPropertyChanged("IsDeleted", strOldValue)
            End If
        End Set
    End Property

    Public Property Number() As String
        Get
            Return m_strNumber
        End Get
        Set(Value As String)
            If Not Value = m_strNumber Then
                Dim strOldValue As String = m_strNumber
                m_strNumber = Value
                Me.OnPropertyChanged("Number", strOldValue)
            End If
        End Set
    End Property

    Public Property Suffix() As String
        Get
            Return m_strSuffix
        End Get
        Set(Value As String)
            If Not Value = m_strSuffix Then
                Dim strOldValue As String = m_strSuffix
                m_strSuffix = Value
                Me.OnPropertyChanged("Suffix", strOldValue)
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Return m_strTitle
        End Get
        Set(Value As String)
            If Not Value = m_strTitle Then
                Dim strOldValue As String = m_strTitle
                m_strTitle = Value
                Me.OnPropertyChanged("Title", strOldValue)
            End If
        End Set
    End Property

    Public Property IsNumberVisible() As Nullable(Of Boolean)
        Get
            Return m_bIsNumberVisible
        End Get
        Set(Value As Nullable(Of Boolean))
            If Not m_bIsNumberVisible.Equals(Value) Then
                Dim strOldValue As Nullable(Of Boolean) = m_bIsNumberVisible
                m_bIsNumberVisible = Value
                Me.OnPropertyChanged("IsNumberVisible", strOldValue)
            End If
        End Set
    End Property

    Public Property LastModifiedUserID() As String
        Get
            Return m_strLastModifiedUserID
        End Get
        Set(Value As String)
            If Not Value = m_strLastModifiedUserID Then
                Dim strOldValue As String = m_strLastModifiedUserID
                m_strLastModifiedUserID = Value
                Me.OnPropertyChanged("LastModifiedUserID", strOldValue)
            End If
        End Set
    End Property

    Public Property BodyXML() As String
        Get
            Return m_strBodyXML
        End Get
        Set(Value As String)
            If Not Value = m_strBodyXML Then
                Dim strOldValue As String = m_strBodyXML
                m_strBodyXML = Value
                Me.OnPropertyChanged("BodyXML", strOldValue)
            End If
        End Set
    End Property

    Public Property Identifier() As String
        Get
            Return m_strIdentifier
        End Get
        Set(Value As String)
            If Not Value = m_strIdentifier Then
                Dim strOldValue As String = m_strIdentifier
                m_strIdentifier = Value
                Me.OnPropertyChanged("IdentifierTextValue", strOldValue)
            End If
        End Set
    End Property


#End Region

#Region " Shared Methods "

    Public Shared Function CreateLabelLinkInfo(objEntity As Entity, objLabel As Label) As LabelLinkInfo
        Dim objLabelLink As New LabelLinkInfo
        objLabelLink.ParentSpec = objLabel.ParentSpec
        objLabelLink.EntityID = objEntity.EntityID
        objLabelLink.LabelID = objLabel.LabelID
        Return objLabelLink
    End Function

    Public Shared Function CreateLabelLinkInfo(objEntity As ClassificationItem, objLabel As Label) As LabelLinkInfo
        Dim objLabelLink As New LabelLinkInfo
        objLabelLink.ParentSpec = objLabel.ParentSpec
        objLabelLink.EntityID = objEntity.ClassificationItemID
        objLabelLink.LabelID = objLabel.LabelID
        Return objLabelLink
    End Function


#End Region

#Region " Overrides "

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf Not obj.GetType() = Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim objItem As LabelLinkInfo = obj
        Return Equals(EntityID, objItem.EntityID) _
                And Equals(LabelID, objItem.LabelID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.EntityID.GetHashCode() Xor Me.LabelID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            Return (Me.GetType().Name & "|" & LabelID.ToString & "|" & EntityID.ToString).GetHashCode
        End Get
    End Property

#End Region
End Class
