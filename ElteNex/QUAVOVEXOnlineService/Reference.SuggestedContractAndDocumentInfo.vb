' Defines four serializable data contracts exchanged with an online service: a suggested contract
' carrying yes/no flags, descriptive strings and an array of source document records, and an
' external document result carrying strings plus an array of reference records. Each type keeps
' its values in private backing fields and exposes them as properties that the data contract
' serializer treats as required. A setter raises PropertyChanged only when its comparison finds
' the incoming value different from the stored one. Each type also keeps an ExtensionData bag, so
' elements the contract does not define survive a read-then-write round trip. The types share no
' state; they are linked only by the arrays one type holds of another, and beyond assigning
' properties before serializing they need no call order.
Option Strict On
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SuggestedContract", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SuggestedContract
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Bag for elements the serializer met but could not map to a member. NonSerialized keeps
        ''' it out of formatters that work from the Serializable attribute, while the data contract
        ''' serializer reaches it through the ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable flag fields start as Nothing. An instance whose flags are never assigned
        ''' therefore writes them as nil elements, not as False.
        ''' </summary>
        Private BillOfQuantitiesField As System.Nullable(Of Boolean)
        
        Private BuildingField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' String fields start as Nothing and are written as nil elements until assigned; an
        ''' assigned empty string is written as an empty element instead.
        ''' </summary>
        Private ClientField As String
        
        Private CodeField As String
        
        Private ContractNameField As String
        
        Private ContractTypeField As String
        
        Private ContractorDesignPortionField As System.Nullable(Of Boolean)
        
        Private CountryField As String
        
        Private EngineeringField As System.Nullable(Of Boolean)
        
        Private LandscapeField As System.Nullable(Of Boolean)
        
        Private NominatedSubContractsField As System.Nullable(Of Boolean)
        
        Private PublisherField As String
        
        Private PublisherFullNameField As String
        
        Private RoleField As String
        
        ''' <summary>
        ''' The element name on the wire comes from the property name Scheduer. Renaming the field
        ''' or property would change the name the serializer reads and writes and break the match
        ''' with the service.
        ''' </summary>
        Private ScheduerField As System.Nullable(Of Boolean)
        
        Private SectionsField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Holds the caller's array reference directly with no copy, so later changes to its
        ''' elements through either reference are seen by both sides.
        ''' </summary>
        Private SourceDocumentsField As SourceDocumentInfo()
        
        Private WorkTypeField As String
        
        ''' <summary>
        ''' Hidden from property grids and designers, so the serializer's bookkeeping does not show
        ''' up as editable data.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Assigns without raising PropertyChanged. Binding code is never told when the
                ' serializer fills or replaces this bag.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With IsRequired, deserializing throws if the element is absent. A Nullable member still
        ''' needs the element, but it may be nil.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property BillOfQuantities() As System.Nullable(Of Boolean)
            Get
                Return Me.BillOfQuantitiesField
            End Get
            Set
                ' Nullable(Of Boolean).Equals treats two Nothing values as equal and Nothing as
                ' unequal to any value. Going from Nothing to False therefore raises the event,
                ' while setting True over True does not.
                If (Me.BillOfQuantitiesField.Equals(value) <> true) Then
                    Me.BillOfQuantitiesField = value
                    ' Raised after the field is updated, so a handler that reads Building or any
                    ' other property sees the new value.
                    Me.RaisePropertyChanged("BillOfQuantities")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Building() As System.Nullable(Of Boolean)
            Get
                Return Me.BuildingField
            End Get
            Set
                If (Me.BuildingField.Equals(value) <> true) Then
                    Me.BuildingField = value
                    Me.RaisePropertyChanged("Building")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Client() As String
            Get
                Return Me.ClientField
            End Get
            Set
                ' The comparison is by reference, not by text. If the field holds "A" and a
                ' different string instance also containing "A" is assigned, the field is replaced
                ' and PropertyChanged still fires. Only assigning the very same instance, or
                ' Nothing over Nothing, is skipped.
                If (Object.ReferenceEquals(Me.ClientField, value) <> true) Then
                    Me.ClientField = value
                    Me.RaisePropertyChanged("Client")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Code() As String
            Get
                Return Me.CodeField
            End Get
            Set
                ' Same reference test as Client. Code built at run time by concatenation or
                ' parsing will usually raise the event even when its text matches the stored
                ' value.
                If (Object.ReferenceEquals(Me.CodeField, value) <> true) Then
                    Me.CodeField = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ContractName() As String
            Get
                Return Me.ContractNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ContractNameField, value) <> true) Then
                    Me.ContractNameField = value
                    Me.RaisePropertyChanged("ContractName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ContractType() As String
            Get
                Return Me.ContractTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ContractTypeField, value) <> true) Then
                    Me.ContractTypeField = value
                    Me.RaisePropertyChanged("ContractType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ContractorDesignPortion() As System.Nullable(Of Boolean)
            Get
                Return Me.ContractorDesignPortionField
            End Get
            Set
                ' Value comparison as for BillOfQuantities: repeated assignments of the same flag
                ' are silent, while switching between Nothing, True and False each raise one
                ' notification.
                If (Me.ContractorDesignPortionField.Equals(value) <> true) Then
                    Me.ContractorDesignPortionField = value
                    Me.RaisePropertyChanged("ContractorDesignPortion")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Country() As String
            Get
                Return Me.CountryField
            End Get
            Set
                ' The reference test means a freshly read string from a file or service reply
                ' fires the event even if it equals the current text.
                If (Object.ReferenceEquals(Me.CountryField, value) <> true) Then
                    Me.CountryField = value
                    Me.RaisePropertyChanged("Country")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Engineering() As System.Nullable(Of Boolean)
            Get
                Return Me.EngineeringField
            End Get
            Set
                If (Me.EngineeringField.Equals(value) <> true) Then
                    Me.EngineeringField = value
                    Me.RaisePropertyChanged("Engineering")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Landscape() As System.Nullable(Of Boolean)
            Get
                Return Me.LandscapeField
            End Get
            Set
                If (Me.LandscapeField.Equals(value) <> true) Then
                    Me.LandscapeField = value
                    Me.RaisePropertyChanged("Landscape")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property NominatedSubContracts() As System.Nullable(Of Boolean)
            Get
                Return Me.NominatedSubContractsField
            End Get
            Set
                ' A change between False and Nothing counts as a change here, so binding code sees
                ' an "unset" state distinct from an explicit False.
                If (Me.NominatedSubContractsField.Equals(value) <> true) Then
                    Me.NominatedSubContractsField = value
                    Me.RaisePropertyChanged("NominatedSubContracts")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Publisher() As String
            Get
                Return Me.PublisherField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PublisherField, value) <> true) Then
                    Me.PublisherField = value
                    Me.RaisePropertyChanged("Publisher")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property PublisherFullName() As String
            Get
                Return Me.PublisherFullNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PublisherFullNameField, value) <> true) Then
                    Me.PublisherFullNameField = value
                    Me.RaisePropertyChanged("PublisherFullName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Role() As String
            Get
                Return Me.RoleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RoleField, value) <> true) Then
                    Me.RoleField = value
                    Me.RaisePropertyChanged("Role")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Scheduer() As System.Nullable(Of Boolean)
            Get
                Return Me.ScheduerField
            End Get
            Set
                ' The name passed to the event must match the property name exactly, because
                ' listeners compare it against Scheduer. Changing one string without the other
                ' silently stops updates.
                If (Me.ScheduerField.Equals(value) <> true) Then
                    Me.ScheduerField = value
                    Me.RaisePropertyChanged("Scheduer")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Sections() As System.Nullable(Of Boolean)
            Get
                Return Me.SectionsField
            End Get
            Set
                ' Follows the same Nothing-aware value comparison as the other flags; only a real
                ' change of state reaches listeners.
                If (Me.SectionsField.Equals(value) <> true) Then
                    Me.SectionsField = value
                    Me.RaisePropertyChanged("Sections")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceDocuments() As SourceDocumentInfo()
            Get
                Return Me.SourceDocumentsField
            End Get
            Set
                ' The test is array identity. Changing an element inside the current array raises
                ' nothing. Assigning a new array with identical contents raises the event once.
                ' Listeners that need element-level changes must be told some other way.
                If (Object.ReferenceEquals(Me.SourceDocumentsField, value) <> true) Then
                    Me.SourceDocumentsField = value
                    Me.RaisePropertyChanged("SourceDocuments")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WorkType() As String
            Get
                Return Me.WorkTypeField
            End Get
            Set
                ' Last member of the contract in alphabetical order. The data contract serializer
                ' orders members without an explicit Order alphabetically, which this declaration
                ' order mirrors.
                If (Object.ReferenceEquals(Me.WorkTypeField, value) <> true) Then
                    Me.WorkTypeField = value
                    Me.RaisePropertyChanged("WorkType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Visual Basic backs this event with a hidden field named PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate to a local first means a handler removed on another thread
            ' between the test and the call cannot leave a null delegate to be invoked.
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the field is Nothing and the call is skipped, so setters work
            ' normally on instances that nobody observes.
            If (Not (handler) Is Nothing) Then
                ' Passes this instance as sender and the property name as given; every handler in
                ' the invocation list runs in turn on the setter's thread.
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SourceDocumentInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Partial Public Class SourceDocumentInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same role as in SuggestedContract: unknown elements land here on read and are written
        ''' back on the next serialization of this instance.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable, so a document record can carry no modification time at all, as a nil element
        ''' rather than a default date.
        ''' </summary>
        Private LastModifiedDateField As System.Nullable(Of Date)
        
        Private PathField As String
        
        ''' <summary>
        ''' Nullable, unlike ServiceLevel below, so a record may omit the project number by sending
        ''' nil.
        ''' </summary>
        Private ProjectNumberField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' A plain Integer can never be nil. An unassigned instance writes the type's default
        ''' value, and a nil element on read cannot be stored here.
        ''' </summary>
        Private ServiceLevelField As Integer
        
        ''' <summary>
        ''' A non-nullable structure, so the element always carries a value when this record is
        ''' written.
        ''' </summary>
        Private SourceIDField As System.Guid
        
        Private TitleField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedDate() As System.Nullable(Of Date)
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                ' DateTime equality compares ticks only and ignores Kind. Assigning the same
                ' instant marked as local instead of unspecified raises no event, while Nothing to
                ' a date, or a date to Nothing, does.
                If (Me.LastModifiedDateField.Equals(value) <> true) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Path() As String
            Get
                Return Me.PathField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PathField, value) <> true) Then
                    Me.PathField = value
                    Me.RaisePropertyChanged("Path")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ProjectNumber() As System.Nullable(Of Integer)
            Get
                Return Me.ProjectNumberField
            End Get
            Set
                ' For example, with the field at Nothing, assigning 0 fires ProjectNumber because
                ' Nothing and 0 are unequal; assigning 0 again is then silent.
                If (Me.ProjectNumberField.Equals(value) <> true) Then
                    Me.ProjectNumberField = value
                    Me.RaisePropertyChanged("ProjectNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ServiceLevel() As Integer
            Get
                Return Me.ServiceLevelField
            End Get
            Set
                ' Plain integer value comparison: assigning 3 over 3 is ignored, assigning 4 over
                ' 3 raises one notification.
                If (Me.ServiceLevelField.Equals(value) <> true) Then
                    Me.ServiceLevelField = value
                    Me.RaisePropertyChanged("ServiceLevel")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceID() As System.Guid
            Get
                Return Me.SourceIDField
            End Get
            Set
                ' Guid.Equals compares all sixteen bytes. Two separately created Guid values with
                ' identical contents count as equal, and no event fires.
                If (Me.SourceIDField.Equals(value) <> true) Then
                    Me.SourceIDField = value
                    Me.RaisePropertyChanged("SourceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                ' Same reference test as the other strings, so callers that rebuild titles each
                ' time will notify even for unchanged text.
                If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each contract type declares its own copy of this helper, because each has its own
        ''' PropertyChanged event. It is Protected, so a derived type can raise notifications for
        ''' members it adds.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalDocumentResult", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ExternalDocumentResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Round-trip store for this result type, excluded from Serializable-based formatting
        ''' exactly as in the other contracts.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Array of nested reference records. It follows the array rules of SourceDocuments: shared
        ''' reference, and notification only when a different array is assigned.
        ''' </summary>
        Private CawsReferencesField() As ExternalDocumentResultReferences
        
        Private LinkIdField As String
        
        Private SrcField As String
        
        Private TpeField As String
        
        ''' <summary>
        ''' Odd member names such as Tpe, Tpe2 and Src are also the element names on the wire and
        ''' must keep their exact spelling.
        ''' </summary>
        Private Tpe2Field As String
        
        Private VisibleTextField As String
        
        ''' <summary>
        ''' Carried as an ordinary string member. When written, any markup inside is escaped as text
        ''' and is not nested as child elements, and on read it comes back as the original text.
        ''' </summary>
        Private XMLField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CawsReferences() As ExternalDocumentResultReferences()
            Get
                Return Me.CawsReferencesField
            End Get
            Set
                ' Replacing the whole array notifies once; appending to it needs a new array,
                ' because .NET arrays have a fixed length and writing into the current one fires
                ' nothing.
                If (Object.ReferenceEquals(Me.CawsReferencesField, value) <> true) Then
                    Me.CawsReferencesField = value
                    Me.RaisePropertyChanged("CawsReferences")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LinkId() As String
            Get
                Return Me.LinkIdField
            End Get
            Set
                ' Reference comparison again, so identical text from a new string instance still
                ' raises LinkId.
                If (Object.ReferenceEquals(Me.LinkIdField, value) <> true) Then
                    Me.LinkIdField = value
                    Me.RaisePropertyChanged("LinkId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Src() As String
            Get
                Return Me.SrcField
            End Get
            Set
                ' The reference test behaves as with the other strings; nothing here checks the
                ' content or format of the value.
                If (Object.ReferenceEquals(Me.SrcField, value) <> true) Then
                    Me.SrcField = value
                    Me.RaisePropertyChanged("Src")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Tpe() As String
            Get
                Return Me.TpeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TpeField, value) <> true) Then
                    Me.TpeField = value
                    Me.RaisePropertyChanged("Tpe")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Tpe2() As String
            Get
                Return Me.Tpe2Field
            End Get
            Set
                ' Tpe and Tpe2 are independent members, each with its own backing field and its
                ' own notification name.
                If (Object.ReferenceEquals(Me.Tpe2Field, value) <> true) Then
                    Me.Tpe2Field = value
                    Me.RaisePropertyChanged("Tpe2")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property VisibleText() As String
            Get
                Return Me.VisibleTextField
            End Get
            Set
                ' Only the identity of the string matters here; callers that need "changed text"
                ' semantics must compare the text themselves before assigning.
                If (Object.ReferenceEquals(Me.VisibleTextField, value) <> true) Then
                    Me.VisibleTextField = value
                    Me.RaisePropertyChanged("VisibleText")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property XML() As String
            Get
                Return Me.XMLField
            End Get
            Set
                ' For large XML text, the reference test avoids comparing characters, but
                ' assigning a fresh instance always notifies.
                If (Object.ReferenceEquals(Me.XMLField, value) <> true) Then
                    Me.XMLField = value
                    Me.RaisePropertyChanged("XML")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The hidden backing field PropertyChangedEvent is created per type, so subscribers to a
        ''' result are not told about changes inside its CawsReferences items.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Copying to a local and testing for Nothing keeps a concurrent unsubscribe from causing a
        ''' null invocation.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalDocumentResultReferences", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ExternalDocumentResultReferences
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds unknown elements for each reference record separately, so the extensions of nested
        ''' items are kept even when the parent result is rebuilt.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' All members of this record are strings with reference-based change detection and no
        ''' nullable value types.
        ''' </summary>
        Private ClauseField As String
        
        Private FriendlyNotationField As String
        
        Private GroupField As String
        
        Private NotationField As String
        
        Private ReferenceIDField As String
        
        Private SubGroupField As String
        
        Private WorkSectionField As String
        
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
        ''' Required even though the type is String: the element must be present on read, though it
        ''' may be nil and then leaves the property as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Clause() As String
            Get
                Return Me.ClauseField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClauseField, value) <> true) Then
                    Me.ClauseField = value
                    Me.RaisePropertyChanged("Clause")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property FriendlyNotation() As String
            Get
                Return Me.FriendlyNotationField
            End Get
            Set
                ' Stores whatever string arrives; FriendlyNotation and Notation are separate
                ' members, and nothing here keeps one derived from the other.
                If (Object.ReferenceEquals(Me.FriendlyNotationField, value) <> true) Then
                    Me.FriendlyNotationField = value
                    Me.RaisePropertyChanged("FriendlyNotation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Group() As String
            Get
                Return Me.GroupField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GroupField, value) <> true) Then
                    Me.GroupField = value
                    Me.RaisePropertyChanged("Group")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Notation() As String
            Get
                Return Me.NotationField
            End Get
            Set
                ' Assigning Nothing over a non-Nothing value fires the event, because
                ' ReferenceEquals treats Nothing as different from any instance.
                If (Object.ReferenceEquals(Me.NotationField, value) <> true) Then
                    Me.NotationField = value
                    Me.RaisePropertyChanged("Notation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ReferenceID() As String
            Get
                Return Me.ReferenceIDField
            End Get
            Set
                ' The reference test means re-reading an identical identifier from a new reply
                ' still notifies listeners.
                If (Object.ReferenceEquals(Me.ReferenceIDField, value) <> true) Then
                    Me.ReferenceIDField = value
                    Me.RaisePropertyChanged("ReferenceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SubGroup() As String
            Get
                Return Me.SubGroupField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SubGroupField, value) <> true) Then
                    Me.SubGroupField = value
                    Me.RaisePropertyChanged("SubGroup")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WorkSection() As String
            Get
                Return Me.WorkSectionField
            End Get
            Set
                ' Last of the seven members, kept in alphabetical order like the rest, which
                ' matches the default element order the serializer uses.
                If (Object.ReferenceEquals(Me.WorkSectionField, value) <> true) Then
                    Me.WorkSectionField = value
                    Me.RaisePropertyChanged("WorkSection")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Only this reference record's own setters raise this event, so the owning
        ''' ExternalDocumentResult is not told of changes to an item in its array.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim handler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (handler) Is Nothing) Then
                ' Runs the handlers synchronously inside the setter, so an exception thrown by a
                ' handler reaches the code that assigned the property, after the field has already
                ' changed.
                handler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
