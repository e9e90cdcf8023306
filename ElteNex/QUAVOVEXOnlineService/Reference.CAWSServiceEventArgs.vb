Option Strict On
Option Explicit On

Imports System
Imports System.Diagnostics
Imports System.ServiceModel
Imports System.ComponentModel
Imports System.Collections.Generic

Namespace QUAVOVEXOnlineService

''' <summary>
''' Carries the reply to one asynchronous work-section call. The reply sits in element 0 of the
''' results array, while the error, cancellation and caller state go to the base class. Every other
''' wrapper in this file follows the same pattern and differs only in the type Result converts to.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetWorkSectionsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Only element 0 is ever read. A Nothing or empty array with no error and no cancellation
    ''' fails when Result is read.
    ''' </summary>
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' The base class keeps the exception, cancelled flag and user state, and exposes them as
        ' Error, Cancelled and UserState. These can be checked without triggering the throw that
        ' Result performs.
        MyBase.New(exception, cancelled, userState)
        ' The array is stored by reference and not copied, so later changes to the caller's array
        ' show up through Result.
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns the classification items for work section.
    '''</summary>
    Public ReadOnly Property Result() As WorkSectionClassificationItem()
        Get
            ' This must stay ahead of any read of the results array. If the call failed, it throws
            ' a TargetInvocationException wrapping Error, and if the call was cancelled it throws
            ' an InvalidOperationException. In those cases the array may be Nothing or empty, so
            ' reading it first would hide the real cause behind a NullReferenceException or an
            ' IndexOutOfRangeException.
            Me.RaiseExceptionIfNecessary
            ' If element 0 is Nothing, CType returns Nothing rather than an empty array, so
            ' callers must check for Nothing before looping. An element of any other type throws
            ' an InvalidCastException here.
            Return CType(Me.results(0),WorkSectionClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetSystemsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns Entity classification items for system.
    '''</summary>
    Public ReadOnly Property Result() As EntityClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element becomes Nothing rather than an empty array.
            Return CType(Me.results(0),EntityClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetClausesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns classification items for clauses.
    '''</summary>
    Public ReadOnly Property Result() As EntityClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element becomes Nothing rather than an empty array.
            Return CType(Me.results(0),EntityClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetClauses2CompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns classification items for clauses. Note: This is a duplciated version of GetclausesCompletedEventArgs to solve circula referneces.
    '''</summary>
    Public ReadOnly Property Result() As EntityClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' This is the same conversion as in GetClausesCompletedEventArgs, so any change to one
            ' should be made to the others as well.
            Return CType(Me.results(0),EntityClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetClauses3CompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns classification items for clauses. This is a duplicated of GetClauses2 . This is due to the name being duplicated twice by c# which matches up the methods in QUAVOVEX common (VB) to QUAVOVEX user control (C#). So in order to avoid duplicate names, parameter changes and code modifications duplicate method is created. Solve circular references.
    '''</summary>
    Public ReadOnly Property Result() As EntityClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' This is the same conversion as in the other two clause wrappers, so keep all three
            ' in step when the item type changes.
            Return CType(Me.results(0),EntityClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class PingWebServiceCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Test Ping  for web service.
    '''</summary>
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' The reply string is passed through unchanged. It can be Nothing if the service sent
            ' none, so check it before comparing.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class PingWebService2CompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Ping webservice and get web service info.
    '''</summary>
    Public ReadOnly Property Result() As WebServiceInfo
        Get
            Me.RaiseExceptionIfNecessary
            ' This can be Nothing if element 0 was empty. Any other type in the element throws an
            ' InvalidCastException.
            Return CType(Me.results(0),WebServiceInfo)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetClassificationItemTitleCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Return classification item title.
    '''</summary>
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' The title is returned as sent and may be Nothing, so check it before string
            ' operations.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetContractCommonWorkSectionsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns the classification items for contract common work section.
    '''</summary>
    Public ReadOnly Property Result() As WorkSectionClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' The reply is an array of work-section items. A Nothing element becomes Nothing
            ' rather than an empty array.
            Return CType(Me.results(0),WorkSectionClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetContractSpecificWorkSectionsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns the classification items for contract specific work sections.
    '''</summary>
    Public ReadOnly Property Result() As WorkSectionClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' The reply is an array of work-section items. A Nothing element becomes Nothing
            ' rather than an empty array.
            Return CType(Me.results(0),WorkSectionClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetClausesInContractSpecificSection2CompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns classification items for work section clauses.
    '''</summary>
    Public ReadOnly Property Result() As EntityClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element becomes Nothing rather than an empty array.
            Return CType(Me.results(0),EntityClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetClausesInContractSpecificSectionCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns the classification itmes for work section clauses
    '''</summary>
    Public ReadOnly Property Result() As Object
        Get
            Me.RaiseExceptionIfNecessary
            ' Unlike the other wrappers, this one does no conversion. The caller receives the raw
            ' element 0 and must cast it, and a wrong guess fails only at the caller's own cast.
            Return Me.results(0)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetSectionNotationFromAuthoringIDCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Get Work section notation from GUID.
    '''Ex. the section 01 31 00 has the GUID of 4979e1d3-3c72-4bf1-be5a-a09d69dfbbd7
    '''and the notation of 01 31 00.
    '''</summary>
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' The notation may be Nothing when the service sends no value, so check it before
            ' comparing or splitting.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetWorkSectionsByTitleCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns the classification items based on the section name.
    '''</summary>
    Public ReadOnly Property Result() As WorkSectionClassificationItem()
        Get
            Me.RaiseExceptionIfNecessary
            ' A title that matches nothing may come back as Nothing or as an empty array, so
            ' handle both.
            Return CType(Me.results(0),WorkSectionClassificationItem())
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetContractsForWorksectionAndServiceLevelCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' The reply maps string keys to string values. The same dictionary instance is returned on
    ''' every read, so a change made by one reader is seen by every later reader.
    ''' </summary>
    Public ReadOnly Property Result() As System.Collections.Generic.Dictionary(Of String, String)
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),System.Collections.Generic.Dictionary(Of String, String))
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetParentXMLForGuidanceCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns all the parents for a single entity.
    '''Input: Entity GUID and native title.
    '''Ex: Parents for C1133 should be 
    '''Parent Product:PREPRODUCT
    '''	Parent Master:D20
    '''	 Parent System:SKILLEDLABORLIFTINGSYS
    '''     Parent Work Section:01 55 39
    '''	Parent Work Section:01 74 00
    '''Parent System:PERSONNELDOORSYS
    '''   Parent Work Section:01 74 00
    '''Parent System:TRAFFICDECKSYS
    '''  Parent Work Section:32 01 16
    '''Parent Product:SYS
    '''  Parent Work Section:32 34 25
    '''Parent Master:D20
    '''    Parent Work Section:01 74 00
    '''Parent System:EMERGENCYSHOWEREYEWASHSYS
    '''  Parent Work Section:01 74 00
    '''Parent System:EMERGENCYSHOWERWEYEWASHSYS
    '''  Parent Work Section:01 74 00
    '''</summary>
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' The parents come back as one string and are not parsed here. The string may be
            ' Nothing.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetParentsForAddToJobWithCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Return all the parents for a single entity.
    '''Input: Entity GUID and entity type.
    '''Ex: Parents for C1133 should be 
    '''Parent Product:PREPRODUCT
    '''RPMaster:D20
    '''RPSystem:* Skilled Labor Lifting Systems
    '''   Note:
    '''Parent Section: 01 55 39
    '''   Parent Section:01 74 00
    '''RPSystem:PERSONNELDOORSYS
    '''   Note:
    '''Parent Section:01 74 00
    '''RPSystem:TRAFFICDECKSYS
    '''   Note: 
    '''Parent Section:32 01 16
    '''RPProduct:SYS
    '''   Note: 
    '''Parent Section:32 34 25
    '''RPMaster:D20
    '''   Note:
    '''Parent Section:01 74 00
    '''RPSystem:EMERGENCYSHOWEREYEWASHSYS
    '''   Note: 
    '''Parent Section:01 74 00
    '''RPSystem:EMERGENCYSHOWERWEYEWASHSYS
    '''   Note: 
    '''Parent Section:01 74 00
    '''</summary>
    Public ReadOnly Property Result() As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem)
        Get
            Me.RaiseExceptionIfNecessary
            ' The same dictionary instance is returned on every read, so removing or adding
            ' entries changes what every later read of Result sees.
            Return CType(Me.results(0),System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem))
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetParentsForAnnotatorCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns all the parents for a single entity.
    '''Input: Entity GUID and QUAVOVEX keyword.
    '''Ex: Parents for C1133 should be 
    '''Parent Product:PREPRODUCT
    '''RPMaster:D20
    '''RPSystem:* Skilled Labor Lifting Systems
    '''   Note:
    '''Parent Section: 01 55 39
    '''   Parent Section:01 74 00
    '''RPSystem:PERSONNELDOORSYS
    '''   Note:
    '''Parent Section:01 74 00
    '''RPSystem:TRAFFICDECKSYS
    '''   Note: 
    '''Parent Section:32 01 16
    '''RPProduct:SYS
    '''   Note: 
    '''Parent Section:32 34 25
    '''RPMaster:D20
    '''   Note:
    '''Parent Section:01 74 00
    '''RPSystem:EMERGENCYSHOWEREYEWASHSYS
    '''   Note: 
    '''Parent Section:01 74 00
    '''RPSystem:EMERGENCYSHOWERWEYEWASHSYS
    '''   Note: 
    '''Parent Section:01 74 00
    '''</summary>
    Public ReadOnly Property Result() As System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem)
        Get
            Me.RaiseExceptionIfNecessary
            ' The same dictionary instance is returned on every read, so a change made by one
            ' handler is seen by later reads.
            Return CType(Me.results(0),System.Collections.Generic.Dictionary(Of System.Guid, EntityClassificationItem))
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetQUAVOVEXKeywordIDCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns the QUAVOVEX keyword based on the authoring GUID.
    '''</summary>
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' The keyword is returned as sent and may be Nothing.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class HasParentSystemsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns boolean , if the work section has the parent system.
    '''Note: Only used by Edit->Content tool
    '''Will no longer be supported from QUAVOVEX 7.1 onwards.
    '''</summary>
    Public ReadOnly Property Result() As Boolean
        Get
            Me.RaiseExceptionIfNecessary
            ' With Option Strict On, CType from Object to Boolean goes through the runtime
            ' conversion, which turns Nothing into False. A missing reply therefore reads the same
            ' as a reply of False.
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetNBSIDFromNotationCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns GUID based on the notation ex: get GUID for 01 74 00 section.
    '''Note: Only used by Edit->Content tool.
    '''Will no longer be supported from QUAVOVEX 7.1 onwards.
    '''</summary>
    Public ReadOnly Property Result() As System.Guid
        Get
            Me.RaiseExceptionIfNecessary
            ' The element is unboxed to a Guid. Any other boxed type throws an
            ' InvalidCastException instead of being parsed.
            Return CType(Me.results(0),System.Guid)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetEntTypeCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Getentity type (work section, System, Classification) based on Entity GUID.
    '''Note: Only used by Edit->Content tool.
    '''Will no longer be supported from QUAVOVEX 7.1 onwards.
    '''</summary>
    Public ReadOnly Property Result() As Integer
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing element converts to 0 here instead of throwing, so a missing reply cannot
            ' be told apart from a returned 0.
            Return CType(Me.results(0),Integer)
        End Get
    End Property
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class GetGlobalTextContentCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    '''<summary>
    '''Returns the Global Content for notes and guidance.
    '''</summary>
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' The content is returned as one string and may be Nothing. It is not parsed here.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class

End Namespace
