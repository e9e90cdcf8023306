' Defines two data contracts exchanged with the online service: OfficeMasterInfo, a record that
' nests arrays of related objects, including further OfficeMasterInfo instances, and
' OfficeMasterLinkInfo, a small set of Guid keys and a flag. Each public property wraps one
' private field, and the data contract serializer reads and writes through those properties.
' Incoming elements the class does not declare are kept in ExtensionData, so they are written back
' out when the object is serialized again. Every setter compares the new value with the stored one
' and acts only when they differ: it stores the value, then raises PropertyChanged with the
' property's own name. State lives per instance, with no shared fields, and no call order is
' required beyond setting properties.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The DataContract name and namespace, not the Visual Basic class name, decide the XML element
    ''' names in messages, so changing either attribute argument changes what the service must send
    ''' and accept. DebuggerStepThrough makes step-into skip over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OfficeMasterInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Public Class OfficeMasterInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized makes the field-based Serializable formatters skip this field. The data
        ''' contract serializer fills and writes it through the IExtensibleDataObject interface
        ''' instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Each array field starts as Nothing. Nothing and a zero-length array are distinct, and
        ''' the serializer writes Nothing as a nil element rather than leaving the element out.
        ''' </summary>
        Private ChildQUAVOVEXField() As EntityInfo
        
        Private ChildOMLinksField() As OfficeMasterLinkInfo
        
        ''' <summary>
        ''' Holding OfficeMasterInfo instances makes this a tree. The serializer walks the children
        ''' recursively and does not track references, so an instance shared by two parents is
        ''' written twice, and an instance reachable from itself makes serialization throw.
        ''' </summary>
        Private ChildOfficeMastersField() As OfficeMasterInfo
        
        ''' <summary>
        ''' OptionalField lets the Serializable formatters accept a stream that lacks this field. It
        ''' pairs with the DataMember on CurrentServerTime, which omits IsRequired; that is the only
        ''' member in this class not marked required.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CurrentServerTimeField As System.Nullable(Of Date)
        
        Private ValGuidanceField() As ValidateGuidance
        
        Private ValResultField() As ValidateResult
        
        ''' <summary>
        ''' XElement members carry raw XML, which the serializer embeds inside the member element
        ''' instead of mapping it to a contract.
        ''' </summary>
        Private _BodyXmlField As System.Xml.Linq.XElement
        
        ''' <summary>
        ''' _CheckedOutBy, _CheckedOutDate and _CheckedOutMachineName are separate fields, and no
        ''' code here ties them together, so each may be Nothing independently of the others.
        ''' </summary>
        Private _CheckedOutByField As String
        
        Private _CheckedOutDateField As System.Nullable(Of Date)
        
        Private _CheckedOutMachineNameField As String
        
        Private _ClassificationField As String
        
        Private _Clause_NumberField As String
        
        Private _CreatedByField As String
        
        ''' <summary>
        ''' Non-nullable Date fields hold Date.MinValue until assigned, and that value is still
        ''' written because the member is required. Only the Nullable Date members can express "no
        ''' date".
        ''' </summary>
        Private _CreatedDateField As Date
        
        ''' <summary>
        ''' _Entity_Type, _ServiceLevel and _Status are plain Integers with no range checks here, so
        ''' any Integer is stored and sent.
        ''' </summary>
        Private _Entity_TypeField As Integer
        
        Private _IsReadOnlyField As Boolean
        
        Private _LastModifiedByField As String
        
        Private _LastModifiedByDIDField As String
        
        Private _LastModifiedDateField As Date
        
        Private _LastQUAVOVEXValidatedDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' A single nested contract object. It may be Nothing, in which case a nil element is sent.
        ''' </summary>
        Private _QUAVOVEXEntityClassificationItemField As EntityClassificationItem
        
        Private _QUAVOVEX_IDField As System.Guid
        
        ''' <summary>
        ''' An unassigned instance reads Draft, because Draft is 0, the value an enum field holds
        ''' before any assignment.
        ''' </summary>
        Private _OM_StateField As OfficeMasterState
        
        Private _OfficeMaster_IDField As System.Guid
        
        Private _PMContractField As System.Xml.Linq.XElement
        
        Private _QuickTagsField As String
        
        Private _ResultField As String
        
        Private _ServiceLevelField As Integer
        
        Private _StatusField As Integer
        
        ''' <summary>
        ''' _Tags holds tag objects while _QuickTags holds a String, and nothing in this class
        ''' derives one from the other or keeps them in step.
        ''' </summary>
        Private _TagsField() As OfficeMasterTagInfo
        
        Private _TitleField As String
        
        ''' <summary>
        ''' After an instance is deserialized and later serialized again, whatever was captured here
        ''' is written back out. Replacing or clearing it drops the unrecognised members from the
        ''' outgoing message.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization throw a SerializationException when the ChildQUAVOVEX
        ''' element is absent. An element marked nil is accepted and leaves the property Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ChildQUAVOVEX() As EntityInfo()
            Get
                Return Me.ChildQUAVOVEXField
            End Get
            Set
                ' Arrays compare by reference. Assigning the same array after changing its
                ' elements raises nothing, while a new array with identical contents raises
                ' PropertyChanged.
                If (Object.ReferenceEquals(Me.ChildQUAVOVEXField, value) <> true) Then
                    ' The field is updated before the event is raised, so a handler reading
                    ' ChildQUAVOVEX already sees the new array.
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
                If (Object.ReferenceEquals(Me.ChildOMLinksField, value) <> true) Then
                    Me.ChildOMLinksField = value
                    Me.RaisePropertyChanged("ChildOMLinks")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ChildOfficeMasters() As OfficeMasterInfo()
            Get
                Return Me.ChildOfficeMastersField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ChildOfficeMastersField, value) <> true) Then
                    ' Assigning Nothing removes every child from this node, and the serializer
                    ' then writes a nil ChildOfficeMasters element.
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
                ' Nullable(Of Date).Equals treats two Nothing values as equal and Nothing versus a
                ' date as different. Clearing a value that is already Nothing therefore raises
                ' nothing.
                If (Me.CurrentServerTimeField.Equals(value) <> true) Then
                    Me.CurrentServerTimeField = value
                    Me.RaisePropertyChanged("CurrentServerTime")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same required-array rule as ChildQUAVOVEX: the element must be present in the message,
        ''' though it may be nil.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ValGuidance() As ValidateGuidance()
            Get
                Return Me.ValGuidanceField
            End Get
            Set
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
        Public Property _BodyXml() As System.Xml.Linq.XElement
            Get
                Return Me._BodyXmlField
            End Get
            Set
                ' Because the comparison is by reference, edits made in place to the stored
                ' XElement never raise PropertyChanged. Only assigning a different element object
                ' does.
                If (Object.ReferenceEquals(Me._BodyXmlField, value) <> true) Then
                    Me._BodyXmlField = value
                    Me.RaisePropertyChanged("_BodyXml")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CheckedOutBy() As String
            Get
                Return Me._CheckedOutByField
            End Get
            Set
                ' Strings compare by reference, not by text. A different String instance with the
                ' same characters, for example one built by concatenation, passes this test and
                ' raises PropertyChanged even though the text is unchanged.
                If (Object.ReferenceEquals(Me._CheckedOutByField, value) <> true) Then
                    Me._CheckedOutByField = value
                    Me.RaisePropertyChanged("_CheckedOutBy")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable yet required: the element must appear in every message, but it may be nil,
        ''' which deserializes to Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CheckedOutDate() As System.Nullable(Of Date)
            Get
                Return Me._CheckedOutDateField
            End Get
            Set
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
                ' No trimming or validation happens here. Any String is stored and sent as given,
                ' including Nothing or an empty string.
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
                ' Date.Equals compares ticks and ignores Kind. Assigning the same instant with a
                ' different Kind, such as Utc instead of Local, counts as unchanged, so the field
                ' keeps its old Kind and no event is raised.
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
                ' Value types compare by value through Equals. For example, setting _Entity_Type
                ' from 3 to 3 stores and raises nothing, while changing it from 3 to 4 does both.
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
                ' _IsReadOnly is only stored and reported. No setter in this class consults it, so
                ' it does not block changes to any other property.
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
        Public Property _LastModifiedByDID() As String
            Get
                Return Me._LastModifiedByDIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._LastModifiedByDIDField, value) <> true) Then
                    Me._LastModifiedByDIDField = value
                    Me.RaisePropertyChanged("_LastModifiedByDID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _LastModifiedDate() As Date
            Get
                Return Me._LastModifiedDateField
            End Get
            Set
                ' Same tick-only comparison as _CreatedDate, so updating the timestamp to an equal
                ' instant raises nothing.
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
                ' Moving between Nothing and a date always raises the event. Between two dates,
                ' the tick-only Date comparison decides.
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
                ' Guid is a value type whose Equals compares its full contents, so assigning a
                ' copy of the current ID stores and raises nothing.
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
                ' Equals compares the enum's underlying Integer and its type. Changing Draft to
                ' Published raises the event, while Published to Published does not.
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
                If (Object.ReferenceEquals(Me._PMContractField, value) <> true) Then
                    Me._PMContractField = value
                    Me.RaisePropertyChanged("_PMContract")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Stored as a single String alongside the structured _Tags array. Setting one never
        ''' updates the other.
        ''' </summary>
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
        ''' RaiseEvent does nothing when no handler is attached, so setters behave the same before
        ''' anyone subscribes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The method is Protected, so a derived class can raise the notification for its own
        ''' properties. Handlers run synchronously on the setter's thread before the setter returns,
        ''' and listeners identify the changed property by the exact name string passed here.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
        
        ''' <summary>
        ''' The contract name includes the outer class name, so in messages the enum is identified
        ''' as OfficeMasterInfo.OfficeMasterState.
        ''' </summary>
        <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
         System.Runtime.Serialization.DataContractAttribute(Name:="OfficeMasterInfo.OfficeMasterState", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
        Public Enum OfficeMasterState As Integer
            
            ''' <summary>
            ''' EnumMember makes each value travel as its name, so renaming a member changes the
            ''' messages. An Integer that matches no listed member cannot be serialized, and the
            ''' serializer throws.
            ''' </summary>
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            Draft = 0
            
            <System.Runtime.Serialization.EnumMemberAttribute()>  _
            Published = 1
        End Enum
    End Class
    
    ''' <summary>
    ''' Follows the same contract pattern as OfficeMasterInfo: every property is required, change
    ''' detection runs per property, and unknown incoming members land in ExtensionData.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OfficeMasterLinkInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Public Class OfficeMasterLinkInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' _IsOM defaults to False, and no code here ties it to which ID fields are filled.
        ''' </summary>
        Private _IsOMField As Boolean
        
        Private _QUAVOVEX_IDField As System.Guid
        
        Private _OM_IDField As System.Guid
        
        ''' <summary>
        ''' The only array member of this class. It may be Nothing, empty or hold repeated Guids,
        ''' since nothing here checks its length or duplicates.
        ''' </summary>
        Private _ParentKW_IDsField() As System.Guid
        
        Private _Parent_IDField As System.Guid
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _IsOM() As Boolean
            Get
                Return Me._IsOMField
            End Get
            Set
                If (Me._IsOMField.Equals(value) <> true) Then
                    Me._IsOMField = value
                    Me.RaisePropertyChanged("_IsOM")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _QUAVOVEX_ID() As System.Guid
            Get
                Return Me._QUAVOVEX_IDField
            End Get
            Set
                If (Me._QUAVOVEX_IDField.Equals(value) <> true) Then
                    Me._QUAVOVEX_IDField = value
                    Me.RaisePropertyChanged("_QUAVOVEX_ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OM_ID() As System.Guid
            Get
                Return Me._OM_IDField
            End Get
            Set
                If (Me._OM_IDField.Equals(value) <> true) Then
                    Me._OM_IDField = value
                    Me.RaisePropertyChanged("_OM_ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ParentKW_IDs() As System.Guid()
            Get
                Return Me._ParentKW_IDsField
            End Get
            Set
                ' Replacing elements inside the existing array raises nothing, so assign a new
                ' array to notify listeners.
                If (Object.ReferenceEquals(Me._ParentKW_IDsField, value) <> true) Then
                    Me._ParentKW_IDsField = value
                    Me.RaisePropertyChanged("_ParentKW_IDs")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Parent_ID() As System.Guid
            Get
                Return Me._Parent_IDField
            End Get
            Set
                If (Me._Parent_IDField.Equals(value) <> true) Then
                    Me._Parent_IDField = value
                    Me.RaisePropertyChanged("_Parent_ID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This class declares its own event and raiser, separate from OfficeMasterInfo's, so
        ''' subscribers must attach to each object they watch.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
