' Defines a serializable data contract for a mapped item that carries an exception value, a code
' string and a dictionary of codes, plus a set of event-argument classes that deliver the results
' of asynchronous service calls. The data contract raises PropertyChanged only when a setter
' actually replaces the stored field. It keeps members it does not recognise in ExtensionData so
' they survive a round trip. Each event-args class stores the results array handed to its
' constructor. When Result is read, it first rethrows any recorded error or cancellation and then
' casts the first array element to the expected type.
Option Strict On
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The contract Name and Namespace must match the ones the service uses, or the
    ''' DataContractSerializer will not bind incoming data to this type.
    ''' </summary>
    <System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Uniclass2015MappedItem", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Public Class Uniclass2015MappedItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from binary serialization. The DataContractSerializer reaches it through the
        ''' ExtensionData property instead, to preserve members it could not map.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization succeed when a stream lacks this field,
        ''' leaving it at its default of 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ExceptionMessageField As Short
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private QUAVOVEXCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UniClass2015CodesField As System.Collections.Generic.Dictionary(Of String, String)
        
        ''' <summary>
        ''' Hidden from property grids. Callers normally leave it alone so unknown data is echoed
        ''' back unchanged.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Exposed as a Short, so it holds a numeric value rather than text despite its name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ExceptionMessage() As Short
            Get
                Return Me.ExceptionMessageField
            End Get
            Set
                ' Short is a value type, so equality is by value. Setting 5 when 5 is already
                ' stored raises no event.
                If (Me.ExceptionMessageField.Equals(value) <> true) Then
                    Me.ExceptionMessageField = value
                    Me.RaisePropertyChanged("ExceptionMessage")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property QUAVOVEXCode() As String
            Get
                Return Me.QUAVOVEXCodeField
            End Get
            Set
                ' Compares by reference, not by content. Assigning a different String instance
                ' with the same characters still counts as a change and raises the event.
                ' Assigning Nothing over Nothing does not.
                If (Object.ReferenceEquals(Me.QUAVOVEXCodeField, value) <> true) Then
                    Me.QUAVOVEXCodeField = value
                    Me.RaisePropertyChanged("QUAVOVEXCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UniClass2015Codes() As System.Collections.Generic.Dictionary(Of String, String)
            Get
                Return Me.UniClass2015CodesField
            End Get
            Set
                ' Also compares by reference only. Adding or removing entries in the current
                ' dictionary never raises PropertyChanged; only assigning a different dictionary
                ' instance does.
                If (Object.ReferenceEquals(Me.UniClass2015CodesField, value) <> true) Then
                    Me.UniClass2015CodesField = value
                    Me.RaisePropertyChanged("UniClass2015Codes")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners receive the property name passed to RaisePropertyChanged, which each setter
        ''' supplies as a literal matching its own property.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived types can notify about their own members. In VB, RaiseEvent with no
        ''' subscribers does nothing, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the outcome of one asynchronous call whose single return value is a SuggestedValue.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuggestedValuesByKeywordIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds every value the asynchronous operation returned. Only the first element is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Exception, cancelled and userState go to AsyncCompletedEventArgs, which exposes them as
        ''' Error, Cancelled and UserState.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As SuggestedValue
            Get
                ' Throws a TargetInvocationException wrapping Error if the call failed, or an
                ' InvalidOperationException if it was cancelled. Check Error and Cancelled before
                ' reading Result to avoid these.
                Me.RaiseExceptionIfNecessary
                ' With Option Strict On, an explicit CType is required. A Nothing element yields
                ' Nothing, and an element of another type throws InvalidCastException.
                Return CType(Me.results(0),SuggestedValue)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuggestedValuesByQUAVOVEXKeywordIdCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Same pattern as the keyword lookup above: one SuggestedValue, read from the first
        ''' element after the error and cancellation check.
        ''' </summary>
        Public ReadOnly Property Result() As SuggestedValue
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuggestedValue)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuggestedValuesByCawsNotation1CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns an array rather than a single value, so the first element of results is itself
        ''' the whole SuggestedValue array.
        ''' </summary>
        Public ReadOnly Property Result() As SuggestedValue()
            Get
                Me.RaiseExceptionIfNecessary
                ' The cast applies to the array object as a whole. An empty array passes through
                ' unchanged, and a Nothing element gives Nothing rather than an empty array.
                Return CType(Me.results(0),SuggestedValue())
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuggestedValuesByCawsNotation2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Mirrors the previous class and returns the whole SuggestedValue array stored in the
        ''' first element.
        ''' </summary>
        Public ReadOnly Property Result() As SuggestedValue()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuggestedValue())
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetSuggestedValuesForProjectDetailsKeywordCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Reading Result on a failed or cancelled call throws, so handlers should test Error
        ''' first.
        ''' </summary>
        Public ReadOnly Property Result() As SuggestedValue
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuggestedValue)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ReturnContractListCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Yields every SuggestedContract the call returned, taken as one array from the first
        ''' element.
        ''' </summary>
        Public ReadOnly Property Result() As SuggestedContract()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),SuggestedContract())
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ReturnSuggestedContractForCodeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Unlike the list variant above, this returns one SuggestedContract rather than an array.
        ''' </summary>
        Public ReadOnly Property Result() As SuggestedContract
            Get
                Me.RaiseExceptionIfNecessary
                ' If the first element holds an array instead of a single SuggestedContract, this
                ' cast throws InvalidCastException.
                Return CType(Me.results(0),SuggestedContract)
            End Get
        End Property
    End Class
    
End Namespace
