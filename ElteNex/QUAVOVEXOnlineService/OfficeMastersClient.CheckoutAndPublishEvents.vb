' Declares the completion events of a WCF client proxy for the OfficeMasters service contract. The
' class derives from ClientBase and implements that same contract, so one instance both holds the
' channel and exposes the contract's operations. The events follow the event-based asynchronous
' pattern, with each event typed by the argument class its handlers receive. Option Strict and
' Option Explicit forbid implicit narrowing conversions and undeclared variables in this file.
Option Strict On
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    Partial Public Class OfficeMastersClient
        Inherits System.ServiceModel.ClientBase(Of ElteNex.QUAVOVEXOnlineService.OfficeMasters)
        Implements ElteNex.QUAVOVEXOnlineService.OfficeMasters
        
        Public Event GetOfficeMasterKeywordForValidateCompleted As System.EventHandler(Of GetOfficeMasterKeywordForValidateCompletedEventArgs)
        
        ''' <summary>
        ''' Uses the base AsyncCompletedEventArgs, so handlers get only Error, Cancelled and
        ''' UserState and no result value; the two uncheckout events below share this shape.
        ''' </summary>
        Public Event RemoveOfficeMasterLocksCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        Public Event UncheckoutOfficeMasterIfThisUserCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        Public Event UncheckoutAllOfficeMasterIfThisUserCompleted As System.EventHandler(Of System.ComponentModel.AsyncCompletedEventArgs)
        
        Public Event SaveToDraftCompleted As System.EventHandler(Of SaveToDraftCompletedEventArgs)
        
        ''' <summary>
        ''' A separate event from SaveToDraftCompleted, with its own argument type, so subscribing
        ''' to one does not subscribe to the other; the same holds for each numbered variant below.
        ''' </summary>
        Public Event SaveToDraft2Completed As System.EventHandler(Of SaveToDraft2CompletedEventArgs)
        
        Public Event PublishOfficeMasterCompleted As System.EventHandler(Of PublishOfficeMasterCompletedEventArgs)
        
        Public Event DoOfficeMastersExistCompleted As System.EventHandler(Of DoOfficeMastersExistCompletedEventArgs)
        
        Public Event PublishOfficeMaster2Completed As System.EventHandler(Of PublishOfficeMaster2CompletedEventArgs)
        
        Public Event DoesCacheNeedUpdateCompleted As System.EventHandler(Of DoesCacheNeedUpdateCompletedEventArgs)
        
        Public Event GetAllOfficeMastersForContentIndexCompleted As System.EventHandler(Of GetAllOfficeMastersForContentIndexCompletedEventArgs)
        
        Public Event GetAllOfficeMastersLiteCompleted As System.EventHandler(Of GetAllOfficeMastersLiteCompletedEventArgs)
        
        Public Event GetAllOfficeMastersLite2Completed As System.EventHandler(Of GetAllOfficeMastersLite2CompletedEventArgs)
        
        Public Event GetOfficeMastersLiteCompleted As System.EventHandler(Of GetOfficeMastersLiteCompletedEventArgs)
        
        Public Event GetOfficeMastersPMClausesforWorkSectionCompleted As System.EventHandler(Of GetOfficeMastersPMClausesforWorkSectionCompletedEventArgs)
        
        Public Event GetOfficeMastersPMClausesforWorkSection2Completed As System.EventHandler(Of GetOfficeMastersPMClausesforWorkSection2CompletedEventArgs)
        
        Public Event CreateDraftFromPublishedCompleted As System.EventHandler(Of CreateDraftFromPublishedCompletedEventArgs)
        
    End Class
    
End Namespace
