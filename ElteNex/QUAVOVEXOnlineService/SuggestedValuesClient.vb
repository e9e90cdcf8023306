' Client of the SuggestedValues service contract: the class that a service reference generates beside the
' contract, written from the contract in this folder and from its callers. Its endpoint (address and
' binding) comes from the <system.serviceModel><client> entry that the caller names.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXOnlineService

    ''' <summary>
    ''' Besides the synchronous and Begin/End members, this client offers an event-based form for
    ''' ReturnContractList only. ReturnContractListAsync hands the call to ClientBase.InvokeAsync,
    ''' which starts it through OnBeginReturnContractList and finishes it through
    ''' OnEndReturnContractList. InvokeAsync then posts OnReturnContractListCompleted back to the
    ''' caller's context, and that method raises ReturnContractListCompleted. Every other operation
    ''' is a plain forward to MyBase.Channel.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SuggestedValuesClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuggestedValues)
        Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues

        ''' <summary>
        ''' Cached delegate that unpacks the argument array and starts BeginReturnContractList. It
        ''' is created on the first ReturnContractListAsync call and reused for every later call on
        ''' this instance.
        ''' </summary>
        Private onBeginReturnContractListDelegate As BeginOperationDelegate

        ''' <summary>
        ''' Cached delegate that finishes the call through EndReturnContractList and packs the reply
        ''' into the Object() that InvokeAsync expects back.
        ''' </summary>
        Private onEndReturnContractListDelegate As EndOperationDelegate

        ''' <summary>
        ''' Cached callback that InvokeAsync posts to the synchronization context captured when the
        ''' call started. The completed event is therefore raised there; in a forms application, for
        ''' example, that is the UI thread.
        ''' </summary>
        Private onReturnContractListCompletedDelegate As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' With no name given, ClientBase needs exactly one client endpoint for the SuggestedValues
        ''' contract in configuration. Zero or several make construction throw
        ''' InvalidOperationException.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Binding, behaviours and address all come from the &lt;client&gt; endpoint whose name
        ''' attribute matches.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Keeps the named entry's binding and behaviours but replaces its address. The string has
        ''' to be an absolute URI.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Works like the string overload, but the EndpointAddress can also carry identity and
        ''' headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Reads no configuration: the binding and address passed in fully define the endpoint.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' Raised once for each ReturnContractListAsync call, after a reply, an error or a
        ''' cancellation. A failed call does not throw from ReturnContractListAsync; its exception
        ''' is handed to this event's arguments instead.
        ''' </summary>
        Public Event ReturnContractListCompleted As System.EventHandler(Of ReturnContractListCompletedEventArgs)

        ''' <summary>
        ''' Guid is a value type, so passing Nothing sends Guid.Empty. The reply is a single
        ''' SuggestedValue, not an array.
        ''' </summary>
        Public Function GetSuggestedValuesByKeywordId(ByVal KeywordID As System.Guid) As SuggestedValue Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.GetSuggestedValuesByKeywordId
            Return MyBase.Channel.GetSuggestedValuesByKeywordId(KeywordID)
        End Function

        ''' <summary>
        ''' Begin half of the asynchronous pair. It returns at once, and callback later runs on a
        ''' worker thread. This pair and every Begin/End pair below need the IAsyncResult from their
        ''' own Begin on this client. End blocks until the call has finished and throws any error
        ''' the call raised.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuggestedValuesByKeywordId(ByVal KeywordID As System.Guid, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.BeginGetSuggestedValuesByKeywordId
            Return MyBase.Channel.BeginGetSuggestedValuesByKeywordId(KeywordID, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuggestedValuesByKeywordId(ByVal result As System.IAsyncResult) As SuggestedValue Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.EndGetSuggestedValuesByKeywordId
            Return MyBase.Channel.EndGetSuggestedValuesByKeywordId(result)
        End Function

        ''' <summary>
        ''' Takes the key as a String, where GetSuggestedValuesByKeywordId takes a Guid. It also
        ''' returns a single SuggestedValue.
        ''' </summary>
        Public Function GetSuggestedValuesByQUAVOVEXKeywordId(ByVal strQUAVOVEXKeywordId As String) As SuggestedValue Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.GetSuggestedValuesByQUAVOVEXKeywordId
            Return MyBase.Channel.GetSuggestedValuesByQUAVOVEXKeywordId(strQUAVOVEXKeywordId)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuggestedValuesByQUAVOVEXKeywordId(ByVal strQUAVOVEXKeywordId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.BeginGetSuggestedValuesByQUAVOVEXKeywordId
            Return MyBase.Channel.BeginGetSuggestedValuesByQUAVOVEXKeywordId(strQUAVOVEXKeywordId, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuggestedValuesByQUAVOVEXKeywordId(ByVal result As System.IAsyncResult) As SuggestedValue Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.EndGetSuggestedValuesByQUAVOVEXKeywordId
            Return MyBase.Channel.EndGetSuggestedValuesByQUAVOVEXKeywordId(result)
        End Function

        ''' <summary>
        ''' The three strings are sent as separate request fields in this order. All three are
        ''' String, so swapped arguments compile and reach the service unnoticed. The reply is an
        ''' array.
        ''' </summary>
        Public Function GetSuggestedValuesByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String) As SuggestedValue() Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.GetSuggestedValuesByCawsNotation1
            Return MyBase.Channel.GetSuggestedValuesByCawsNotation1(strGroup, strSubGroup, strWorkSection)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuggestedValuesByCawsNotation1(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.BeginGetSuggestedValuesByCawsNotation1
            Return MyBase.Channel.BeginGetSuggestedValuesByCawsNotation1(strGroup, strSubGroup, strWorkSection, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuggestedValuesByCawsNotation1(ByVal result As System.IAsyncResult) As SuggestedValue() Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.EndGetSuggestedValuesByCawsNotation1
            Return MyBase.Channel.EndGetSuggestedValuesByCawsNotation1(result)
        End Function

        ''' <summary>
        ''' Takes the same three strings as GetSuggestedValuesByCawsNotation1 plus strClause, and
        ''' also returns an array. The client applies no check to any of the four.
        ''' </summary>
        Public Function GetSuggestedValuesByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String) As SuggestedValue() Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.GetSuggestedValuesByCawsNotation2
            Return MyBase.Channel.GetSuggestedValuesByCawsNotation2(strGroup, strSubGroup, strWorkSection, strClause)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuggestedValuesByCawsNotation2(ByVal strGroup As String, ByVal strSubGroup As String, ByVal strWorkSection As String, ByVal strClause As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.BeginGetSuggestedValuesByCawsNotation2
            Return MyBase.Channel.BeginGetSuggestedValuesByCawsNotation2(strGroup, strSubGroup, strWorkSection, strClause, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuggestedValuesByCawsNotation2(ByVal result As System.IAsyncResult) As SuggestedValue() Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.EndGetSuggestedValuesByCawsNotation2
            Return MyBase.Channel.EndGetSuggestedValuesByCawsNotation2(result)
        End Function

        ''' <summary>
        ''' Keyed by a keyword name rather than by an id, and returns a single SuggestedValue.
        ''' </summary>
        Public Function GetSuggestedValuesForProjectDetailsKeyword(ByVal strKeywordName As String) As SuggestedValue Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.GetSuggestedValuesForProjectDetailsKeyword
            Return MyBase.Channel.GetSuggestedValuesForProjectDetailsKeyword(strKeywordName)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetSuggestedValuesForProjectDetailsKeyword(ByVal strKeywordName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.BeginGetSuggestedValuesForProjectDetailsKeyword
            Return MyBase.Channel.BeginGetSuggestedValuesForProjectDetailsKeyword(strKeywordName, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetSuggestedValuesForProjectDetailsKeyword(ByVal result As System.IAsyncResult) As SuggestedValue Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.EndGetSuggestedValuesForProjectDetailsKeyword
            Return MyBase.Channel.EndGetSuggestedValuesForProjectDetailsKeyword(result)
        End Function

        ''' <summary>
        ''' The nine String arguments are positional only, so their order here must match the
        ''' contract. The call blocks until the reply or a timeout.
        ''' </summary>
        Public Function ReturnContractList(ByVal strCSLocation As String, ByVal strCSPublisher As String, ByVal strCSRole As String, ByVal strCSContractType As String, ByVal strCSWorkType As String, ByVal strCSSections As String, ByVal strCSNominatedSubContracts As String, ByVal strCSBillOfQuantities As String, ByVal strCSContractsDesignPortion As String) As SuggestedContract() Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.ReturnContractList
            Return MyBase.Channel.ReturnContractList(strCSLocation, strCSPublisher, strCSRole, strCSContractType, strCSWorkType, strCSSections, strCSNominatedSubContracts, strCSBillOfQuantities, strCSContractsDesignPortion)
        End Function

        ''' <summary>
        ''' Called directly by Begin/End users, and also by OnBeginReturnContractList, which is how
        ''' ReturnContractListAsync reaches the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginReturnContractList(ByVal strCSLocation As String, ByVal strCSPublisher As String, ByVal strCSRole As String, ByVal strCSContractType As String, ByVal strCSWorkType As String, ByVal strCSSections As String, ByVal strCSNominatedSubContracts As String, ByVal strCSBillOfQuantities As String, ByVal strCSContractsDesignPortion As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.BeginReturnContractList
            Return MyBase.Channel.BeginReturnContractList(strCSLocation, strCSPublisher, strCSRole, strCSContractType, strCSWorkType, strCSSections, strCSNominatedSubContracts, strCSBillOfQuantities, strCSContractsDesignPortion, callback, asyncState)
        End Function

        ''' <summary>
        ''' Also called by OnEndReturnContractList inside InvokeAsync. There, an exception thrown
        ''' here is caught by ClientBase and delivered through the completed event rather than
        ''' thrown to the caller.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndReturnContractList(ByVal result As System.IAsyncResult) As SuggestedContract() Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.EndReturnContractList
            Return MyBase.Channel.EndReturnContractList(result)
        End Function

        ''' <summary>
        ''' Reads back the Object() that ReturnContractListAsync built, and indexes 0 to 8 must
        ''' follow that array's order. For example, inValues(3) is strCSContractType in both places.
        ''' Reordering only one side would silently swap fields, because every element is a String.
        ''' </summary>
        Private Function OnBeginReturnContractList(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim strCSLocation As String = CType(inValues(0),String)
            Dim strCSPublisher As String = CType(inValues(1),String)
            Dim strCSRole As String = CType(inValues(2),String)
            Dim strCSContractType As String = CType(inValues(3),String)
            Dim strCSWorkType As String = CType(inValues(4),String)
            Dim strCSSections As String = CType(inValues(5),String)
            Dim strCSNominatedSubContracts As String = CType(inValues(6),String)
            Dim strCSBillOfQuantities As String = CType(inValues(7),String)
            Dim strCSContractsDesignPortion As String = CType(inValues(8),String)
            ' callback and asyncState come from InvokeAsync and must be passed through untouched,
            ' since InvokeAsync uses them to run the end step and the completion.
            Return Me.BeginReturnContractList(strCSLocation, strCSPublisher, strCSRole, strCSContractType, strCSWorkType, strCSSections, strCSNominatedSubContracts, strCSBillOfQuantities, strCSContractsDesignPortion, callback, asyncState)
        End Function

        ''' <summary>
        ''' Wraps the reply in a one-element array, so Results(0) of the completed arguments holds
        ''' the SuggestedContract array, which may itself be Nothing.
        ''' </summary>
        Private Function OnEndReturnContractList(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As SuggestedContract() = Me.EndReturnContractList(result)
            Return New Object() {retVal}
        End Function

        ''' <summary>
        ''' Runs on the context captured by InvokeAsync, not on the worker thread that finished the
        ''' call.
        ''' </summary>
        Private Sub OnReturnContractListCompleted(ByVal state As Object)
            ' ReturnContractListCompletedEvent is the backing field that VB generates for the
            ' event. When it is Nothing nobody has subscribed, so no arguments are built and the
            ' outcome, an error included, is not delivered anywhere.
            If (Not (Me.ReturnContractListCompletedEvent) Is Nothing) Then
                ' ClientBase.InvokeAsync hands this callback an InvokeAsyncCompletedEventArgs,
                ' which the CType relies on.
                Dim e As System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuggestedValues).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.SuggestedValues).InvokeAsyncCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged, and the sender
                ' is this client.
                RaiseEvent ReturnContractListCompleted(Me, New ReturnContractListCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub

        ''' <summary>
        ''' Sends Nothing as userState, so handlers cannot tell overlapping calls apart by their
        ''' state.
        ''' </summary>
        Public Overloads Sub ReturnContractListAsync(ByVal strCSLocation As String, ByVal strCSPublisher As String, ByVal strCSRole As String, ByVal strCSContractType As String, ByVal strCSWorkType As String, ByVal strCSSections As String, ByVal strCSNominatedSubContracts As String, ByVal strCSBillOfQuantities As String, ByVal strCSContractsDesignPortion As String)
            Me.ReturnContractListAsync(strCSLocation, strCSPublisher, strCSRole, strCSContractType, strCSWorkType, strCSSections, strCSNominatedSubContracts, strCSBillOfQuantities, strCSContractsDesignPortion, Nothing)
        End Sub

        ''' <summary>
        ''' Returns immediately. The outcome arrives only through ReturnContractListCompleted.
        ''' </summary>
        Public Overloads Sub ReturnContractListAsync(ByVal strCSLocation As String, ByVal strCSPublisher As String, ByVal strCSRole As String, ByVal strCSContractType As String, ByVal strCSWorkType As String, ByVal strCSSections As String, ByVal strCSNominatedSubContracts As String, ByVal strCSBillOfQuantities As String, ByVal strCSContractsDesignPortion As String, ByVal userState As Object)
            ' The three delegates are built lazily on the first call and then reused.
            If (Me.onBeginReturnContractListDelegate Is Nothing) Then
                Me.onBeginReturnContractListDelegate = AddressOf Me.OnBeginReturnContractList
            End If
            If (Me.onEndReturnContractListDelegate Is Nothing) Then
                Me.onEndReturnContractListDelegate = AddressOf Me.OnEndReturnContractList
            End If
            If (Me.onReturnContractListCompletedDelegate Is Nothing) Then
                Me.onReturnContractListCompletedDelegate = AddressOf Me.OnReturnContractListCompleted
            End If
            ' The order of the argument array fixes the indexes that OnBeginReturnContractList
            ' reads. userState travels through to the completed arguments.
            MyBase.InvokeAsync(Me.onBeginReturnContractListDelegate, New Object() {strCSLocation, strCSPublisher, strCSRole, strCSContractType, strCSWorkType, strCSSections, strCSNominatedSubContracts, strCSBillOfQuantities, strCSContractsDesignPortion}, Me.onEndReturnContractListDelegate, Me.onReturnContractListCompletedDelegate, userState)
        End Sub

        ''' <summary>
        ''' Returns a single SuggestedContract for one code. Unlike ReturnContractList, it has no
        ''' event-based async form.
        ''' </summary>
        Public Function ReturnSuggestedContractForCode(ByVal strCode As String) As SuggestedContract Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.ReturnSuggestedContractForCode
            Return MyBase.Channel.ReturnSuggestedContractForCode(strCode)
        End Function

        ''' <summary>
        ''' Begin half of the pair. EndReturnSuggestedContractForCode must receive this IAsyncResult
        ''' and throws any error of the call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginReturnSuggestedContractForCode(ByVal strCode As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.BeginReturnSuggestedContractForCode
            Return MyBase.Channel.BeginReturnSuggestedContractForCode(strCode, callback, asyncState)
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndReturnSuggestedContractForCode(ByVal result As System.IAsyncResult) As SuggestedContract Implements ElteNex.QUAVOVEXOnlineService.SuggestedValues.EndReturnSuggestedContractForCode
            Return MyBase.Channel.EndReturnSuggestedContractForCode(result)
        End Function

    End Class
End Namespace
