''' <summary>
''' Represents a contract in a specification. Its Guid decides its equality, its hash code and its
''' cache key. CreateContract assigns a new Guid and the parent specification. Each property setter
''' records the old value and calls OnPropertyChanged only when the value changes. GetContractLinks
''' reads the ContractLinkInfo objects in the parent specification's cache and keeps those that
''' point at this contract and are not excluded, so ParentSpec must be set before it is called. Two
''' Contract objects with the same ID are equal and give the same EntityKey.
''' </summary>
Public Class Contract

    Inherits QUAVOVEXSpecObject

    Private m_objContractID As System.Guid
    Private m_strContractNumber As String
    Private m_strContractName As String

    Public Shared Function CreateContract(objParent As Specification, strContractNumber As String, strContactName As String) As Contract
        ' Each assignment here goes through its property setter, so a value that differs from the
        ' default raises OnPropertyChanged.
        Return New Contract() With {.ContractID = System.Guid.NewGuid, .ParentSpec = objParent, .ContractNumber = strContractNumber, .ContractName = strContactName}
    End Function

    Public Property ContractID As System.Guid
        Get
            Return m_objContractID
        End Get
        Set(ByVal value As System.Guid)
            If Not (value = m_objContractID) Then
                Dim oldValue As System.Guid = m_objContractID
                m_objContractID = value
                OnPropertyChanged("ContractID", oldValue)
            End If
        End Set
    End Property

    Public Property ContractNumber As String
        Get
            Return m_strContractNumber
        End Get
        Set(ByVal value As String)

            ' VB string comparison treats Nothing and an empty string as equal, so switching
            ' between them raises no change.
            If value <> m_strContractNumber Then
                Dim oldValue As String = m_strContractNumber
                m_strContractNumber = value
                OnPropertyChanged("ContractNumber", oldValue)
            End If
        End Set
    End Property

    Public Property ContractName As String
        Get
            Return m_strContractName
        End Get
        Set(ByVal value As String)
            If value <> m_strContractName Then
                Dim oldValue As String = m_strContractName
                m_strContractName = value
                OnPropertyChanged("ContractName", oldValue)
            End If
        End Set
    End Property

    Public Overloads Function GetContractLinks() As ContractLinkInfo()
        Return (From l In ParentSpec.CacheAccessor.Read(Of ContractLinkInfo)()
                Where l.ContractID = Me.ContractID AndAlso l.IsExcluded = False).ToArray()
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

        ' Must be an object of the same class.
        If obj Is Nothing Then
            Return False
        End If
        If Not obj.GetType() Is Me.GetType Then
            Return MyBase.Equals(obj)
        End If

        Dim other As Contract = DirectCast(obj, Contract)

        ' Return true if the ID matches. 
        ' ID is the primary key therefore is unique.
        Return Object.Equals(Me.ContractID, other.ContractID)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.ContractID.GetHashCode()
    End Function

    Protected Friend Overrides ReadOnly Property EntityKey As Integer
        Get
            ' A contract's key is the string hash of "Contract|" followed by its Guid text. A
            ' subclass would put its own type name in the text and so get a different key.
            Dim strToHash As String = Me.GetType.Name & "|" & ContractID.ToString
            Return strToHash.GetHashCode
        End Get
    End Property

End Class
