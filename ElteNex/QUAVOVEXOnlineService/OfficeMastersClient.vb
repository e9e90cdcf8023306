' A WCF client proxy for the OfficeMasters service contract: it inherits ClientBase(Of
' OfficeMasters), which builds and owns the communication channel, and it implements the same
' contract so a caller can hold it as that interface. For each operation it keeps three private
' delegate fields (begin, end and completion callback), which are the pieces the ClientBase
' event-based asynchronous pattern works with. It also declares Completed events with typed event
' args for five of the operations, starting with GetOfficeMasterByID. The constructors only decide
' how the endpoint is found: default configuration, a named configuration entry, that entry with a
' replaced address, or a binding and address given in code. The class attributes mark the type as
' tool-generated and make the debugger step over it.
Option Strict On
Option Explicit On

Imports System
Imports System.ServiceModel

Namespace QUAVOVEXOnlineService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of QUAVOVEXOnlineService.OfficeMasters)
        Implements QUAVOVEXOnlineService.OfficeMasters
        
        ''' <summary>
        ''' Each operation gets this same three-field shape. The BeginOperationDelegate takes an
        ''' Object array of inputs, an AsyncCallback and a state object and returns an IAsyncResult.
        ''' The EndOperationDelegate takes that IAsyncResult and returns the outputs as an Object
        ''' array. The SendOrPostCallback receives one Object when posted to a
        ''' SynchronizationContext. Being Private fields, they start as Nothing and only this
        ''' class's own code can set them.
        ''' </summary>
        Private onBeginGetOfficeMasterByIDDelegate As BeginOperationDelegate
        
        Private onEndGetOfficeMasterByIDDelegate As EndOperationDelegate
        
        Private onGetOfficeMasterByIDCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The numbered names such as GetOfficeMasterByID2 are separate contract operations. They
        ''' keep their own triple and their own Completed event, so their results never share
        ''' delegates or handlers with the unnumbered operation.
        ''' </summary>
        Private onBeginGetOfficeMasterByID2Delegate As BeginOperationDelegate
        
        Private onEndGetOfficeMasterByID2Delegate As EndOperationDelegate
        
        Private onGetOfficeMasterByID2CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The editor operations follow the same begin, end and completion layout. Any new contract
        ''' operation needs a matching triple of fields under a name that follows this pattern.
        ''' </summary>
        Private onBeginGetOfficeMasterForEditorDelegate As BeginOperationDelegate
        
        Private onEndGetOfficeMasterForEditorDelegate As EndOperationDelegate
        
        Private onGetOfficeMasterForEditorCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetOfficeMasterForEditor2Delegate As BeginOperationDelegate
        
        Private onEndGetOfficeMasterForEditor2Delegate As EndOperationDelegate
        
        Private onGetOfficeMasterForEditor2CompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetOfficeMastersBySearchStringDelegate As BeginOperationDelegate
        
        Private onEndGetOfficeMastersBySearchStringDelegate As EndOperationDelegate
        
        Private onGetOfficeMastersBySearchStringCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The keyword-validation triple is typed exactly like the data-fetching ones. The delegate
        ''' types carry untyped Object arrays, so the shape of an operation's inputs and outputs is
        ''' not visible from these declarations.
        ''' </summary>
        Private onBeginGetOfficeMasterKeywordForValidateDelegate As BeginOperationDelegate
        
        Private onEndGetOfficeMasterKeywordForValidateDelegate As EndOperationDelegate
        
        Private onGetOfficeMasterKeywordForValidateCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The lock-removal and uncheckout triples follow the same layout. Which user or lock they
        ''' affect is decided by the arguments and the service, not by anything in these fields.
        ''' </summary>
        Private onBeginRemoveOfficeMasterLocksDelegate As BeginOperationDelegate
        
        Private onEndRemoveOfficeMasterLocksDelegate As EndOperationDelegate
        
        Private onRemoveOfficeMasterLocksCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginUncheckoutOfficeMasterIfThisUserDelegate As BeginOperationDelegate
        
        Private onEndUncheckoutOfficeMasterIfThisUserDelegate As EndOperationDelegate
        
        Private onUncheckoutOfficeMasterIfThisUserCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginUncheckoutAllOfficeMasterIfThisUserDelegate As BeginOperationDelegate
        
        Private onEndUncheckoutAllOfficeMasterIfThisUserDelegate As EndOperationDelegate
        
        Private onUncheckoutAllOfficeMasterIfThisUserCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The draft and publish operations, including the numbered SaveToDraft2 and
        ''' PublishOfficeMaster2, each keep an independent triple. Renaming a contract operation
        ''' means renaming all three of its fields together to keep the pairing readable.
        ''' </summary>
        Private onBeginSaveToDraftDelegate As BeginOperationDelegate
        
        Private onEndSaveToDraftDelegate As EndOperationDelegate
        
        Private onSaveToDraftCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginSaveToDraft2Delegate As BeginOperationDelegate
        
        Private onEndSaveToDraft2Delegate As EndOperationDelegate
        
        Private onSaveToDraft2CompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginPublishOfficeMasterDelegate As BeginOperationDelegate
        
        Private onEndPublishOfficeMasterDelegate As EndOperationDelegate
        
        Private onPublishOfficeMasterCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginDoOfficeMastersExistDelegate As BeginOperationDelegate
        
        Private onEndDoOfficeMastersExistDelegate As EndOperationDelegate
        
        Private onDoOfficeMastersExistCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginPublishOfficeMaster2Delegate As BeginOperationDelegate
        
        Private onEndPublishOfficeMaster2Delegate As EndOperationDelegate
        
        Private onPublishOfficeMaster2CompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The cache check and the content-index and lite listing operations use the same three
        ''' delegate types. Nothing here limits how many of them may be in flight at once.
        ''' </summary>
        Private onBeginDoesCacheNeedUpdateDelegate As BeginOperationDelegate
        
        Private onEndDoesCacheNeedUpdateDelegate As EndOperationDelegate
        
        Private onDoesCacheNeedUpdateCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetAllOfficeMastersForContentIndexDelegate As BeginOperationDelegate
        
        Private onEndGetAllOfficeMastersForContentIndexDelegate As EndOperationDelegate
        
        Private onGetAllOfficeMastersForContentIndexCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetAllOfficeMastersLiteDelegate As BeginOperationDelegate
        
        Private onEndGetAllOfficeMastersLiteDelegate As EndOperationDelegate
        
        Private onGetAllOfficeMastersLiteCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetAllOfficeMastersLite2Delegate As BeginOperationDelegate
        
        Private onEndGetAllOfficeMastersLite2Delegate As EndOperationDelegate
        
        Private onGetAllOfficeMastersLite2CompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetOfficeMastersLiteDelegate As BeginOperationDelegate
        
        Private onEndGetOfficeMastersLiteDelegate As EndOperationDelegate
        
        Private onGetOfficeMastersLiteCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetOfficeMastersPMClausesforWorkSectionDelegate As BeginOperationDelegate
        
        Private onEndGetOfficeMastersPMClausesforWorkSectionDelegate As EndOperationDelegate
        
        Private onGetOfficeMastersPMClausesforWorkSectionCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetOfficeMastersPMClausesforWorkSection2Delegate As BeginOperationDelegate
        
        Private onEndGetOfficeMastersPMClausesforWorkSection2Delegate As EndOperationDelegate
        
        Private onGetOfficeMastersPMClausesforWorkSection2CompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginCreateDraftFromPublishedDelegate As BeginOperationDelegate
        
        Private onEndCreateDraftFromPublishedDelegate As EndOperationDelegate
        
        Private onCreateDraftFromPublishedCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The link and unlink operations keep the spelling LinkEntites and UnLinkEntites in their
        ''' field names. These are the operation names as they stand, so any change must match the
        ''' contract's names.
        ''' </summary>
        Private onBeginLinkEntitesDelegate As BeginOperationDelegate
        
        Private onEndLinkEntitesDelegate As EndOperationDelegate
        
        Private onLinkEntitesCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginUnLinkEntitesDelegate As BeginOperationDelegate
        
        Private onEndUnLinkEntitesDelegate As EndOperationDelegate
        
        Private onUnLinkEntitesCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetOMChildrenLiteDelegate As BeginOperationDelegate
        
        Private onEndGetOMChildrenLiteDelegate As EndOperationDelegate
        
        Private onGetOMChildrenLiteCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetOMParentLiteDelegate As BeginOperationDelegate
        
        Private onEndGetOMParentLiteDelegate As EndOperationDelegate
        
        Private onGetOMParentLiteCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginDeletePublishedOfficeMasterDelegate As BeginOperationDelegate
        
        Private onEndDeletePublishedOfficeMasterDelegate As EndOperationDelegate
        
        Private onDeletePublishedOfficeMasterCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginDeleteDraftOfficeMasterDelegate As BeginOperationDelegate
        
        Private onEndDeleteDraftOfficeMasterDelegate As EndOperationDelegate
        
        Private onDeleteDraftOfficeMasterCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The duplicate-related operations and source-document retrieval close the list. This
        ''' makes the final triple in a sequence that is uniform from the first field down.
        ''' </summary>
        Private onBeginGetDuplicateOMLitesDelegate As BeginOperationDelegate
        
        Private onEndGetDuplicateOMLitesDelegate As EndOperationDelegate
        
        Private onGetDuplicateOMLitesCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginDoesAddCauseDuplicateDelegate As BeginOperationDelegate
        
        Private onEndDoesAddCauseDuplicateDelegate As EndOperationDelegate
        
        Private onDoesAddCauseDuplicateCompletedDelegate As System.Threading.SendOrPostCallback
        
        Private onBeginGetSourceDocumentsForOfficeMasterDelegate As BeginOperationDelegate
        
        Private onEndGetSourceDocumentsForOfficeMasterDelegate As EndOperationDelegate
        
        Private onGetSourceDocumentsForOfficeMasterCompletedDelegate As System.Threading.SendOrPostCallback
        
        '''<remarks/>
        Public Event GetOfficeMasterByIDCompleted As System.EventHandler(Of GetOfficeMasterByIDCompletedEventArgs)
        
        '''<remarks/>
        Public Event GetOfficeMasterByID2Completed As System.EventHandler(Of GetOfficeMasterByID2CompletedEventArgs)
        
        '''<remarks/>
        Public Event GetOfficeMasterForEditorCompleted As System.EventHandler(Of GetOfficeMasterForEditorCompletedEventArgs)
        
        '''<remarks/>
        Public Event GetOfficeMasterForEditor2Completed As System.EventHandler(Of GetOfficeMasterForEditor2CompletedEventArgs)
        
        '''<remarks/>
        Public Event GetOfficeMastersBySearchStringCompleted As System.EventHandler(Of GetOfficeMastersBySearchStringCompletedEventArgs)
        
        '''<remarks/>
        Public Sub New()
            ' With no arguments, ClientBase looks for the one client endpoint in the application
            ' configuration whose contract is OfficeMasters. It throws InvalidOperationException
            ' when there is none or more than one.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' The name must equal the name attribute of a client endpoint element for this
            ' contract. The binding, address and behaviors all come from that entry.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' The binding and behaviors still come from the named configuration entry, and only
            ' the address is replaced. The string is turned into an EndpointAddress, so it must be
            ' a valid absolute URI, for example an http address with host and path.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Same as the string overload, but an EndpointAddress is passed directly. That type
            ' can also carry an identity and address headers, which a plain string cannot.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' No configuration is read at all. The caller supplies both the binding and the
            ' address in code, so the binding must match what the service endpoint expects, such
            ' as the same transport and security mode.
            MyBase.New(binding, remoteAddress)
        End Sub
        
    End Class
    
End Namespace
