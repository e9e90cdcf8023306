' Defines three data-contract classes that carry office master records, content index rows and
' suggestion bundles to and from a remote service through the DataContractSerializer. Each class
' stores its values in private backing fields and exposes them through properties marked
' DataMember. A setter stores the new value and then calls the class's own RaisePropertyChanged,
' but only when the value differs from the stored one. Reference-typed values are compared by
' identity and value types by Equals. OfficeMasterInfoCompressed refers to itself through
' ChildOfficeMasters, and SuperBoxInfo holds arrays of it, so one message can carry a whole tree
' of records.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The DataContract name and namespace fix the XML element that this class reads and writes, so
    ''' renaming the class leaves the wire format unchanged. Serializable also allows the
    ''' field-based runtime serializers to handle it. DebuggerStepThrough makes the debugger step
    ''' over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OfficeMasterInfoCompressed", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class OfficeMasterInfoCompressed
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' ExtensionData has no DataMember, so the contract serializer fills it through
        ''' IExtensibleDataObject with incoming elements that match no member, and writes them back
        ''' out on reserialization. NonSerialized keeps it out of the field-based formatters, where
        ''' the ExtensionDataObject type could not be written.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Array fields start as Nothing. Each getter hands out the stored array itself, so a
        ''' caller that edits an element changes this object without raising PropertyChanged.
        ''' </summary>
        Private ChildQUAVOVEXField() As EntityInfo
        
        Private ChildOMLinksField() As OfficeMasterLinkInfo
        
        ''' <summary>
        ''' The type nests itself here. The DataContract does not set IsReference, so an instance
        ''' reachable twice is written twice, and a cycle back to an ancestor makes the serializer
        ''' throw a SerializationException instead of producing XML.
        ''' </summary>
        Private ChildOfficeMastersField() As OfficeMasterInfoCompressed
        
        ''' <summary>
        ''' CurrentServerTime is the only field in this class marked OptionalField, and its
        ''' DataMember is the only one without IsRequired. An incoming message may omit it, and the
        ''' field then stays Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CurrentServerTimeField As System.Nullable(Of Date)
        
        Private ValGuidanceField() As ValidateGuidance
        
        Private ValResultField() As ValidateResult
        
        ''' <summary>
        ''' The DataMember attributes give no Name, so each wire element is named exactly after its
        ''' property, leading underscore included. Renaming a property changes the XML that the
        ''' service must match.
        ''' </summary>
        Private _CheckedOutByField As String
        
        ''' <summary>
        ''' A nullable date distinguishes a record that is not checked out (Nothing) from a real
        ''' timestamp. Because the member is required, its element must still appear in the message,
        ''' carrying a nil value when empty.
        ''' </summary>
        Private _CheckedOutDateField As System.Nullable(Of Date)
        
        Private _CheckedOutMachineNameField As String
        
        Private _ClassificationField As String
        
        Private _Clause_NumberField As String
        
        ''' <summary>
        ''' The body travels as a plain string. Nothing in this class compresses or expands it, so
        ''' callers must apply whatever encoding the service expects.
        ''' </summary>
        Private _CompressedBodyXmlField As String
        
        Private _CreatedByField As String
        
        ''' <summary>
        ''' Date is a value type, so an unset _CreatedDate reads as Date.MinValue rather than
        ''' Nothing, and it is serialized as that value.
        ''' </summary>
        Private _CreatedDateField As Date
        
        ''' <summary>
        ''' Entity type, service level and status are raw Integers with no range check here. Any
        ''' value, including 0 or a negative number, is stored and sent unchanged.
        ''' </summary>
        Private _Entity_TypeField As Integer
        
        Private _IsReadOnlyField As Boolean
        
        Private _LastModifiedByField As String
        
        Private _LastModifiedDateField As Date
        
        Private _LastQUAVOVEXValidatedDateField As System.Nullable(Of Date)
        
        Private _QUAVOVEXEntityClassificationItemField As EntityClassificationItem
        
        ''' <summary>
        ''' An unset Guid reads as Guid.Empty and is written as the all-zero Guid, because the
        ''' required member cannot be omitted.
        ''' </summary>
        Private _QUAVOVEX_IDField As System.Guid
        
        ''' <summary>
        ''' An unset state is the enum's zero value, Draft.
        ''' </summary>
        Private _OM_StateField As OfficeMasterState
        
        Private _OfficeMaster_IDField As System.Guid
        
        ''' <summary>
        ''' The contract serializer writes an XElement as its literal XML inside the member element,
        ''' so this contract can carry arbitrary XML without a schema.
        ''' </summary>
        Private _PMContractField As System.Xml.Linq.XElement
        
        Private _QuickTagsField As String
        
        Private _ResultField As String
        
        Private _ServiceLevelField As Integer
        
        Private _StatusField As Integer
        
        Private _TagsField() As OfficeMasterTagInfo
        
        Private _TitleField As String
        
        ''' <summary>
        ''' The serializer sets this during deserialization. Changing it raises no PropertyChanged,
        ''' unlike the DataMember properties.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired:=true makes deserialization fail when the ChildQUAVOVEX element is absent. A
        ''' Nothing array is still allowed, because it is written and read as a nil element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ChildQUAVOVEX() As EntityInfo()
            Get
                Return Me.ChildQUAVOVEXField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ChildQUAVOVEXField, value) <> true) Then
                    ' The field is assigned before the event is raised, so a listener reading
                    ' ChildQUAVOVEX sees the new array. The test is on reference identity. Storing
                    ' the same array after changing its elements raises nothing, while a new array
                    ' with equal contents raises the event.
                    Me.ChildQUAVOVEXField = value
                    Me.RaisePropertyChanged("ChildQUAVOVEX")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ChildOMLinks() As OfficeMasterLinkInfo()
            Get
                Return Me.ChildOMLinksField
            End Get
            Set
                ' An identity test again, so replacing ChildOMLinks with a fresh array holding the
                ' same links still notifies listeners.
                If (Object.ReferenceEquals(Me.ChildOMLinksField, value) <> true) Then
                    Me.ChildOMLinksField = value
                    Me.RaisePropertyChanged("ChildOMLinks")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ChildOfficeMasters() As OfficeMasterInfoCompressed()
            Get
                Return Me.ChildOfficeMastersField
            End Get
            Set
                ' Only replacing the whole array is observed. A change inside a child
                ' OfficeMasterInfoCompressed raises the event on that child, not on this parent.
                If (Object.ReferenceEquals(Me.ChildOfficeMastersField, value) <> true) Then
                    Me.ChildOfficeMastersField = value
                    Me.RaisePropertyChanged("ChildOfficeMasters")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CurrentServerTime() As System.Nullable(Of Date)
            Get
                Return Me.CurrentServerTimeField
            End Get
            Set
                ' Nullable Equals treats Nothing as equal to Nothing, so clearing an already empty
                ' value raises nothing, while Nothing to a date raises. Date equality compares
                ' ticks only, so a value with equal ticks but a different Kind is treated as
                ' unchanged and the old Kind is kept.
                If (Me.CurrentServerTimeField.Equals(value) <> true) Then
                    Me.CurrentServerTimeField = value
                    Me.RaisePropertyChanged("CurrentServerTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ValGuidance() As ValidateGuidance()
            Get
                Return Me.ValGuidanceField
            End Get
            Set
                ' Same identity rule as the other arrays. Assigning the array already stored is a
                ' no-op with no event.
                If (Object.ReferenceEquals(Me.ValGuidanceField, value) <> true) Then
                    Me.ValGuidanceField = value
                    Me.RaisePropertyChanged("ValGuidance")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ValResult() As ValidateResult()
            Get
                Return Me.ValResultField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ValResultField, value) <> true) Then
                    Me.ValResultField = value
                    Me.RaisePropertyChanged("ValResult")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CheckedOutBy() As String
            Get
                Return Me._CheckedOutByField
            End Get
            Set
                ' Strings are compared by reference, not content. Assigning a new "abc" built at
                ' runtime over a stored "abc" raises the event. Assigning the same interned
                ' literal twice does not.
                If (Object.ReferenceEquals(Me._CheckedOutByField, value) <> true) Then
                    Me._CheckedOutByField = value
                    Me.RaisePropertyChanged("_CheckedOutBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CheckedOutDate() As System.Nullable(Of Date)
            Get
                Return Me._CheckedOutDateField
            End Get
            Set
                ' Same Nullable comparison as CurrentServerTime. Checking out and releasing (date,
                ' then Nothing) raises two events, and releasing twice raises one.
                If (Me._CheckedOutDateField.Equals(value) <> true) Then
                    Me._CheckedOutDateField = value
                    Me.RaisePropertyChanged("_CheckedOutDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CheckedOutMachineName() As String
            Get
                Return Me._CheckedOutMachineNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me._CheckedOutMachineNameField, value) <> true) Then
                    Me._CheckedOutMachineNameField = value
                    Me.RaisePropertyChanged("_CheckedOutMachineName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Classification() As String
            Get
                Return Me._ClassificationField
            End Get
            Set
                ' Identity comparison as for every String property here, so an equal but separate
                ' string still counts as a change.
                If (Object.ReferenceEquals(Me._ClassificationField, value) <> true) Then
                    Me._ClassificationField = value
                    Me.RaisePropertyChanged("_Classification")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Clause_Number() As String
            Get
                Return Me._Clause_NumberField
            End Get
            Set
                If (Object.ReferenceEquals(Me._Clause_NumberField, value) <> true) Then
                    Me._Clause_NumberField = value
                    Me.RaisePropertyChanged("_Clause_Number")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CompressedBodyXml() As String
            Get
                Return Me._CompressedBodyXmlField
            End Get
            Set
                ' Large bodies are not compared by content, so the check stays cheap however long
                ' the string is.
                If (Object.ReferenceEquals(Me._CompressedBodyXmlField, value) <> true) Then
                    Me._CompressedBodyXmlField = value
                    Me.RaisePropertyChanged("_CompressedBodyXml")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CreatedBy() As String
            Get
                Return Me._CreatedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me._CreatedByField, value) <> true) Then
                    Me._CreatedByField = value
                    Me.RaisePropertyChanged("_CreatedBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CreatedDate() As Date
            Get
                Return Me._CreatedDateField
            End Get
            Set
                ' Date.Equals decides here. Setting the same instant twice raises one event, and a
                ' date that differs only by Kind raises none.
                If (Me._CreatedDateField.Equals(value) <> true) Then
                    Me._CreatedDateField = value
                    Me.RaisePropertyChanged("_CreatedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Entity_Type() As Integer
            Get
                Return Me._Entity_TypeField
            End Get
            Set
                ' Integer Equals compares by value. Going from 3 to 3 raises nothing, and 3 to 4
                ' raises "_Entity_Type".
                If (Me._Entity_TypeField.Equals(value) <> true) Then
                    Me._Entity_TypeField = value
                    Me.RaisePropertyChanged("_Entity_Type")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _IsReadOnly() As Boolean
            Get
                Return Me._IsReadOnlyField
            End Get
            Set
                ' Boolean equality, so only a real flip between True and False notifies listeners.
                If (Me._IsReadOnlyField.Equals(value) <> true) Then
                    Me._IsReadOnlyField = value
                    Me.RaisePropertyChanged("_IsReadOnly")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _LastModifiedBy() As String
            Get
                Return Me._LastModifiedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me._LastModifiedByField, value) <> true) Then
                    Me._LastModifiedByField = value
                    Me.RaisePropertyChanged("_LastModifiedBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _LastModifiedDate() As Date
            Get
                Return Me._LastModifiedDateField
            End Get
            Set
                If (Me._LastModifiedDateField.Equals(value) <> true) Then
                    Me._LastModifiedDateField = value
                    Me.RaisePropertyChanged("_LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _LastQUAVOVEXValidatedDate() As System.Nullable(Of Date)
            Get
                Return Me._LastQUAVOVEXValidatedDateField
            End Get
            Set
                If (Me._LastQUAVOVEXValidatedDateField.Equals(value) <> true) Then
                    Me._LastQUAVOVEXValidatedDateField = value
                    Me.RaisePropertyChanged("_LastQUAVOVEXValidatedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _QUAVOVEXEntityClassificationItem() As EntityClassificationItem
            Get
                Return Me._QUAVOVEXEntityClassificationItemField
            End Get
            Set
                ' The classification item is compared by reference. Editing its properties in
                ' place does not notify listeners of this object.
                If (Object.ReferenceEquals(Me._QUAVOVEXEntityClassificationItemField, value) <> true) Then
                    Me._QUAVOVEXEntityClassificationItemField = value
                    Me.RaisePropertyChanged("_QUAVOVEXEntityClassificationItem")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _QUAVOVEX_ID() As System.Guid
            Get
                Return Me._QUAVOVEX_IDField
            End Get
            Set
                ' Guid Equals compares all sixteen bytes, so assigning a new Guid with the same
                ' value raises no event.
                If (Me._QUAVOVEX_IDField.Equals(value) <> true) Then
                    Me._QUAVOVEX_IDField = value
                    Me.RaisePropertyChanged("_QUAVOVEX_ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OM_State() As OfficeMasterState
            Get
                Return Me._OM_StateField
            End Get
            Set
                ' Enum Equals compares the underlying Integer, so Draft to Published raises the
                ' event. A value cast from an Integer outside Draft and Published is stored
                ' without complaint, but the contract serializer throws when it tries to write a
                ' value that has no EnumMember.
                If (Me._OM_StateField.Equals(value) <> true) Then
                    Me._OM_StateField = value
                    Me.RaisePropertyChanged("_OM_State")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OfficeMaster_ID() As System.Guid
            Get
                Return Me._OfficeMaster_IDField
            End Get
            Set
                If (Me._OfficeMaster_IDField.Equals(value) <> true) Then
                    Me._OfficeMaster_IDField = value
                    Me.RaisePropertyChanged("_OfficeMaster_ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _PMContract() As System.Xml.Linq.XElement
            Get
                Return Me._PMContractField
            End Get
            Set
                ' Identity test on the XElement. Editing the element tree in place raises nothing,
                ' while assigning a parsed copy of the same XML raises the event.
                If (Object.ReferenceEquals(Me._PMContractField, value) <> true) Then
                    Me._PMContractField = value
                    Me.RaisePropertyChanged("_PMContract")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _QuickTags() As String
            Get
                Return Me._QuickTagsField
            End Get
            Set
                If (Object.ReferenceEquals(Me._QuickTagsField, value) <> true) Then
                    Me._QuickTagsField = value
                    Me.RaisePropertyChanged("_QuickTags")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Result() As String
            Get
                Return Me._ResultField
            End Get
            Set
                If (Object.ReferenceEquals(Me._ResultField, value) <> true) Then
                    Me._ResultField = value
                    Me.RaisePropertyChanged("_Result")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ServiceLevel() As Integer
            Get
                Return Me._ServiceLevelField
            End Get
            Set
                ' Value comparison on Integer, as for _Entity_Type.
                If (Me._ServiceLevelField.Equals(value) <> true) Then
                    Me._ServiceLevelField = value
                    Me.RaisePropertyChanged("_ServiceLevel")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Status() As Integer
            Get
                Return Me._StatusField
            End Get
            Set
                ' Value comparison on Integer, so repeating the same status code is silent.
                If (Me._StatusField.Equals(value) <> true) Then
                    Me._StatusField = value
                    Me.RaisePropertyChanged("_Status")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Tags() As OfficeMasterTagInfo()
            Get
                Return Me._TagsField
            End Get
            Set
                ' Tag arrays follow the same identity rule as the child arrays above.
                If (Object.ReferenceEquals(Me._TagsField, value) <> true) Then
                    Me._TagsField = value
                    Me.RaisePropertyChanged("_Tags")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Title() As String
            Get
                Return Me._TitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me._TitleField, value) <> true) Then
                    Me._TitleField = value
                    Me.RaisePropertyChanged("_Title")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' VB backs this event with a hidden field named PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every property setter funnels through here after storing its field, so listeners always
        ''' read the new value. The name passed must match the property name exactly, including the
        ''' leading underscore, or bindings keyed on the name will not update.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate to a local first means a handler removed on another thread
            ' between the test and the call cannot leave a Nothing reference to invoke.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the call is skipped entirely and no event arguments are
            ' allocated.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
        
        ''' <summary>
        ''' The contract name prefixes the enum with its owning class. EnumMember sets no Value, so
        ''' the names Draft and Published go on the wire as text, not as 0 and 1.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
         System.Runtime.Serialization.DataContractAttribute(Name:="OfficeMasterInfoCompressed.OfficeMasterState", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
        Public Enum OfficeMasterState As Integer
            
            ''' <summary>
            ''' Draft is the zero value, so a new OfficeMasterInfoCompressed starts in this state.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            Draft = 0
            
            ''' <summary>
            ''' Renaming this member changes the text on the wire, so the service would then fail to
            ''' match it.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            Published = 1
        End Enum
    End Class
    
    ''' <summary>
    ''' Unlike OfficeMasterInfoCompressed, every member here is optional. A message can omit any
    ''' element and the matching property keeps its default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ContentIndexOfficeMaster", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class ContentIndexOfficeMaster
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same extension-data handling as in OfficeMasterInfoCompressed: unknown elements survive
        ''' a round trip but are skipped by the field-based formatters.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets field-based deserialization accept data written before this field
        ''' existed, and the DataMember without IsRequired does the same for XML.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescriptionField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastModifiedByField As String
        
        ''' <summary>
        ''' The modified date travels as text and is never parsed here, so its format is whatever
        ''' the sender wrote.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastModifiedDateField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private QUAVOVEXCodeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private QUAVOVEXTitleField As String
        
        ''' <summary>
        ''' If the element is missing, OfficeMasterID is Guid.Empty, which cannot be told apart from
        ''' a real all-zero ID.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OfficeMasterIDField As System.Guid
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PublishedStatusField As String
        
        ''' <summary>
        ''' Tag is an array of plain strings. An absent element leaves it Nothing, not an empty
        ''' array.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TagField() As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdatesPendingField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UsedBySharedByField As String
        
        ''' <summary>
        ''' Same ExtensionData pattern as the other classes, filled and read only by the serializer.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Not required, so a missing Description element leaves the property Nothing without an
        ''' error.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastModifiedBy() As String
            Get
                Return Me.LastModifiedByField
            End Get
            Set
                ' Identity test on the string, as in the first class.
                If (Object.ReferenceEquals(Me.LastModifiedByField, value) <> true) Then
                    Me.LastModifiedByField = value
                    Me.RaisePropertyChanged("LastModifiedBy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastModifiedDate() As String
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                ' Because the date is a string, two texts naming the same moment in different
                ' formats count as a change.
                If (Object.ReferenceEquals(Me.LastModifiedDateField, value) <> true) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property QUAVOVEXCode() As String
            Get
                Return Me.QUAVOVEXCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.QUAVOVEXCodeField, value) <> true) Then
                    Me.QUAVOVEXCodeField = value
                    Me.RaisePropertyChanged("QUAVOVEXCode")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property QUAVOVEXTitle() As String
            Get
                Return Me.QUAVOVEXTitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.QUAVOVEXTitleField, value) <> true) Then
                    Me.QUAVOVEXTitleField = value
                    Me.RaisePropertyChanged("QUAVOVEXTitle")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OfficeMasterID() As System.Guid
            Get
                Return Me.OfficeMasterIDField
            End Get
            Set
                ' Guid value comparison, so resetting to the same ID is silent.
                If (Me.OfficeMasterIDField.Equals(value) <> true) Then
                    Me.OfficeMasterIDField = value
                    Me.RaisePropertyChanged("OfficeMasterID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property PublishedStatus() As String
            Get
                Return Me.PublishedStatusField
            End Get
            Set
                ' Published status is free text here, separate from the OfficeMasterState enum.
                If (Object.ReferenceEquals(Me.PublishedStatusField, value) <> true) Then
                    Me.PublishedStatusField = value
                    Me.RaisePropertyChanged("PublishedStatus")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Tag() As String()
            Get
                Return Me.TagField
            End Get
            Set
                ' Replacing the Tag array raises "Tag". Changing one of its strings in place
                ' raises nothing.
                If (Object.ReferenceEquals(Me.TagField, value) <> true) Then
                    Me.TagField = value
                    Me.RaisePropertyChanged("Tag")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdatesPending() As String
            Get
                Return Me.UpdatesPendingField
            End Get
            Set
                ' Identity comparison on the string, like the other text members.
                If (Object.ReferenceEquals(Me.UpdatesPendingField, value) <> true) Then
                    Me.UpdatesPendingField = value
                    Me.RaisePropertyChanged("UpdatesPending")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UsedBySharedBy() As String
            Get
                Return Me.UsedBySharedByField
            End Get
            Set
                ' Identity comparison on the string. Assigning Nothing over Nothing raises
                ' nothing.
                If (Object.ReferenceEquals(Me.UsedBySharedByField, value) <> true) Then
                    Me.UsedBySharedByField = value
                    Me.RaisePropertyChanged("UsedBySharedBy")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each class declares its own event and raiser. They share no base class, so a change to
        ''' notification must be made in all three.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same raiser as in the other classes. It copies the hidden event field before invoking so
        ''' a concurrent unsubscribe cannot cause a null call.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Bundles several arrays of related results in one required-member contract. Every element
    ''' must be present on the wire, though each may be nil.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SuperBoxInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class SuperBoxInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Single suggested-value result. It is compared by reference in its setter, like the other
        ''' object members.
        ''' </summary>
        Private _DefaultValueField As SuggestedValueResult
        
        ''' <summary>
        ''' Two arrays can carry office masters, one of full OfficeMasterInfo records and one of
        ''' compressed records. This class does not link or sync them, so each is filled or read on
        ''' its own.
        ''' </summary>
        Private _OfficeMastersField() As OfficeMasterInfo
        
        Private _OfficeMastersCompressedField() As OfficeMasterInfoCompressed
        
        ''' <summary>
        ''' clsOfficeValue items are passed through unchanged. Their meaning rests entirely on that
        ''' type's own members.
        ''' </summary>
        Private _OfficeValuesField() As clsOfficeValue
        
        ''' <summary>
        ''' The same EntityClassificationItem type as in OfficeMasterInfoCompressed, here as an
        ''' array.
        ''' </summary>
        Private _SuggestedClausesField() As EntityClassificationItem
        
        Private _SuggestedValueField As SuggestedValue
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Required member: deserialization fails if the element is missing, even though a nil
        ''' value is accepted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _DefaultValue() As SuggestedValueResult
            Get
                Return Me._DefaultValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me._DefaultValueField, value) <> true) Then
                    Me._DefaultValueField = value
                    Me.RaisePropertyChanged("_DefaultValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OfficeMasters() As OfficeMasterInfo()
            Get
                Return Me._OfficeMastersField
            End Get
            Set
                ' Replacing the array with another instance raises the event. Editing entries in
                ' place does not.
                If (Object.ReferenceEquals(Me._OfficeMastersField, value) <> true) Then
                    Me._OfficeMastersField = value
                    Me.RaisePropertyChanged("_OfficeMasters")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OfficeMastersCompressed() As OfficeMasterInfoCompressed()
            Get
                Return Me._OfficeMastersCompressedField
            End Get
            Set
                ' Each compressed record can hold its own ChildOfficeMasters, so this array may be
                ' the root of a deeper tree.
                If (Object.ReferenceEquals(Me._OfficeMastersCompressedField, value) <> true) Then
                    Me._OfficeMastersCompressedField = value
                    Me.RaisePropertyChanged("_OfficeMastersCompressed")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OfficeValues() As clsOfficeValue()
            Get
                Return Me._OfficeValuesField
            End Get
            Set
                ' Identity test, as for every array in these classes.
                If (Object.ReferenceEquals(Me._OfficeValuesField, value) <> true) Then
                    Me._OfficeValuesField = value
                    Me.RaisePropertyChanged("_OfficeValues")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _SuggestedClauses() As EntityClassificationItem()
            Get
                Return Me._SuggestedClausesField
            End Get
            Set
                ' Identity test. Assigning Nothing over an existing array raises
                ' "_SuggestedClauses".
                If (Object.ReferenceEquals(Me._SuggestedClausesField, value) <> true) Then
                    Me._SuggestedClausesField = value
                    Me.RaisePropertyChanged("_SuggestedClauses")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _SuggestedValue() As SuggestedValue
            Get
                Return Me._SuggestedValueField
            End Get
            Set
                ' The suggested value is compared by reference, so a changed copy must be assigned
                ' to notify listeners.
                If (Object.ReferenceEquals(Me._SuggestedValueField, value) <> true) Then
                    Me._SuggestedValueField = value
                    Me.RaisePropertyChanged("_SuggestedValue")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Declared separately in this class. Listeners attach per instance, and a nested object's
        ''' changes are not forwarded here.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same null-safe raise as in the two classes above. Only a differing assignment in one of
        ''' the six setters reaches this call.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
