' Defines the data contracts for seat usage per user account, and the completion arguments that
' return each asynchronous licensing service call's outcome to its handler.
' SeatsInUseByUserCollection pairs an array of SeatsInUseByUser entries with a ResultObj.
' ReturnSeatsInUseGroupByUserCompletedEventArgs hands that collection back when its call finishes.
' Both contract types keep unrecognised incoming members in ExtensionData, and their setters raise
' PropertyChanged only when the stored value differs. Every completion-argument class keeps the
' results array passed to its constructor; each read of Result first rethrows any error or
' cancellation, then casts the array's first element to the expected type.
Option Strict On
Option Explicit On


Namespace QUAVOVEXSpecLicensingWebService
    
    ''' <summary>
    ''' Wire contract for a batch of per-user seat usage plus a ResultObj. The Name and Namespace in
    ''' the DataContract attribute must match what the service sends, or the serializer will not map
    ''' incoming data onto this type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Runtime.Serialization.DataContractAttribute(Name:="SeatsInUseByUserCollection", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS")> _
    Public Class SeatsInUseByUserCollection
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members that arrive on the wire but are not declared here, so a
        ''' deserialize-then-serialize round trip sends them back unchanged. NonSerialized keeps the
        ''' field out of the Serializable (binary) path, where it has no meaning.
        ''' </summary>
        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField only matters for Serializable-style deserialization, where it lets a
        ''' stream without this field load. On the data contract path, a response without the list
        ''' leaves this Nothing rather than an empty array.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private ListOfSeatsInUseByUserField() As NorleZo.QUAVOVEXSpecLicensingWebService.SeatsInUseByUser
        
        ''' <summary>
        ''' Stays Nothing until the service supplies a result, so code reading Result must allow for
        ''' a missing value.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private ResultField As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
        
        ''' <summary>
        ''' Browsable(false) hides this from property grids. The serializer fills and reads it, not
        ''' application code, and setting it raises no PropertyChanged.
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
        ''' The getter hands out the stored array itself, so changing its elements alters this
        ''' object without any change notification.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property ListOfSeatsInUseByUser() As NorleZo.QUAVOVEXSpecLicensingWebService.SeatsInUseByUser()
            Get
                Return Me.ListOfSeatsInUseByUserField
            End Get
            Set
                ' Compares references, not contents. Assigning a new array with identical entries
                ' still stores it and raises PropertyChanged. Assigning the same instance again,
                ' or Nothing over Nothing, does nothing.
                If (Object.ReferenceEquals(Me.ListOfSeatsInUseByUserField, value) <> true) Then
                    Me.ListOfSeatsInUseByUserField = value
                    ' The string passed must equal the property name exactly, because listeners
                    ' such as data bindings match on that text.
                    Me.RaisePropertyChanged("ListOfSeatsInUseByUser")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Return Me.ResultField
            End Get
            Set
                ' Same reference test as the list. Replacing one ResultObj with a different
                ' instance that holds equal data still counts as a change.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners attach here. The event is raised only through RaisePropertyChanged, so only
        ''' the list and Result setters trigger it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so a derived class can notify for its own members. RaiseEvent does nothing
        ''' when no handler is attached, so no null check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' A fresh args object is built per call and carries only the property name; handlers
            ' must re-read the property to get the new value.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One account's usage counts. Every count defaults to 0 when the service leaves it out, so a 0
    ''' here cannot be told apart from an absent value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Runtime.Serialization.DataContractAttribute(Name:="SeatsInUseByUser", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS")> _
    Public Class SeatsInUseByUser
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same role as in the collection type: unknown members survive a read-and-write round trip
        ''' and are skipped by binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The count fields are plain Integer, so omitted members leave them at 0, never Nothing.
        ''' OptionalField affects only Serializable-style loading of older streams.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private CreateArchitectureFullCountField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private CreateArchitectureSimpleCountField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private CreateLandscapeCountField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private CreateServicesCountField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private CreateStructureCountField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private MachineCountField As Integer
        
        ''' <summary>
        ''' Unlike the counts, this reference field stays Nothing when the member is omitted.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private userAccountIDField As String
        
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
        ''' Each count is a DataMember with default settings. It is therefore optional on the wire
        ''' and serialized under the property's own name, so renaming the property changes the
        ''' contract.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property CreateArchitectureFullCount() As Integer
            Get
                Return Me.CreateArchitectureFullCountField
            End Get
            Set
                ' Integers compare by value. Setting 5 over a stored 5 raises nothing; setting 5
                ' over a stored 4 stores 5 and raises exactly one PropertyChanged.
                If (Me.CreateArchitectureFullCountField.Equals(value) <> true) Then
                    Me.CreateArchitectureFullCountField = value
                    Me.RaisePropertyChanged("CreateArchitectureFullCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property CreateArchitectureSimpleCount() As Integer
            Get
                Return Me.CreateArchitectureSimpleCountField
            End Get
            Set
                ' No range check is made on any count; negative or very large values are stored
                ' exactly as given.
                If (Me.CreateArchitectureSimpleCountField.Equals(value) <> true) Then
                    Me.CreateArchitectureSimpleCountField = value
                    Me.RaisePropertyChanged("CreateArchitectureSimpleCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property CreateLandscapeCount() As Integer
            Get
                Return Me.CreateLandscapeCountField
            End Get
            Set
                If (Me.CreateLandscapeCountField.Equals(value) <> true) Then
                    Me.CreateLandscapeCountField = value
                    Me.RaisePropertyChanged("CreateLandscapeCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property CreateServicesCount() As Integer
            Get
                Return Me.CreateServicesCountField
            End Get
            Set
                If (Me.CreateServicesCountField.Equals(value) <> true) Then
                    Me.CreateServicesCountField = value
                    Me.RaisePropertyChanged("CreateServicesCount")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property CreateStructureCount() As Integer
            Get
                Return Me.CreateStructureCountField
            End Get
            Set
                If (Me.CreateStructureCountField.Equals(value) <> true) Then
                    Me.CreateStructureCountField = value
                    Me.RaisePropertyChanged("CreateStructureCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same value-equality rule as the other counts, so repeated identical updates
        ''' from polling raise no events.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property MachineCount() As Integer
            Get
                Return Me.MachineCountField
            End Get
            Set
                If (Me.MachineCountField.Equals(value) <> true) Then
                    Me.MachineCountField = value
                    Me.RaisePropertyChanged("MachineCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The lower-case name is the member name on the wire. Changing its spelling or case would
        ''' break matching with the service unless DataMember is given an explicit Name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()> _
        Public Property userAccountID() As String
            Get
                Return Me.userAccountIDField
            End Get
            Set
                ' Strings are compared by reference here. Assigning an equal string that is a
                ' different instance still stores it and raises the event, while Nothing over
                ' Nothing is a no-op.
                If (Object.ReferenceEquals(Me.userAccountIDField, value) <> true) Then
                    Me.userAccountIDField = value
                    Me.RaisePropertyChanged("userAccountID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same notification pattern as the collection type. Callers outside a derived class cannot
        ''' fire it directly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Passed to the completion handler of the add-user call. The base class carries the error, the
    ''' cancellation flag and the caller's userState token.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AddNewUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw response values from the call; only element 0 is ever read. The array is kept by
        ''' reference, not copied.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Accepts any results array, including Nothing or an empty one. Problems surface only when
        ''' Result is read, and only if no error or cancellation is recorded first.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfo
            Get
                ' Throws before touching results if the call failed (a TargetInvocationException
                ' wrapping Error) or was cancelled (InvalidOperationException), so handlers should
                ' check Error and Cancelled first.
                Me.RaiseExceptionIfNecessary
                ' The cast is checked. An element of another type raises InvalidCastException,
                ' while a Nothing element comes back as Nothing.
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Same shape as the add-user arguments and also yields a LicenceInfo, so both outcomes can be
    ''' processed by the same code.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ChangeUserAccountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields a ResultObj instead of licence data. A Result read that does not throw says nothing
    ''' about the status the ResultObj itself carries.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class VerifyUserAccountCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The only completion type here that returns a LicenceInfoCollection. The collection object is
    ''' returned as stored, not copied.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AuthenticateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfoCollection
            Get
                Me.RaiseExceptionIfNecessary
                ' On a cancelled call this read throws even if results already holds a value.
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfoCollection)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields a ResultObj. Result is recomputed on every read, so the error check and cast run each
    ''' time, returning the same stored object.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class TakeASeatCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Identical in shape to TakeASeatCompletedEventArgs but a distinct type, so a TypeOf test for
    ''' one will not match the other.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class TakeASeat2CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Seat-release outcome, reported as a ResultObj; reading Result after a failure throws rather
    ''' than returning Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GiveUpSeatsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Sign-out outcome as a ResultObj. As with the other ResultObj completions, a missing first
    ''' element yields Nothing, and an empty array raises IndexOutOfRangeException.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SignOutCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Poll outcome as a ResultObj. A handler that reads Result several times pays for the check
    ''' and cast on each read but always gets the same instance.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class PollLicenseCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Yields a LibraryInfoCollection, the same result type as the per-user library call below.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetLibraryInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Shares its result type with GetLibraryInfoCompletedEventArgs, so one routine can consume
    ''' either Result.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetLibrariesForUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.LibraryInfoCollection)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Result is a bare array. An omitted array comes back as Nothing, not empty, so test for
    ''' Nothing before looping.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetUserAccountsLinkedToLicenceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.UserAccountInfo()
            Get
                Me.RaiseExceptionIfNecessary
                ' The stored element must be castable to a UserAccountInfo array. The array object
                ' itself is returned, so changing its elements also changes what later readers of
                ' this Result see.
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.UserAccountInfo())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The third completion type that yields a single LicenceInfo, alongside the add-user and
    ''' change-account calls.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ReturnAllLicenceInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfo
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.LicenceInfo)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Deletion outcome as a ResultObj. Cancelled and faulted calls throw here instead of returning
    ''' a value.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class DeleteRegistrationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Settings-update outcome as a ResultObj, read the same way as the other ResultObj
    ''' completions.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SetAdminSettingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Permission-change outcome as a ResultObj. Reading it first requires Error to be Nothing and
    ''' Cancelled to be False.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class AlterAllPermissionsForALicenceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.ResultObj)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The only completion here whose Result is a value type, so it can never be Nothing.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class CheckLicenceTypeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' The conversion to Boolean turns a Nothing element into False. False alone
                ' therefore cannot distinguish a negative answer from an empty slot.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' The get and set privacy calls both report a PrivacyResults, so the same display or check
    ''' code applies to both.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class GetPrivacySettingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.PrivacyResults
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.PrivacyResults)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Returns whatever PrivacyResults object sits in the first slot; the settings sent with the
    ''' call are not echoed back by this class itself.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SetPrivacySettingsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.PrivacyResults
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.PrivacyResults)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Links back to the contract types above: Result is the SeatsInUseByUserCollection whose
    ''' ListOfSeatsInUseByUser holds the SeatsInUseByUser entries.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ReturnSeatsInUseGroupByUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As NorleZo.QUAVOVEXSpecLicensingWebService.SeatsInUseByUserCollection
            Get
                Me.RaiseExceptionIfNecessary
                ' Both the inner Result and ListOfSeatsInUseByUser are optional on the wire, so
                ' check each for Nothing before iterating the entries.
                Return CType(Me.results(0),NorleZo.QUAVOVEXSpecLicensingWebService.SeatsInUseByUserCollection)
            End Get
        End Property
    End Class
    

End Namespace
