''' <summary>
''' Links one Entity to one Contract by holding both Guids, with an optional alternative number.
''' CreateContractLinkInfo copies both IDs and the contract's parent specification. GetEntityLink
''' and ContractLink turn the stored Guids back into objects: they compute a cache key with
''' GetEntityKey and read that key from the parent specification's cache. Equality and hashing use
''' only the pair of IDs, so two links for the same entity and contract compare equal even when
''' their AlternativeNum values differ. EntityKey hashes the type name with both IDs, entity first
''' and contract second.
''' </summary>
Public Class ContractLinkInfo
    Inherits QUAVOVEXSpecObject

    Private m_objContractID As Guid
    Private m_objEntityID As Guid
    Private m_intAlternativeNum As Integer?

    Public Property EntityID As Guid
        Get
            Return m_objEntityID
        End Get
        Set(ByVal value As Guid)
            If Not (value = m_objEntityID) Then
                Dim oldValue As Guid = m_objEntityID
                m_objEntityID = value
                OnPropertyChanged("EntityID", oldValue)
            End If
        End Set
    End Property
    Public ReadOnly Property GetEntityLink As Entity
        Get
            Dim intKey As Integer = QUAVOVEXSpecObject.GetEntityKey(Of Entity)(m_objEntityID)
            Return Me.ParentSpec.CacheAccessor.Read(Of Entity)(intKey)
        End Get
    End Property

    Public Property ContractID As Guid
        Get
            Return m_objContractID
        End Get
        Set(ByVal value As Guid)
            If Not (value = m_objContractID) Then
                Dim oldValue As Guid = m_objContractID
                m_objContractID = value
                OnPropertyChanged("ContractID", oldValue)
            End If
        End Set
    End Property

    Public ReadOnly Property ContractLink As Contract
        Get
            Dim intKey As Integer = QUAVOVEXSpecObject.GetEntityKey(Of Contract)(m_objContractID)
            Return Me.ParentSpec.CacheAccessor.Read(Of Contract)(intKey)
        End Get
    End Property

    Public Property AlternativeNum As Integer?
        Get
            Return m_intAlternativeNum
        End Get
        Set(ByVal value As Integer?)
            ' Nullable Equals treats two empty values as equal and an empty value as unequal to
            ' any number. Setting Nothing over 3, or 3 over Nothing, therefore both raise a
            ' change.
            If Not m_intAlternativeNum.Equals(value) Then
                Dim intOldValue As Integer? = m_intAlternativeNum
                m_intAlternativeNum = value
                OnPropertyChanged("AlternativeNum", intOldValue)
            End If
        End Set
    End Property
    Public Shared Function CreateContractLinkInfo(ByVal objEntity As Entity, ByVal objContract As Contract) As ContractLinkInfo

        ' The link takes its ParentSpec from the contract, not from the entity.
        Dim objContractLinkInfo As New ContractLinkInfo With {.ParentSpec = objContract.ParentSpec, .EntityID = objEntity.EntityID, .ContractID = objContract.ContractID}
        Return objContractLinkInfo
    End Function


    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        If Not obj.GetType() Is Me.GetType Then
            Return MyBase.Equals(obj)
        End If

        Dim other As ContractLinkInfo = DirectCast(obj, ContractLinkInfo)

        Return Object.Equals(Me.EntityID, other.EntityID) And Object.Equals(Me.ContractID, other.ContractID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' XOR of the two hashes agrees with Equals, because equal ID pairs give equal hashes. A
        ' link whose two IDs are the same Guid hashes to zero.
        Return Me.EntityID.GetHashCode() Xor Me.ContractID.GetHashCode
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' The order of the IDs is part of the hashed text, so the same two Guids in swapped
            ' roles give a different string.
            Return String.Concat(Me.GetType.Name, "|", Me.EntityID.ToString, "|", Me.ContractID.ToString).GetHashCode
        End Get
    End Property

End Class
