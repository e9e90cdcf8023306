' Declares the WCF service contract for the search service. Every operation has a blocking form
' and a Task-returning form that share the same Action and ReplyAction, so both send the same
' message and a client can call either one. GetTitle and GetTypes take an integer service number,
' and SearchEx adds licence, user, query and type arguments and returns SearchResults. Search
' returns an array of SearchDocument, and InvalidateIndex returns nothing.
Namespace SearchService
    
    ''' <summary>
    ''' ConfigurationName is the contract name that a client endpoint entry in the application
    ''' configuration must reference for the client to bind to this interface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="SearchService.ISearchWelroNor")>  _
    Public Interface ISearchWelroNor
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/GetTitle", ReplyAction:="http://tempuri.org/ISearchWelroNor/GetTitleResponse")>  _
        Function GetTitle(ByVal nService As Integer) As String
        
        ''' <summary>
        ''' It has the same Action as GetTitle, so the service sees one operation, and the Task form
        ''' changes only how the client waits for the reply.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/GetTitle", ReplyAction:="http://tempuri.org/ISearchWelroNor/GetTitleResponse")>  _
        Function GetTitleAsync(ByVal nService As Integer) As System.Threading.Tasks.Task(Of String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/GetTypes", ReplyAction:="http://tempuri.org/ISearchWelroNor/GetTypesResponse")>  _
        Function GetTypes(ByVal nService As Integer) As System.Collections.Generic.Dictionary(Of String, String)
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/GetTypes", ReplyAction:="http://tempuri.org/ISearchWelroNor/GetTypesResponse")>  _
        Function GetTypesAsync(ByVal nService As Integer) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, String))
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/SearchEx", ReplyAction:="http://tempuri.org/ISearchWelroNor/SearchExResponse")>  _
        Function SearchEx(ByVal strLicID As String, ByVal strUser As String, ByVal strQuery As String, ByVal nService As Integer, ByVal nType As Integer) As SearchResults
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/SearchEx", ReplyAction:="http://tempuri.org/ISearchWelroNor/SearchExResponse")>  _
        Function SearchExAsync(ByVal strLicID As String, ByVal strUser As String, ByVal strQuery As String, ByVal nService As Integer, ByVal nType As Integer) As System.Threading.Tasks.Task(Of SearchResults)
        
        ''' <summary>
        ''' QuavovexSearchService calls this operation and turns the returned array into a list.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/Search", ReplyAction:="http://tempuri.org/ISearchWelroNor/SearchResponse")>  _
        Function Search(ByVal searchTerm As String) As SearchDocument()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/Search", ReplyAction:="http://tempuri.org/ISearchWelroNor/SearchResponse")>  _
        Function SearchAsync(ByVal searchTerm As String) As System.Threading.Tasks.Task(Of SearchDocument())
        
        ''' <summary>
        ''' No one-way setting is given, so this is request-reply, and a blocking caller still waits
        ''' for the service's reply even though nothing is returned.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/InvalidateIndex", ReplyAction:="http://tempuri.org/ISearchWelroNor/InvalidateIndexResponse")>  _
        Sub InvalidateIndex()
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/ISearchWelroNor/InvalidateIndex", ReplyAction:="http://tempuri.org/ISearchWelroNor/InvalidateIndexResponse")>  _
        Function InvalidateIndexAsync() As System.Threading.Tasks.Task
    End Interface
End Namespace
