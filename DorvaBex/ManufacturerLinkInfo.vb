''' <summary>
''' Links one keyword to one manufacturer by their GUIDs and carries a product reference, a
''' registration and an XML string for that pairing. KeywordLink and ManufacturerLink resolve those
''' GUIDs on every read through GetEntityKey and the parent spec's cache, so ParentSpec must be set.
''' CreateManufacturerLinkInfo copies ParentSpec from the manufacturer before assigning the IDs.
''' Setters call OnPropertyChanged with the old value only on a real change. Identity is the ID
''' pair: Equals compares both IDs, GetHashCode XORs their hashes, and EntityKey hashes the type
''' name with both GUIDs. Manufacturer.Keywords finds these records by filtering on ManufacturerID.
''' </summary>
Public Class ManufacturerLinkInfo
    Inherits QUAVOVEXSpecObject

    Private m_objManufacturerID As Guid
    Private m_objKeywordID As Guid
    Private m_strProductReference As String
    Private m_strRegistration As String
    Private m_strQUAVOVEXPlusProductXml As String

#Region "Propreties"
    Public Property KeywordID As Guid
        Get
            Return m_objKeywordID
        End Get
        Set(value As Guid)
            If Not value = m_objKeywordID Then
                Dim objOldValue = m_objKeywordID
                m_objKeywordID = value
                OnPropertyChanged("KeywordID", objOldValue)
            End If
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property KeywordLink() As Keyword
        Get
            Dim entityKey = QUAVOVEXSpecObject.GetEntityKey(Of Keyword)(m_objKeywordID)
            Return Me.ParentSpec.CacheAccessor.Read(Of Keyword)(entityKey)
        End Get
    End Property

    Public Property ManufacturerID As Guid
        Get
            Return m_objManufacturerID
        End Get
        Set(value As Guid)
            If Not value = m_objManufacturerID Then
                Dim objOldValue = m_objManufacturerID
                m_objManufacturerID = value
                OnPropertyChanged("ManufacturerID", objOldValue)
            End If
        End Set
    End Property
    <DebuggerBrowsable(DebuggerBrowsableState.Never)>
    Public ReadOnly Property ManufacturerLink() As Manufacturer
        Get
            Dim entityKey = QUAVOVEXSpecObject.GetEntityKey(Of Manufacturer)(m_objManufacturerID)
            Return Me.ParentSpec.CacheAccessor.Read(Of Manufacturer)(entityKey)
        End Get
    End Property
    Public Property ProductReference As String
        Get
            Return m_strProductReference
        End Get
        Set(value As String)
            If Not value = m_strProductReference Then
                Dim objOldValue = m_strProductReference
                m_strProductReference = value
                OnPropertyChanged("ProductReference", objOldValue)
            End If
        End Set
    End Property
    Public Property Registration As String
        Get
            Return m_strRegistration
        End Get
        Set(value As String)
            If Not value = m_strRegistration Then
                Dim objOldValue = m_strRegistration
                m_strRegistration = value
                OnPropertyChanged("Registration", objOldValue)
            End If
        End Set
    End Property
    Public Property QUAVOVEXPlusProductXml As String
        Get
            Return m_strQUAVOVEXPlusProductXml
        End Get
        Set(value As String)
            If Not value = m_strQUAVOVEXPlusProductXml Then
                Dim objOldValue = m_strQUAVOVEXPlusProductXml
                m_strQUAVOVEXPlusProductXml = value
                OnPropertyChanged("QUAVOVEXPlusProductXml", objOldValue)
            End If
        End Set
    End Property
#End Region

    Public Shared Function CreateManufacturerLinkInfo(objKeyword As Keyword, objManufacturer As Manufacturer) As ManufacturerLinkInfo
        Dim objManufacturerKeyword As New ManufacturerLinkInfo

        objManufacturerKeyword.ParentSpec = objManufacturer.ParentSpec
        objManufacturerKeyword.KeywordID = objKeyword.KeywordID
        objManufacturerKeyword.ManufacturerID = objManufacturer.ManufacturerID

        Return objManufacturerKeyword
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If

        If Not obj.GetType() Is Me.GetType() Then
            Return MyBase.Equals(obj)
        End If

        Dim c As ManufacturerLinkInfo = DirectCast(obj, ManufacturerLinkInfo)

        Return Equals(KeywordID, c.KeywordID) And Equals(ManufacturerID, c.ManufacturerID)
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return KeywordID.GetHashCode() Xor ManufacturerID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey() As Integer
        Get
            Return (Me.GetType().Name & "|" & Me.KeywordID.ToString() & "|" & Me.ManufacturerID.ToString()).GetHashCode()
        End Get
    End Property
End Class
