' Wraps a suggested contract from the online service in a flat object that is easy to show and
' read. CreateItemTag is the only way in: it copies each field of the service object into the
' matching property and keeps the source object in ContractItem. It also folds the service levels
' of all the contract's source documents into one integer. ToString returns DisplayTitle, which
' CreateItemTag fills from ContractName, so anything that shows the object as text shows the
' contract name. The setters do no checks, so properties changed later can drift away from
' ContractItem.
Imports System.Web.Services.Protocols
Imports DevComponents.DotNetBar

Public Class SuggestedContractItemTag

    ''' <summary>
    ''' Text returned by ToString; CreateItemTag sets it to the contract name, but a caller may
    ''' overwrite it without changing ContractName.
    ''' </summary>
    Private _DisplayTitle As String
    ''' <summary>
    ''' Held as text even though the source field is nullable; Nothing means the service sent no
    ''' value.
    ''' </summary>
    Private _BillOfQuantities As String
    ''' <summary>
    ''' This nullable flag and the ones below keep the service's three states: True, False, and
    ''' Nothing for a value that was not given.
    ''' </summary>
    Private _Building As Boolean?
    Private _Client As String
    Private _Code As String
    Private _ContractName As String
    Private _ContractorDesignPortion As Boolean?
    Private _ContractType As String
    Private _Country As String
    Private _Engineering As Boolean?
    Private _Landscape As Boolean?
    Private _NominatedSubContracts As Boolean?
    Private _Publisher As String
    Private _PublisherFullName As String
    Private _Role As String
    Private _Scheduer As Boolean?
    Private _Sections As Boolean?
    Private _WorkType As String

    ''' <summary>
    ''' The service object this tag was built from, kept so callers can still reach fields that are
    ''' not copied out, such as SourceDocuments.
    ''' </summary>
    Private _ContractItem As ElteNex.QUAVOVEXOnlineService.SuggestedContract
    ''' <summary>
    ''' Bitwise union of the service levels of all source documents; it is 0 when there are none.
    ''' </summary>
    Private _ServiceLevel As Integer

    Public Property DisplayTitle() As String
        Get
            Return _DisplayTitle
        End Get
        Set(value As String)
            _DisplayTitle = value
        End Set
    End Property

    Public Property BillOfQuantities As String
        Get
            Return _BillOfQuantities
        End Get
        Set(value As String)
            _BillOfQuantities = value
        End Set
    End Property

    Public Property Building As Boolean?
        Get
            Return _Building
        End Get
        Set(value As Boolean?)
            _Building = value
        End Set
    End Property

    Public Property Client As String
        Get
            Return _Client
        End Get
        Set(value As String)
            _Client = value
        End Set
    End Property

    Public Property Code As String
        Get
            Return _Code
        End Get
        Set(value As String)
            _Code = value
        End Set
    End Property

    Public Property ContractName As String
        Get
            Return _ContractName
        End Get
        Set(value As String)
            _ContractName = value
        End Set
    End Property

    Public Property ContractorDesignPortion As Boolean?
        Get
            Return _ContractorDesignPortion
        End Get
        Set(value As Boolean?)
            _ContractorDesignPortion = value
        End Set
    End Property

    Public Property ContractType As String
        Get
            Return _ContractType
        End Get
        Set(value As String)
            _ContractType = value
        End Set
    End Property

    Public Property Country As String
        Get
            Return _Country
        End Get
        Set(value As String)
            _Country = value
        End Set
    End Property

    Public Property Engineering As Boolean?
        Get
            Return _Engineering
        End Get
        Set(value As Boolean?)
            _Engineering = value
        End Set
    End Property

    Public Property Landscape As Boolean?
        Get
            Return _Landscape
        End Get
        Set(value As Boolean?)
            _Landscape = value
        End Set
    End Property

    Public Property NominatedSubContracts As Boolean?
        Get
            Return _NominatedSubContracts
        End Get
        Set(value As Boolean?)
            _NominatedSubContracts = value
        End Set
    End Property

    Public Property Publisher As String
        Get
            Return _Publisher
        End Get
        Set(value As String)
            _Publisher = value
        End Set
    End Property

    Public Property PublisherFullName As String
        Get
            Return _PublisherFullName
        End Get
        Set(value As String)
            _PublisherFullName = value
        End Set
    End Property

    Public Property Role As String
        Get
            Return _Role
        End Get
        Set(value As String)
            _Role = value
        End Set
    End Property

    Public Property Scheduer As Boolean?
        Get
            Return _Scheduer
        End Get
        Set(value As Boolean?)
            _Scheduer = value
        End Set
    End Property

    Public Property Sections As Boolean?
        Get
            Return _Sections
        End Get
        Set(value As Boolean?)
            _Sections = value
        End Set
    End Property

    Public Property WorkType As String
        Get
            Return _WorkType
        End Get
        Set(value As String)
            _WorkType = value
        End Set
    End Property

    Public Property ContractItem As ElteNex.QUAVOVEXOnlineService.SuggestedContract
        Get
            Return _ContractItem
        End Get
        Set(value As ElteNex.QUAVOVEXOnlineService.SuggestedContract)
            _ContractItem = value
        End Set
    End Property

    Public Property ServiceLevel As Integer
        Get
            Return _ServiceLevel
        End Get
        Set(value As Integer)
            _ServiceLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Passing Nothing fails with a NullReferenceException on the first member read, so callers
    ''' must check before calling.
    ''' </summary>
    Public Shared Function CreateItemTag(objSuggestedContract As ElteNex.QUAVOVEXOnlineService.SuggestedContract) As SuggestedContractItemTag
        ' Strings and nullable flags are copied as they stand. Only BillOfQuantities is converted,
        ' to its string form when it has a value and to Nothing otherwise. DisplayTitle starts out
        ' as the contract name.
        Dim objSuggestedContractItemTag As New SuggestedContractItemTag() With
            {
            .BillOfQuantities = If(objSuggestedContract.BillOfQuantities.HasValue, CStr(objSuggestedContract.BillOfQuantities.Value), Nothing),
            .Building = objSuggestedContract.Building,
            .Client = objSuggestedContract.Client,
            .Code = objSuggestedContract.Code,
            .ContractName = objSuggestedContract.ContractName,
            .ContractorDesignPortion = objSuggestedContract.ContractorDesignPortion,
            .ContractType = objSuggestedContract.ContractType,
            .Country = objSuggestedContract.Country,
            .DisplayTitle = objSuggestedContract.ContractName,
            .Engineering = objSuggestedContract.Engineering,
            .Landscape = objSuggestedContract.Landscape,
            .NominatedSubContracts = objSuggestedContract.NominatedSubContracts,
            .Publisher = objSuggestedContract.Publisher,
            .PublisherFullName = objSuggestedContract.PublisherFullName,
            .Role = objSuggestedContract.Role,
            .Scheduer = objSuggestedContract.Scheduer,
            .Sections = objSuggestedContract.Sections,
            .WorkType = objSuggestedContract.WorkType,
            .ContractItem = objSuggestedContract
            }
        ' Starting at 0 means a contract with an empty or Nothing document list ends with level 0.
        Dim intServiceLevel As Integer = 0
        If objSuggestedContract.SourceDocuments IsNot Nothing Then
            For Each objSourceDocumentInfo As ElteNex.QUAVOVEXOnlineService.SourceDocumentInfo In objSuggestedContract.SourceDocuments
                ' Or merges bits rather than taking the highest value: documents at levels 1 and 4
                ' give 5, while levels 3 and 1 give 3. Every bit set by any document survives.
                intServiceLevel = intServiceLevel Or objSourceDocumentInfo.ServiceLevel
            Next
        End If
        objSuggestedContractItemTag.ServiceLevel = intServiceLevel

        Return objSuggestedContractItemTag
    End Function

    ''' <summary>
    ''' Lets code that shows the object as text display its title; returns Nothing if DisplayTitle
    ''' was never set.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DisplayTitle
    End Function


End Class
