Option Strict On
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The Name and Namespace must match the service's contract exactly, because the data contract
    ''' serializer pairs elements by them. Members go on the wire in alphabetical order by default.
    ''' Moving a property in source therefore leaves the format unchanged, but renaming one breaks
    ''' it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ErrorReportDoc", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class ErrorReportDoc
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps unknown members out of binary serialization under
        ''' SerializableAttribute. They survive only a data contract round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept streams that lack this field. The
        ''' DataMember below has no IsRequired, so the service may also omit the element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ComputerInfoField As System.Xml.Linq.XElement
        
        ''' <summary>
        ''' Neither this member nor the other two carries IsRequired, so a message without
        ''' ErrorToReport deserializes with Nothing here. That makes every data member of this
        ''' contract optional.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ErrorToReportField As String
        
        ''' <summary>
        ''' This member holds XML built by the caller, as ComputerInfo does. The data contract
        ''' places no schema on its element name or children, so whatever structure the sender
        ''' builds is carried inside the ProductInfo element.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProductInfoField As System.Xml.Linq.XElement
        
        ''' <summary>
        ''' Holds elements the service sent that this contract does not declare, so they are written
        ''' back unchanged when the object is returned. Its setter raises no PropertyChanged, and
        ''' Browsable(false) hides it from property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' The stored object is returned as it is. The serializer reads it through this
                ' getter when writing, and that is how retained unknown members reach the outgoing
                ' message.
                Return Me.extensionDataField
            End Get
            Set
                ' The setter assigns with no comparison and raises no event. The serializer calls
                ' it during deserialization. Assigning Nothing discards any retained unknown
                ' members, so they are not written back.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' In ordinal order this member comes first on the wire, followed by ErrorToReport and then
        ''' ProductInfo.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ComputerInfo() As System.Xml.Linq.XElement
            Get
                ' The getter returns the stored XElement reference itself, so the caller and this
                ' object share one element.
                Return Me.ComputerInfoField
            End Get
            Set
                ' Reference comparison: a new XElement with identical content still counts as a
                ' change and notifies listeners. Editing the current element in place raises
                ' nothing.
                If (Object.ReferenceEquals(Me.ComputerInfoField, value) <> true) Then
                    ' The field is assigned before listeners are notified, so a handler that reads
                    ' ComputerInfo during the event already sees the new element.
                    Me.ComputerInfoField = value
                    ' If a handler throws, the exception leaves the setter after the new value has
                    ' been stored, so the assignment is not rolled back.
                    Me.RaisePropertyChanged("ComputerInfo")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Because IsRequired is absent, a response without this element leaves ErrorToReport as
        ''' Nothing rather than raising a SerializationException. This differs from the required
        ''' members of the other contracts here.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ErrorToReport() As String
            Get
                ' Nothing and an empty string stay distinct: the getter returns whichever was
                ' stored or received, with no conversion between them.
                Return Me.ErrorToReportField
            End Get
            Set
                ' Reference comparison, not string equality: a different String instance with the
                ' same text is treated as a change and notifies. Assigning Nothing over Nothing
                ' stays silent.
                If (Object.ReferenceEquals(Me.ErrorToReportField, value) <> true) Then
                    Me.ErrorToReportField = value
                    ' The name passed here must match the property name exactly for bindings that
                    ' watch ErrorToReport, because RaisePropertyChanged passes the string through
                    ' without checking it.
                    Me.RaisePropertyChanged("ErrorToReport")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProductInfo() As System.Xml.Linq.XElement
            Get
                Return Me.ProductInfoField
            End Get
            Set
                ' The reference rule is the same as for ComputerInfo. Replacing an element with
                ' Nothing notifies, while setting Nothing when the field is already Nothing does
                ' not.
                If (Object.ReferenceEquals(Me.ProductInfoField, value) <> true) Then
                    Me.ProductInfoField = value
                    Me.RaisePropertyChanged("ProductInfo")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers attached with AddHandler or Handles combine into one multicast delegate.
        ''' RaisePropertyChanged invokes them in the order they were added.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Events fire synchronously on the setting thread, before the setter returns.
        ''' Deserialization also runs through the property setters, but a newly created instance has
        ''' no listeners yet, so nothing is raised then.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler list is copied to a local before the null check. A listener that
            ' unsubscribes between the check and the call therefore cannot leave a null delegate
            ' to be invoked. PropertyChangedEvent is the hidden field VB creates for the
            ' PropertyChanged event.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' In VB, Is binds tighter than Not, so this reads as Not (propertyChanged Is Nothing).
            ' It is true when at least one handler is attached.
            If (Not (propertyChanged) Is Nothing) Then
                ' Each call allocates new PropertyChangedEventArgs carrying the name. Handlers run
                ' one after another on this thread. If one throws, the remaining handlers are
                ' skipped and the exception reaches the setter's caller.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Shares the wire namespace of the other contracts here, and its nested enums are reused by
    ''' ValidateResult.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidateSourceItem", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class ValidateSourceItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This field is left out of binary serialization, so a ValidateSourceItem copied that way
        ''' arrives with ExtensionData set to Nothing. Any unknown members received from the service
        ''' are lost.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The only optional member of this contract; the other four must be present in every
        ''' message.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ContractCodeField As String
        
        ''' <summary>
        ''' This field has no OptionalField, and neither do the three fields below it. A binary
        ''' stream that lacks this field therefore fails to deserialize instead of leaving the
        ''' default value.
        ''' </summary>
        Private ItemIDField As System.Guid
        
        ''' <summary>
        ''' The default is NotSet, the SourceType member whose value is 0.
        ''' </summary>
        Private ItemSourceTypeField As ValidateSourceItem.SourceType
        
        Private ItemTypeField As ValidateSourceItem.ValidateSourceItemType
        
        ''' <summary>
        ''' The field is Nothing until assigned, so a new instance sends nil for LastValidatedDate.
        ''' Because the member is required, the element itself is still written.
        ''' </summary>
        Private LastValidatedDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' This works the same way as ErrorReportDoc.ExtensionData: it holds unknown elements from
        ''' the service so they can be written back, and its setter does no comparison and raises no
        ''' event.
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
        ''' In ordinal order this member sorts first of the five, so ContractCode leads the element
        ''' order on the wire, ahead of ItemID.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ContractCode() As String
            Get
                Return Me.ContractCodeField
            End Get
            Set
                ' The comparison is by reference, as for the other String members. Assigning an
                ' equal but separate string notifies again, and Nothing over Nothing stays silent.
                If (Object.ReferenceEquals(Me.ContractCodeField, value) <> true) Then
                    Me.ContractCodeField = value
                    Me.RaisePropertyChanged("ContractCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes the deserializer throw a SerializationException when the element is
        ''' missing. A newly constructed item sends Guid.Empty here unless it is assigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemID() As System.Guid
            Get
                ' Guid is a value type, so callers receive a copy and cannot alter the stored ID
                ' through it.
                Return Me.ItemIDField
            End Get
            Set
                ' Guid.Equals compares by value, so assigning an equal Guid raises nothing.
                If (Me.ItemIDField.Equals(value) <> true) Then
                    Me.ItemIDField = value
                    Me.RaisePropertyChanged("ItemID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' A new instance holds NotSet (0) until assigned, and NotSet is what gets sent if it is
        ''' never set.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemSourceType() As ValidateSourceItem.SourceType
            Get
                Return Me.ItemSourceTypeField
            End Get
            Set
                ' Enum Equals compares underlying values. Assigning QUAVOVEX (1) over QUAVOVEX
                ' raises nothing, while changing NotSet (0) to OfficeMaster (2) raises
                ' ItemSourceType.
                If (Me.ItemSourceTypeField.Equals(value) <> true) Then
                    Me.ItemSourceTypeField = value
                    Me.RaisePropertyChanged("ItemSourceType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemType() As ValidateSourceItem.ValidateSourceItemType
            Get
                Return Me.ItemTypeField
            End Get
            Set
                ' For example, changing from Entity (4) to PrelimEntity (5) notifies once, and
                ' setting PrelimEntity again is equal and silent.
                If (Me.ItemTypeField.Equals(value) <> true) Then
                    Me.ItemTypeField = value
                    Me.RaisePropertyChanged("ItemType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required but nullable: the element must be present, yet it may carry nil, which reads
        ''' back as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastValidatedDate() As System.Nullable(Of Date)
            Get
                ' The getter returns the Nullable as stored. Reading .Value on it throws
                ' InvalidOperationException when HasValue is false.
                Return Me.LastValidatedDateField
            End Get
            Set
                ' Nullable.Equals treats two Nothing values as equal and compares dates by ticks
                ' only, ignoring Kind. For example, assigning the same instant as Local over a Utc
                ' value with equal ticks raises nothing and keeps the stored Kind.
                If (Me.LastValidatedDateField.Equals(value) <> true) Then
                    ' As in the other setters, the field is written before notifying, so handlers
                    ' see the new date when they read LastValidatedDate.
                    Me.LastValidatedDateField = value
                    Me.RaisePropertyChanged("LastValidatedDate")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This method is Protected, so a derived class can raise notifications for its own
        ''' properties. The name is passed through unchecked, and Nothing or an empty string reaches
        ''' handlers exactly as given.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Reading the delegate into a local takes one snapshot of the subscriber list. A
            ' handler added while this call is running is not invoked for this change.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
        
        ''' <summary>
        ''' The wire name keeps the containing class as a dotted prefix. Moving the enum out of
        ''' ValidateSourceItem would change that name unless Name is kept.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
         System.Runtime.Serialization.DataContractAttribute(Name:="ValidateSourceItem.SourceType", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
        Public Enum SourceType
            
            ''' <summary>
            ''' Enum members are serialized by name, not by number, so NotSet goes out as the text
            ''' NotSet. Renaming a member changes its wire form, while its numeric value never
            ''' appears in the message.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            NotSet = 0
            
            ''' <summary>
            ''' Only the three values marked with EnumMember can be written. An integer cast to this
            ''' enum, such as 3, has no member and makes serialization throw.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            QUAVOVEX = 1
            
            ''' <summary>
            ''' Incoming text must match one of these member names exactly. An unknown name from the
            ''' service fails deserialization of the whole message.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            OfficeMaster = 2
        End Enum
        
        ''' <summary>
        ''' The enum has eight members numbered 0 to 7 with no gaps. The numbers matter only inside
        ''' this program, because the wire carries names.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
         System.Runtime.Serialization.DataContractAttribute(Name:="ValidateSourceItem.ValidateSourceItemType", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
        Public Enum ValidateSourceItemType
            
            ''' <summary>
            ''' This is the default of every ItemType field in this file, in both ValidateSourceItem
            ''' and ValidateResult, until one is assigned or read from a message.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            NotSet = 0
            
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            ClassificationItem = 1
            
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            System = 2
            
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            PrelimWorksection = 3
            
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            Entity = 4
            
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            PrelimEntity = 5
            
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            Keyword = 6
            
            ''' <summary>
            ''' This is the last member. A value such as 8 cast to this enum has no EnumMember and
            ''' cannot be serialized.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            ExplicitSource = 7
        End Enum
    End Class
    
    ''' <summary>
    ''' The class repeats the item identity of ValidateSourceItem (ItemID, ItemSourceType, ItemType)
    ''' and adds HasChanged and an array of ValidateGuidance. All five of its data members are
    ''' required, so each one must appear in every message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidateResult", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class ValidateResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The field is False until assigned. Boolean cannot hold nil, and the member is required,
        ''' so a valid message always supplies an explicit true or false.
        ''' </summary>
        Private HasChangedField As Boolean
        
        ''' <summary>
        ''' Guid equality compares all 16 bytes. This value can therefore be matched by value
        ''' against the ItemID of a ValidateSourceItem.
        ''' </summary>
        Private ItemIDField As System.Guid
        
        ''' <summary>
        ''' Reuses ValidateSourceItem's nested enums, so a value read from a result can be compared
        ''' directly with the item that was sent.
        ''' </summary>
        Private ItemSourceTypeField As ValidateSourceItem.SourceType
        
        Private ItemTypeField As ValidateSourceItem.ValidateSourceItemType
        
        ''' <summary>
        ''' May arrive as Nothing when the service sends nil, or as an empty array; both are
        ''' distinct from a missing element, which fails deserialization.
        ''' </summary>
        Private ValidateGuidanceHistoryField() As ValidateGuidance
        
        ''' <summary>
        ''' The setter is unchecked, like the ExtensionData setters on the other contracts. Unknown
        ''' members received in a result are kept here and sent back if the object is serialized
        ''' again.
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
        ''' The wire order for this contract is HasChanged, ItemID, ItemSourceType, ItemType,
        ''' ValidateGuidanceHistory. Sorting by name gives the same sequence as the source order.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property HasChanged() As Boolean
            Get
                Return Me.HasChangedField
            End Get
            Set
                ' Boolean.Equals compares values, so True over True raises nothing and only a
                ' change between True and False notifies.
                If (Me.HasChangedField.Equals(value) <> true) Then
                    Me.HasChangedField = value
                    Me.RaisePropertyChanged("HasChanged")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemID() As System.Guid
            Get
                Return Me.ItemIDField
            End Get
            Set
                If (Me.ItemIDField.Equals(value) <> true) Then
                    Me.ItemIDField = value
                    Me.RaisePropertyChanged("ItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemSourceType() As ValidateSourceItem.SourceType
            Get
                Return Me.ItemSourceTypeField
            End Get
            Set
                If (Me.ItemSourceTypeField.Equals(value) <> true) Then
                    Me.ItemSourceTypeField = value
                    Me.RaisePropertyChanged("ItemSourceType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemType() As ValidateSourceItem.ValidateSourceItemType
            Get
                Return Me.ItemTypeField
            End Get
            Set
                If (Me.ItemTypeField.Equals(value) <> true) Then
                    Me.ItemTypeField = value
                    Me.RaisePropertyChanged("ItemType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The array is serialized as a wrapping element whose children are ValidateGuidance
        ''' entries. Array order is preserved in both directions, so entries are read back in the
        ''' order received.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ValidateGuidanceHistory() As ValidateGuidance()
            Get
                ' The getter returns the stored array itself. Writing into its slots changes this
                ' object's data directly.
                Return Me.ValidateGuidanceHistoryField
            End Get
            Set
                ' Reference comparison: changing an element inside the existing array raises
                ' nothing. Listeners only hear about a whole new array being assigned, even one
                ' with identical contents.
                If (Object.ReferenceEquals(Me.ValidateGuidanceHistoryField, value) <> true) Then
                    ' After this assignment, the caller's array and this object share one
                    ' instance.
                    Me.ValidateGuidanceHistoryField = value
                    Me.RaisePropertyChanged("ValidateGuidanceHistory")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This works the same as in the other contracts: a snapshot of the delegate, a null check,
        ''' then a synchronous invocation of each handler with a new event-args object.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' All sixteen data members are required, so a message must contain each element even when its
    ''' value is nil. The nullable Guid, Date and Integer members and the String and KeywordInfo
    ''' members can carry nil, while ItemID and ValidateGuidanceID cannot.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ValidateGuidance", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class ValidateGuidance
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' This is a reference type. When a message carries nil, the field stays Nothing, and
        ''' reading its members then throws NullReferenceException.
        ''' </summary>
        Private AddedKeywordField As KeywordInfo
        
        Private AdditionalInfoField As String
        
        Private AuthorIDField As String
        
        ''' <summary>
        ''' This is a Nullable Guid, so Nothing (nil on the wire) and Guid.Empty are different
        ''' values and compare unequal in the setter.
        ''' </summary>
        Private DocumentItemIDField As System.Nullable(Of System.Guid)
        
        Private EditorIDField As String
        
        ''' <summary>
        ''' The field holds XML as text inside a String, unlike the XElement members of
        ''' ErrorReportDoc. It is escaped as character data on the wire, and nothing in this file
        ''' parses it.
        ''' </summary>
        Private GuidanceXMLField As String
        
        ''' <summary>
        ''' This is one of the two non-nullable Guids in this contract, with ValidateGuidanceID.
        ''' Both default to Guid.Empty and can never be sent as nil.
        ''' </summary>
        Private ItemIDField As System.Guid
        
        Private LastModifiedDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' This field and the next two parent identifiers are each nullable. Any of them can be
        ''' Nothing independently of the others.
        ''' </summary>
        Private ParentClassificationItemIDField As System.Nullable(Of System.Guid)
        
        Private ParentEntityIDField As System.Nullable(Of System.Guid)
        
        Private ParentKeywordIDField As System.Nullable(Of System.Guid)
        
        ''' <summary>
        ''' A Nullable Integer, so the service may send nil, and that reads back as Nothing rather
        ''' than 0.
        ''' </summary>
        Private TechnicalChangeTypeField As System.Nullable(Of Integer)
        
        Private TitleField As String
        
        Private UpdateIDField As System.Nullable(Of System.Guid)
        
        Private ValidateFlagTypeField As System.Nullable(Of Integer)
        
        Private ValidateGuidanceIDField As System.Guid
        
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
        ''' Required but may be nil. Comparison is by reference, so an equivalent new instance still
        ''' notifies.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AddedKeyword() As KeywordInfo
            Get
                Return Me.AddedKeywordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AddedKeywordField, value) <> true) Then
                    Me.AddedKeywordField = value
                    Me.RaisePropertyChanged("AddedKeyword")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This member sorts second on the wire. AddedKeyword precedes AdditionalInfo because e
        ''' comes before i in ordinal comparison.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AdditionalInfo() As String
            Get
                Return Me.AdditionalInfoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AdditionalInfoField, value) <> true) Then
                    Me.AdditionalInfoField = value
                    Me.RaisePropertyChanged("AdditionalInfo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AuthorID() As String
            Get
                Return Me.AuthorIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.AuthorIDField, value) <> true) Then
                    Me.AuthorIDField = value
                    Me.RaisePropertyChanged("AuthorID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property DocumentItemID() As System.Nullable(Of System.Guid)
            Get
                Return Me.DocumentItemIDField
            End Get
            Set
                ' Nullable.Equals compares by value. Two Nothing values are equal and stay silent,
                ' a change from Nothing to a Guid notifies, and assigning an equal Guid does not.
                If (Me.DocumentItemIDField.Equals(value) <> true) Then
                    Me.DocumentItemIDField = value
                    Me.RaisePropertyChanged("DocumentItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property EditorID() As String
            Get
                Return Me.EditorIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EditorIDField, value) <> true) Then
                    Me.EditorIDField = value
                    Me.RaisePropertyChanged("EditorID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property GuidanceXML() As String
            Get
                Return Me.GuidanceXMLField
            End Get
            Set
                ' Because the comparison is by reference, a rebuilt XML string with identical text
                ' still notifies listeners.
                If (Object.ReferenceEquals(Me.GuidanceXMLField, value) <> true) Then
                    Me.GuidanceXMLField = value
                    Me.RaisePropertyChanged("GuidanceXML")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemID() As System.Guid
            Get
                Return Me.ItemIDField
            End Get
            Set
                If (Me.ItemIDField.Equals(value) <> true) Then
                    Me.ItemIDField = value
                    Me.RaisePropertyChanged("ItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedDate() As System.Nullable(Of Date)
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                ' This uses the same tick-only comparison as ValidateSourceItem.LastValidatedDate.
                ' A value that differs only in Kind raises nothing and leaves the earlier Kind
                ' stored.
                If (Me.LastModifiedDateField.Equals(value) <> true) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ParentClassificationItemID() As System.Nullable(Of System.Guid)
            Get
                Return Me.ParentClassificationItemIDField
            End Get
            Set
                If (Me.ParentClassificationItemIDField.Equals(value) <> true) Then
                    Me.ParentClassificationItemIDField = value
                    Me.RaisePropertyChanged("ParentClassificationItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ParentEntityID() As System.Nullable(Of System.Guid)
            Get
                Return Me.ParentEntityIDField
            End Get
            Set
                If (Me.ParentEntityIDField.Equals(value) <> true) Then
                    Me.ParentEntityIDField = value
                    Me.RaisePropertyChanged("ParentEntityID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ParentKeywordID() As System.Nullable(Of System.Guid)
            Get
                Return Me.ParentKeywordIDField
            End Get
            Set
                If (Me.ParentKeywordIDField.Equals(value) <> true) Then
                    Me.ParentKeywordIDField = value
                    Me.RaisePropertyChanged("ParentKeywordID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Plain Nullable Integer rather than an enum, so any number passes through without the
        ''' name check the enums get.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property TechnicalChangeType() As System.Nullable(Of Integer)
            Get
                Return Me.TechnicalChangeTypeField
            End Get
            Set
                ' For example, assigning 0 over Nothing notifies, because Nothing has no value and
                ' 0 does, while assigning 0 over 0 stays silent.
                If (Me.TechnicalChangeTypeField.Equals(value) <> true) Then
                    Me.TechnicalChangeTypeField = value
                    Me.RaisePropertyChanged("TechnicalChangeType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property UpdateID() As System.Nullable(Of System.Guid)
            Get
                Return Me.UpdateIDField
            End Get
            Set
                If (Me.UpdateIDField.Equals(value) <> true) Then
                    Me.UpdateIDField = value
                    Me.RaisePropertyChanged("UpdateID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Like TechnicalChangeType, an unchecked Nullable Integer; Nothing is a separate state
        ''' from 0.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ValidateFlagType() As System.Nullable(Of Integer)
            Get
                Return Me.ValidateFlagTypeField
            End Get
            Set
                If (Me.ValidateFlagTypeField.Equals(value) <> true) Then
                    Me.ValidateFlagTypeField = value
                    Me.RaisePropertyChanged("ValidateFlagType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Non-nullable, unlike the parent and update identifiers above. An unassigned value goes
        ''' out as Guid.Empty.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ValidateGuidanceID() As System.Guid
            Get
                Return Me.ValidateGuidanceIDField
            End Get
            Set
                ' Assigning Guid.Empty to a new instance raises nothing, because the field already
                ' holds Guid.Empty.
                If (Me.ValidateGuidanceIDField.Equals(value) <> true) Then
                    Me.ValidateGuidanceIDField = value
                    Me.RaisePropertyChanged("ValidateGuidanceID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' The class has five required data members, sent in the order Description, IsCurrent,
    ''' LastModifiedDate, Title, UpdateID. Its Guid is non-nullable, while its flag and date members
    ''' may be nil.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UpdateInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class UpdateInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private DescriptionField As String
        
        ''' <summary>
        ''' The field is Nothing until set, so a new instance sends nil for IsCurrent rather than
        ''' false.
        ''' </summary>
        Private IsCurrentField As System.Nullable(Of Boolean)
        
        Private LastModifiedDateField As System.Nullable(Of Date)
        
        Private TitleField As String
        
        ''' <summary>
        ''' The value is Guid.Empty until assigned. Assigning Guid.Empty to a fresh instance
        ''' therefore raises no notification.
        ''' </summary>
        Private UpdateIDField As System.Guid
        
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
        ''' The comparison is by reference, so Description notifies whenever a different String
        ''' instance is assigned, even one with the same text.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Three states: True, False and Nothing. Reading .Value throws InvalidOperationException
        ''' when Nothing, while GetValueOrDefault gives False.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsCurrent() As System.Nullable(Of Boolean)
            Get
                Return Me.IsCurrentField
            End Get
            Set
                ' For example, changing Nothing to False notifies, because a value now exists,
                ' while assigning False over False is silent.
                If (Me.IsCurrentField.Equals(value) <> true) Then
                    Me.IsCurrentField = value
                    Me.RaisePropertyChanged("IsCurrent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedDate() As System.Nullable(Of Date)
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                ' Ticks are compared and Kind is ignored, so a date that differs from the stored
                ' one only in Kind is treated as equal and raises nothing.
                If (Me.LastModifiedDateField.Equals(value) <> true) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TitleField, value) <> true) Then
                    Me.TitleField = value
                    Me.RaisePropertyChanged("Title")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Non-nullable here, whereas ValidateGuidance.UpdateID is nullable. An unset value is
        ''' Guid.Empty, not Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property UpdateID() As System.Guid
            Get
                Return Me.UpdateIDField
            End Get
            Set
                If (Me.UpdateIDField.Equals(value) <> true) Then
                    Me.UpdateIDField = value
                    Me.RaisePropertyChanged("UpdateID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This matches the RaisePropertyChanged of the other contracts in this file. Handlers run
        ''' synchronously, after the new field value has been stored.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
