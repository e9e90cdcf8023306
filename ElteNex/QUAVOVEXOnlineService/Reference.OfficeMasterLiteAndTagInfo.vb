' Defines two data contract classes that a DataContractSerializer maps to and from the service's
' NextGenOnlineServices schema: a light office master record and the tag records it carries in an
' array. Each property setter first compares the new value with the stored one. Only when they
' differ does it store the value and raise PropertyChanged with the property's exact name, so
' bound views refresh only on a real change. Both classes implement IExtensibleDataObject, so
' elements the contract does not know are kept in ExtensionData and written back out when the
' object is sent again. OfficeMasterInfoLite also adds a read-only Type view of _Entity_Type for
' its callers.
Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The serializer matches elements by the Name and Namespace given here, not by the VB class
    ''' name, so renaming the class is harmless but changing these strings breaks the wire format.
    ''' DebuggerStepThrough makes the debugger step over these accessors.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OfficeMasterInfoLite", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class OfficeMasterInfoLite
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this field out of formatter serialization, which
        ''' SerializableAttribute enables. The data contract serializer fills it through the
        ''' ExtensionData property instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets formatter deserialization accept older streams that lack this field.
        ''' Its DataMember below also omits IsRequired, so an incoming message without IsUserCreated
        ''' still deserializes and leaves it False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsUserCreatedField As Boolean
        
        ''' <summary>
        ''' The data contract is declared on the properties, not on these backing fields. The
        ''' serializer therefore goes through each setter, and every deserialized value can raise
        ''' PropertyChanged.
        ''' </summary>
        Private _CheckedOutByField As String
        
        ''' <summary>
        ''' Nullable, so a message that carries no check-out date leaves this field as Nothing
        ''' rather than a default Date.
        ''' </summary>
        Private _CheckedOutDateField As System.Nullable(Of Date)
        
        Private _ClassificationField As String
        
        Private _Clause_NumberField As String
        
        Private _Entity_TypeField As Integer
        
        Private _HasChildrenField As Integer
        
        Private _HasParentsField As Integer
        
        Private _IsDraftField As Boolean
        
        Private _IsReadOnlyField As Boolean
        
        Private _LastModifiedByField As String
        
        Private _LastModifiedDateField As System.Nullable(Of Date)
        
        Private _NeedsValidateField As Boolean
        
        Private _OfficeMaster_IDField As System.Guid
        
        ''' <summary>
        ''' The setter compares references, so assigning a new XElement with identical content still
        ''' raises a change. Editing nodes inside the current element raises nothing.
        ''' </summary>
        Private _PMContractField As Global.System.Xml.Linq.XElement
        
        Private _QuickTagsField As String
        
        Private _ServiceLevelBitwiseField As Integer
        
        ''' <summary>
        ''' The whole array is replaced through the setter. Changing an element or an item's
        ''' property in place raises no change on this object.
        ''' </summary>
        Private _TagsField() As OfficeMasterTagInfo
        
        Private _TitleField As String
        
        ''' <summary>
        ''' The getter and setter do no comparison and raise no event. Browsable(False) hides the
        ''' property from property grids.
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsUserCreated() As Boolean
            Get
                Return Me.IsUserCreatedField
            End Get
            Set
                ' Equals on a Boolean compares values, so assigning the value already held is a
                ' no-op and raises no event.
                If (Me.IsUserCreatedField.Equals(value) <> true) Then
                    Me.IsUserCreatedField = value
                    Me.RaisePropertyChanged("IsUserCreated")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes the serializer reject an incoming message that has no _CheckedOutBy
        ''' element, even an empty one. The same holds for every member marked IsRequired below.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _CheckedOutBy() As String
            Get
                Return Me._CheckedOutByField
            End Get
            Set
                ' Strings are compared by reference, not by text. A different instance with equal
                ' text still counts as a change and raises the event, while Nothing over Nothing
                ' does not.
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
                ' Nullable Equals treats Nothing and Nothing as equal and Nothing against any date
                ' as unequal. Setting Nothing over Nothing raises no event, but Nothing over a
                ' stored date does.
                If (Me._CheckedOutDateField.Equals(value) <> true) Then
                    Me._CheckedOutDateField = value
                    Me.RaisePropertyChanged("_CheckedOutDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Classification() As String
            Get
                Return Me._ClassificationField
            End Get
            Set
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
        Public Property _Entity_Type() As Integer
            Get
                Return Me._Entity_TypeField
            End Get
            Set
                If (Me._Entity_TypeField.Equals(value) <> true) Then
                    Me._Entity_TypeField = value
                    Me.RaisePropertyChanged("_Entity_Type")
                End If
            End Set
        End Property

        ''' <summary>The clause type the navigator filters on: _Entity_Type under the name its callers use.</summary>
        Public ReadOnly Property Type() As System.Nullable(Of Integer)
            Get
                ' Widening the Integer to Nullable(Of Integer) means this never returns Nothing.
                ' It has no DataMember and no setter, so it is not serialized. Setting
                ' _Entity_Type raises a change only for the name "_Entity_Type", never for "Type".
                Return Me._Entity_TypeField
            End Get
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _HasChildren() As Integer
            Get
                Return Me._HasChildrenField
            End Get
            Set
                ' Like _HasParents, this is an Integer rather than a Boolean. The setter compares
                ' values, so any change, including from 1 to 2, raises the event.
                If (Me._HasChildrenField.Equals(value) <> true) Then
                    Me._HasChildrenField = value
                    Me.RaisePropertyChanged("_HasChildren")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _HasParents() As Integer
            Get
                Return Me._HasParentsField
            End Get
            Set
                If (Me._HasParentsField.Equals(value) <> true) Then
                    Me._HasParentsField = value
                    Me.RaisePropertyChanged("_HasParents")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _IsDraft() As Boolean
            Get
                Return Me._IsDraftField
            End Get
            Set
                If (Me._IsDraftField.Equals(value) <> true) Then
                    Me._IsDraftField = value
                    Me.RaisePropertyChanged("_IsDraft")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _IsReadOnly() As Boolean
            Get
                Return Me._IsReadOnlyField
            End Get
            Set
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
        Public Property _LastModifiedDate() As System.Nullable(Of Date)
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
        Public Property _NeedsValidate() As Boolean
            Get
                Return Me._NeedsValidateField
            End Get
            Set
                If (Me._NeedsValidateField.Equals(value) <> true) Then
                    Me._NeedsValidateField = value
                    Me.RaisePropertyChanged("_NeedsValidate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OfficeMaster_ID() As System.Guid
            Get
                Return Me._OfficeMaster_IDField
            End Get
            Set
                ' Guid Equals compares the 128-bit value, so assigning an equal Guid parsed from
                ' another source raises no event.
                If (Me._OfficeMaster_IDField.Equals(value) <> true) Then
                    Me._OfficeMaster_IDField = value
                    Me.RaisePropertyChanged("_OfficeMaster_ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _PMContract() As Global.System.Xml.Linq.XElement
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
        Public Property _ServiceLevelBitwise() As Integer
            Get
                Return Me._ServiceLevelBitwiseField
            End Get
            Set
                ' The stored value is kept exactly as given; no bit masking or range check happens
                ' here.
                If (Me._ServiceLevelBitwiseField.Equals(value) <> true) Then
                    Me._ServiceLevelBitwiseField = value
                    Me.RaisePropertyChanged("_ServiceLevelBitwise")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Tags() As OfficeMasterTagInfo()
            Get
                Return Me._TagsField
            End Get
            Set
                ' Same reference check as the other array and string members: assigning the same
                ' array instance again is silent.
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
        ''' Raised only through RaisePropertyChanged from the setters below. ExtensionData never
        ''' raises it.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The name passed must match the property's declared name, including the leading
        ''' underscore, for binding to pick it up. If no handler is attached, RaiseEvent does
        ''' nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One tag entry as the service sends it. It uses the same schema namespace as
    ''' OfficeMasterInfoLite, so both deserialize inside one message. It keeps the same
    ''' compare-then-notify setter pattern and extension data handling.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OfficeMasterTagInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class OfficeMasterTagInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private _CreatedByField As String
        
        ''' <summary>
        ''' Unlike the dates in OfficeMasterInfoLite, this is a plain Date. A new instance therefore
        ''' holds Date.MinValue until it is set or deserialized.
        ''' </summary>
        Private _CreatedDateField As Date
        
        Private _TagField As String
        
        Private _Tag_IDField As System.Guid
        
        ''' <summary>
        ''' Nullable, so Nothing and zero stay distinct: a count the service leaves empty is not
        ''' read as zero.
        ''' </summary>
        Private _UsedByCountField As System.Nullable(Of Integer)
        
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
        Public Property _CreatedBy() As String
            Get
                Return Me._CreatedByField
            End Get
            Set
                ' Reference comparison again: equal text held in a new string instance is reported
                ' as a change.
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
                ' Equals on Date compares the stored value, so assigning the same instant again
                ' raises no event.
                If (Me._CreatedDateField.Equals(value) <> true) Then
                    Me._CreatedDateField = value
                    Me.RaisePropertyChanged("_CreatedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Tag() As String
            Get
                Return Me._TagField
            End Get
            Set
                If (Object.ReferenceEquals(Me._TagField, value) <> true) Then
                    Me._TagField = value
                    Me.RaisePropertyChanged("_Tag")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Tag_ID() As System.Guid
            Get
                Return Me._Tag_IDField
            End Get
            Set
                ' Value comparison. Resetting the id to the same Guid is silent, while any
                ' different Guid, including Guid.Empty, raises the event.
                If (Me._Tag_IDField.Equals(value) <> true) Then
                    Me._Tag_IDField = value
                    Me.RaisePropertyChanged("_Tag_ID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _UsedByCount() As System.Nullable(Of Integer)
            Get
                Return Me._UsedByCountField
            End Get
            Set
                ' Nullable comparison: going from Nothing to 0 raises the event, because Nothing
                ' and 0 are not equal here. Going from 0 to 0 is silent.
                If (Me._UsedByCountField.Equals(value) <> true) Then
                    Me._UsedByCountField = value
                    Me.RaisePropertyChanged("_UsedByCount")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Separate from the event on OfficeMasterInfoLite. A listener on a record is not told when
        ''' a tag inside its _Tags array changes; it must subscribe to each tag.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Builds fresh event arguments on each call with the property name given by the setter.
        ''' With no subscribers, nothing happens.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
