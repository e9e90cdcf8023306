''' <summary>
''' Holds one label's record: ID, reason, plan-of-work stage, creator, snapshot location, body XML,
''' prefix, target document, label text, creation date and size. Each setter calls OnPropertyChanged
''' with the old value only when the value differs. Strings use VB equality, where Nothing and ""
''' match, and nullables use Equals, so Nothing to a value counts as a change. Entities scans every
''' cached LabelLinkInfo for a matching LabelID, without touching the database. CreateLabel assigns
''' a fresh Guid and the specification. Equality, hashing and EntityKey use LabelID alone, and
''' ToString returns the label text, which may be Nothing.
''' </summary>
Public Class Label
    Inherits QUAVOVEXSpecObject


#Region " Properties "
    Private m_objLabelID As Guid
    Private m_strReason As String
    Private m_strRIBAPlanOfWorkStage As String
    Private m_strCreatedUserID As String
    Private m_strSnapshotLocation As String
    Private m_strBodyXML As String
    Private m_strPrefix As String
    Private m_strForDocument As String
    Private m_strLabel As String
    Private m_objDateCreated As Nullable(Of Date)
    Private m_intSize As Nullable(Of Integer)

#End Region

#Region " Constructors "


#End Region

#Region " Methods "

#End Region

#Region " Accessors "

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


    Public Property Reason() As String
        Get
            Return m_strReason
        End Get
        Set(Value As String)
            If Not Value = m_strReason Then
                Dim strOldValue As String = m_strReason
                m_strReason = Value
                Me.OnPropertyChanged("Reason", strOldValue)
            End If
        End Set
    End Property


    Public Property RIBAPlanOfWorkStage() As String
        Get
            Return m_strRIBAPlanOfWorkStage
        End Get
        Set(Value As String)
            If Not Value = m_strRIBAPlanOfWorkStage Then
                Dim strOldValue As String = m_strRIBAPlanOfWorkStage
                m_strRIBAPlanOfWorkStage = Value
                Me.OnPropertyChanged("RIBAPlanOfWorkStage", strOldValue)
            End If
        End Set
    End Property

    Public Property CreatedUserID() As String
        Get
            Return m_strCreatedUserID
        End Get
        Set(Value As String)
            If Not Value = m_strCreatedUserID Then
                Dim strOldValue As String = m_strCreatedUserID
                m_strCreatedUserID = Value
                Me.OnPropertyChanged("CreatedUserID", strOldValue)
            End If
        End Set
    End Property

    Public Property SnapshotLocation() As String
        Get
            Return m_strSnapshotLocation
        End Get
        Set(Value As String)
            If Not Value = m_strSnapshotLocation Then
                Dim strOldValue As String = m_strSnapshotLocation
                m_strSnapshotLocation = Value
                Me.OnPropertyChanged("SnapshotLocation", strOldValue)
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

    Public Property Prefix() As String
        Get
            Return m_strPrefix
        End Get
        Set(Value As String)
            If Not Value = m_strPrefix Then
                Dim strOldValue As String = m_strPrefix
                m_strPrefix = Value
                Me.OnPropertyChanged("Prefix", strOldValue)
            End If
        End Set
    End Property

    Public Property ForDocument() As String
        Get
            Return m_strForDocument
        End Get
        Set(Value As String)
            If Not Value = m_strForDocument Then
                Dim strOldValue As String = m_strForDocument
                m_strForDocument = Value
                Me.OnPropertyChanged("ForDocument", strOldValue)
            End If
        End Set
    End Property

    Public Property Label() As String
        Get
            Return m_strLabel
        End Get
        Set(Value As String)
            If Not Value = m_strLabel Then
                Dim strOldValue As String = m_strLabel
                m_strLabel = Value
                Me.OnPropertyChanged("Label", strOldValue)
            End If
        End Set
    End Property

    Public Property DateCreated() As Nullable(Of Date)
        Get
            Return m_objDateCreated
        End Get
        Set(Value As Nullable(Of Date))
            If Not m_objDateCreated.Equals(Value) Then
                Dim strOldValue As Nullable(Of Date) = m_objDateCreated
                m_objDateCreated = Value
                Me.OnPropertyChanged("DateCreated", strOldValue)
            End If
        End Set
    End Property


    Public Property Size() As Nullable(Of Integer)
        Get
            Return m_intSize
        End Get
        Set(Value As Nullable(Of Integer))
            If Not m_intSize.Equals(Value) Then
                Dim strOldValue As Nullable(Of Integer) = m_intSize
                m_intSize = Value
                Me.OnPropertyChanged("Size", strOldValue)
            End If
        End Set
    End Property

    Public Overridable Function Entities() As LabelLinkInfo()
        Return (From l As LabelLinkInfo In ParentSpec.CacheAccessor.Read(Of LabelLinkInfo)() Where l.LabelID = Me.LabelID).ToArray
    End Function


    Public Shared Function CreateLabel(objParentSpec As Specification) As Label
        Dim objLabel As New Label
        objLabel.LabelID = Guid.NewGuid()
        objLabel.ParentSpec = objParentSpec
        Return objLabel
    End Function

#End Region

#Region " Overrides "

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        ElseIf Not obj.GetType() = Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim objItem As Label = obj
        Return Equals(LabelID, objItem.LabelID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.LabelID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            Return (Me.GetType().Name & "|" & LabelID.ToString).GetHashCode
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return Me.Label
    End Function

#End Region

End Class
