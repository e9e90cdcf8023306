' Wraps a SuggestedContract in an object meant for display, copying its fields and keeping the
' original in ContractItem. CreateItemTag builds the wrapper in one pass: it copies the fields,
' then merges the ServiceLevel values of the contract's source documents into one number. ToString
' returns the contract name, so a list that shows this object shows that name.
Option Strict On
Option Explicit On

Imports ElteNex.QUAVOVEXOnlineService

Public Class SuggestedContractItemTag

    Property DisplayTitle As String
    Property BillOfQuantities As String
    Property Building As Nullable(Of Boolean)
    Property Client As String
    Property Code As String
    Property ContractName As String
    Property ContractorDesignPortion As Nullable(Of Boolean)
    Property ContractType As String
    Property Country As String
    Property Engineering As Nullable(Of Boolean)
    Property Landscape As Nullable(Of Boolean)
    Property NominatedSubContracts As Nullable(Of Boolean)
    Property Publisher As String
    Property PublisherFullName As String
    Property Role As String
    Property Scheduer As Nullable(Of Boolean)
    Property Sections As Nullable(Of Boolean)
    Property WorkType As String
    Property ContractItem As SuggestedContract
    Property ServiceLevel As Integer

    ''' <summary>
    ''' Throws NullReferenceException if objSuggestedContract is Nothing. BillOfQuantities is turned
    ''' into a string with CStr only when it has a value, and stays Nothing otherwise. The nullable
    ''' Boolean flags are copied as they are, so an unset flag stays Nothing rather than becoming
    ''' False.
    ''' </summary>
    Public Shared Function CreateItemTag(objSuggestedContract As SuggestedContract) As SuggestedContractItemTag
        Dim objItemTag As New SuggestedContractItemTag With {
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

        ' Combines the service levels with a bitwise Or, not a sum: documents with levels 1 and 4
        ' give 5, and two documents with level 1 give 1. A missing or empty SourceDocuments list
        ' leaves ServiceLevel at 0.
        Dim intTotal As Integer = 0
        If objSuggestedContract.SourceDocuments IsNot Nothing Then
            For Each doc As SourceDocumentInfo In objSuggestedContract.SourceDocuments
                intTotal = intTotal Or doc.ServiceLevel
            Next
        End If
        objItemTag.ServiceLevel = intTotal

        Return objItemTag
    End Function

    ''' <summary>
    ''' Returns DisplayTitle, which CreateItemTag sets to ContractName, so this can be Nothing when
    ''' the contract has no name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return DisplayTitle
    End Function
End Class
