' Defines three serializable data contracts for classification items: group, sub-group and work
' section. They carry identifiers, notation strings, titles and integer settings through
' DataContractSerializer. Each class keeps values in private backing fields and exposes them
' through properties marked as required data members. Every setter compares the incoming value
' with the stored one and, only when they differ, writes the field and calls the class's protected
' RaisePropertyChanged helper. Elements received from the wire that the contract does not declare
' are held in ExtensionData, so a read-then-write round trip keeps them. The classes have no
' methods beyond accessors and that helper, so no call order is required.
Option Strict On
Option Explicit On


Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The DataContract Name and Namespace strings fix the wire identity, so renaming this VB class
    ''' or moving it to another namespace does not change what the serializer reads or writes, but
    ''' editing either string breaks matching with the other side. DebuggerStepThrough makes the
    ''' debugger step over these accessors rather than into them. SerializableAttribute separately
    ''' allows field-based serialization of the same class.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GroupClassificationItem", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class GroupClassificationItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps this field out of field-based serialization. DataContractSerializer
        ''' fills and reads it through the ExtensionData property, storing undeclared elements so
        ''' they are written back when the object is serialized again.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Fields and properties are listed alphabetically, which matches the order
        ''' DataContractSerializer uses for members without an Order value. The XML element order
        ''' comes from that rule, not from declaration order, so reordering declarations changes
        ''' nothing on the wire.
        ''' </summary>
        Private ClauseTypesField As Integer
        
        Private FriendlyNotationField As String
        
        Private FriendlyNotationShortField As String
        
        Private GroupField As String
        
        ''' <summary>
        ''' Starts as Guid.Empty on an instance created in code. Because the setter compares by
        ''' value, assigning Guid.Empty to a fresh instance raises no notification.
        ''' </summary>
        Private GroupClassificationItemIDField As System.Guid
        
        Private GuidanceIDField As String
        
        Private NotationField As String
        
        Private ServiceLevelsField As Integer
        
        Private TitleField As String
        
        ''' <summary>
        ''' Nullable, so Nothing is a state distinct from zero. With the serializer's default
        ''' settings, Nothing is written as an element marked nil rather than left out, which still
        ''' satisfies IsRequired.
        ''' </summary>
        Private TypeField As System.Nullable(Of Integer)
        
        '''<summary>
        '''Gets or sets the extension data.
        '''</summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Stored with no comparison and no PropertyChanged, unlike the data properties, so
                ' listeners never hear about changes to the extension data.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes DataContractSerializer throw a SerializationException when an incoming
        ''' payload lacks this element. Every data member in these three classes carries the same
        ''' flag, so a sender that drops any one of them fails deserialization here. With no Name
        ''' given, the property name is the element name.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ClauseTypes() As Integer
            Get
                Return Me.ClauseTypesField
            End Get
            Set
                ' Integer.Equals compares values: setting 5 when 5 is stored neither writes nor
                ' notifies, while setting 6 writes the field and then notifies. During
                ' deserialization the serializer writes through setters like this one, but no
                ' handler can be attached to the new object yet, so no listener sees those
                ' assignments.
                If (Me.ClauseTypesField.Equals(value) <> true) Then
                    Me.ClauseTypesField = value
                    Me.RaisePropertyChanged("ClauseTypes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property FriendlyNotation() As String
            Get
                Return Me.FriendlyNotationField
            End Get
            Set
                ' Strings are compared by reference, not content. A different String instance
                ' holding the same text, such as one built at runtime equal to the stored "A",
                ' still replaces the field and raises PropertyChanged. Assigning the same
                ' instance, or Nothing over Nothing, does neither.
                If (Object.ReferenceEquals(Me.FriendlyNotationField, value) <> true) Then
                    Me.FriendlyNotationField = value
                    Me.RaisePropertyChanged("FriendlyNotation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property FriendlyNotationShort() As String
            Get
                Return Me.FriendlyNotationShortField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FriendlyNotationShortField, value) <> true) Then
                    Me.FriendlyNotationShortField = value
                    Me.RaisePropertyChanged("FriendlyNotationShort")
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
        Public Property GroupClassificationItemID() As System.Guid
            Get
                Return Me.GroupClassificationItemIDField
            End Get
            Set
                ' Guid.Equals compares the full 128-bit value, so an equal identifier from another
                ' source causes no write and no notification.
                If (Me.GroupClassificationItemIDField.Equals(value) <> true) Then
                    Me.GroupClassificationItemIDField = value
                    Me.RaisePropertyChanged("GroupClassificationItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property GuidanceID() As String
            Get
                Return Me.GuidanceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GuidanceIDField, value) <> true) Then
                    Me.GuidanceIDField = value
                    Me.RaisePropertyChanged("GuidanceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Notation() As String
            Get
                Return Me.NotationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NotationField, value) <> true) Then
                    Me.NotationField = value
                    Me.RaisePropertyChanged("Notation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ServiceLevels() As Integer
            Get
                Return Me.ServiceLevelsField
            End Get
            Set
                If (Me.ServiceLevelsField.Equals(value) <> true) Then
                    Me.ServiceLevelsField = value
                    Me.RaisePropertyChanged("ServiceLevels")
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
        Public Property Type() As System.Nullable(Of Integer)
            Get
                Return Me.TypeField
            End Get
            Set
                ' Nullable comparison treats two Nothing values as equal and Nothing against any
                ' value as different. Changing from Nothing to 0 notifies, while 0 to 0 does not.
                If (Me.TypeField.Equals(value) <> true) Then
                    Me.TypeField = value
                    Me.RaisePropertyChanged("Type")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Implements INotifyPropertyChanged. Binding code and other listeners attach here and
        ''' receive one call per effective change of a data property, with the property's name in
        ''' the arguments.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so a derived class can raise notifications for its own members. The string
        ''' passed becomes PropertyName in the arguments, so it must match the property name exactly
        ''' for name-based listeners to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached. Because each setter calls this
            ' after writing its field, a handler that reads the property sees the new value. The
            ' sender is Me, so one handler shared by many items can tell them apart.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Has the same members and change rules as GroupClassificationItem, plus SubGroup text, and
    ''' swaps the group identifier for its own. Its separate contract name means the two types are
    ''' not interchangeable on the wire even though most members match.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubGroupClassificationItem", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class SubGroupClassificationItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Backing fields again follow alphabetical order, matching the element order the
        ''' serializer produces for this contract.
        ''' </summary>
        Private ClauseTypesField As Integer
        
        Private FriendlyNotationField As String
        
        Private FriendlyNotationShortField As String
        
        Private GroupField As String
        
        Private GuidanceIDField As String
        
        Private NotationField As String
        
        Private ServiceLevelsField As Integer
        
        ''' <summary>
        ''' Stored beside the Group string; no code here relates the two values or checks that they
        ''' agree.
        ''' </summary>
        Private SubGroupField As String
        
        ''' <summary>
        ''' Identifier of this sub-group item. Unlike the group item, this class has no
        ''' GroupClassificationItemID field, so the only group information it carries is the Group
        ''' string.
        ''' </summary>
        Private SubGroupClassificationItemIDField As System.Guid
        
        Private TitleField As String
        
        Private TypeField As System.Nullable(Of Integer)
        
        '''<summary>
        '''Gets or sets the extension data.
        '''</summary>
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
        Public Property ClauseTypes() As Integer
            Get
                Return Me.ClauseTypesField
            End Get
            Set
                If (Me.ClauseTypesField.Equals(value) <> true) Then
                    Me.ClauseTypesField = value
                    Me.RaisePropertyChanged("ClauseTypes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property FriendlyNotation() As String
            Get
                Return Me.FriendlyNotationField
            End Get
            Set
                ' Same reference test as in the group item: copying an equal string that is a
                ' different instance from another object fires a notification even though the
                ' visible text is unchanged.
                If (Object.ReferenceEquals(Me.FriendlyNotationField, value) <> true) Then
                    Me.FriendlyNotationField = value
                    Me.RaisePropertyChanged("FriendlyNotation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property FriendlyNotationShort() As String
            Get
                Return Me.FriendlyNotationShortField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FriendlyNotationShortField, value) <> true) Then
                    Me.FriendlyNotationShortField = value
                    Me.RaisePropertyChanged("FriendlyNotationShort")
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
        Public Property GuidanceID() As String
            Get
                Return Me.GuidanceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GuidanceIDField, value) <> true) Then
                    Me.GuidanceIDField = value
                    Me.RaisePropertyChanged("GuidanceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Notation() As String
            Get
                Return Me.NotationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NotationField, value) <> true) Then
                    Me.NotationField = value
                    Me.RaisePropertyChanged("Notation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ServiceLevels() As Integer
            Get
                Return Me.ServiceLevelsField
            End Get
            Set
                If (Me.ServiceLevelsField.Equals(value) <> true) Then
                    Me.ServiceLevelsField = value
                    Me.RaisePropertyChanged("ServiceLevels")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SubGroup() As String
            Get
                Return Me.SubGroupField
            End Get
            Set
                ' A listener that treats each notification as a real edit should expect such
                ' events when values are copied from a separately deserialized item, because equal
                ' text in a different instance passes this test.
                If (Object.ReferenceEquals(Me.SubGroupField, value) <> true) Then
                    Me.SubGroupField = value
                    Me.RaisePropertyChanged("SubGroup")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SubGroupClassificationItemID() As System.Guid
            Get
                Return Me.SubGroupClassificationItemIDField
            End Get
            Set
                ' Guid.Empty is the only sign of an unset identifier here, since the class has no
                ' separate flag. Code needing that distinction must compare against Guid.Empty.
                If (Me.SubGroupClassificationItemIDField.Equals(value) <> true) Then
                    Me.SubGroupClassificationItemIDField = value
                    Me.RaisePropertyChanged("SubGroupClassificationItemID")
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
        Public Property Type() As System.Nullable(Of Integer)
            Get
                Return Me.TypeField
            End Get
            Set
                ' Assigning Nothing to a freshly created instance raises nothing, because the
                ' field already holds Nothing.
                If (Me.TypeField.Equals(value) <> true) Then
                    Me.TypeField = value
                    Me.RaisePropertyChanged("Type")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Largest of the three contracts. Besides its own WorkSection text and identifier, it holds
    ''' group and sub-group identifiers, names and guidance IDs, plus SourceDocumentInfo entries.
    ''' Nothing in this class keeps those values in step with separate GroupClassificationItem or
    ''' SubGroupClassificationItem objects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WorkSectionClassificationItem", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class WorkSectionClassificationItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ClauseTypesField As Integer
        
        Private FriendlyNotationField As String
        
        Private FriendlyNotationShortField As String
        
        Private GroupField As String
        
        ''' <summary>
        ''' Holds the same kind of value as GroupClassificationItem.GroupClassificationItemID. It
        ''' sits beside GroupName and GroupGuidanceID, which have no counterpart member in the group
        ''' item.
        ''' </summary>
        Private GroupClassificationItemIDField As System.Guid
        
        Private GroupGuidanceIDField As String
        
        Private GroupNameField As String
        
        Private GuidanceIDField As String
        
        Private NotationField As String
        
        Private ServiceLevelsField As Integer
        
        ''' <summary>
        ''' Holds SourceDocumentInfo contracts serialized inside this item. The field starts as
        ''' Nothing, and a required member that is Nothing is written as nil, so Nothing and an
        ''' empty array differ on the wire.
        ''' </summary>
        Private SourceDocumentsField() As SourceDocumentInfo
        
        Private SubGroupField As String
        
        ''' <summary>
        ''' Paired with SubGroupName and SubGroupGuidanceID, as the group identifier is paired with
        ''' GroupName and GroupGuidanceID. Each of the six is set independently, with no
        ''' cross-check.
        ''' </summary>
        Private SubGroupClassificationItemIDField As System.Guid
        
        Private SubGroupGuidanceIDField As String
        
        Private SubGroupNameField As String
        
        Private TitleField As String
        
        Private TypeField As System.Nullable(Of Integer)
        
        Private WorkSectionField As String
        
        Private WorkSectionClassificationItemIDField As System.Guid
        
        '''<summary>
        '''Gets or sets the extension data.
        '''</summary>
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
        Public Property ClauseTypes() As Integer
            Get
                Return Me.ClauseTypesField
            End Get
            Set
                ' Compared by value like the other integer members; ClauseTypes and ServiceLevels
                ' are plain Integer, so zero is both the default and a valid stored value.
                If (Me.ClauseTypesField.Equals(value) <> true) Then
                    Me.ClauseTypesField = value
                    Me.RaisePropertyChanged("ClauseTypes")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property FriendlyNotation() As String
            Get
                Return Me.FriendlyNotationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FriendlyNotationField, value) <> true) Then
                    Me.FriendlyNotationField = value
                    Me.RaisePropertyChanged("FriendlyNotation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property FriendlyNotationShort() As String
            Get
                Return Me.FriendlyNotationShortField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FriendlyNotationShortField, value) <> true) Then
                    Me.FriendlyNotationShortField = value
                    Me.RaisePropertyChanged("FriendlyNotationShort")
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
        Public Property GroupClassificationItemID() As System.Guid
            Get
                Return Me.GroupClassificationItemIDField
            End Get
            Set
                If (Me.GroupClassificationItemIDField.Equals(value) <> true) Then
                    Me.GroupClassificationItemIDField = value
                    Me.RaisePropertyChanged("GroupClassificationItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property GroupGuidanceID() As String
            Get
                Return Me.GroupGuidanceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GroupGuidanceIDField, value) <> true) Then
                    Me.GroupGuidanceIDField = value
                    Me.RaisePropertyChanged("GroupGuidanceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property GroupName() As String
            Get
                Return Me.GroupNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GroupNameField, value) <> true) Then
                    Me.GroupNameField = value
                    Me.RaisePropertyChanged("GroupName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property GuidanceID() As String
            Get
                Return Me.GuidanceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GuidanceIDField, value) <> true) Then
                    Me.GuidanceIDField = value
                    Me.RaisePropertyChanged("GuidanceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Notation() As String
            Get
                Return Me.NotationField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NotationField, value) <> true) Then
                    Me.NotationField = value
                    Me.RaisePropertyChanged("Notation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ServiceLevels() As Integer
            Get
                Return Me.ServiceLevelsField
            End Get
            Set
                If (Me.ServiceLevelsField.Equals(value) <> true) Then
                    Me.ServiceLevelsField = value
                    Me.RaisePropertyChanged("ServiceLevels")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The getter returns the stored array itself. Callers who change its elements alter this
        ''' object without any PropertyChanged; only assigning a different array notifies.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceDocuments() As SourceDocumentInfo()
            Get
                Return Me.SourceDocumentsField
            End Get
            Set
                ' Arrays are compared by reference: a new array with identical contents raises
                ' PropertyChanged, while assigning the same array back after editing it does not.
                If (Object.ReferenceEquals(Me.SourceDocumentsField, value) <> true) Then
                    Me.SourceDocumentsField = value
                    Me.RaisePropertyChanged("SourceDocuments")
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
        Public Property SubGroupClassificationItemID() As System.Guid
            Get
                Return Me.SubGroupClassificationItemIDField
            End Get
            Set
                If (Me.SubGroupClassificationItemIDField.Equals(value) <> true) Then
                    Me.SubGroupClassificationItemIDField = value
                    Me.RaisePropertyChanged("SubGroupClassificationItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SubGroupGuidanceID() As String
            Get
                Return Me.SubGroupGuidanceIDField
            End Get
            Set
                ' Reference test as for every string member, so a guidance ID copied from a
                ' GroupClassificationItem or SubGroupClassificationItem notifies here unless it is
                ' the same instance.
                If (Object.ReferenceEquals(Me.SubGroupGuidanceIDField, value) <> true) Then
                    Me.SubGroupGuidanceIDField = value
                    Me.RaisePropertyChanged("SubGroupGuidanceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SubGroupName() As String
            Get
                Return Me.SubGroupNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SubGroupNameField, value) <> true) Then
                    Me.SubGroupNameField = value
                    Me.RaisePropertyChanged("SubGroupName")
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
        Public Property Type() As System.Nullable(Of Integer)
            Get
                Return Me.TypeField
            End Get
            Set
                If (Me.TypeField.Equals(value) <> true) Then
                    Me.TypeField = value
                    Me.RaisePropertyChanged("Type")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WorkSection() As String
            Get
                Return Me.WorkSectionField
            End Get
            Set
                ' WorkSection text and the WorkSectionClassificationItemID below are the only
                ' members that differ in kind from the group and sub-group fields above.
                If (Object.ReferenceEquals(Me.WorkSectionField, value) <> true) Then
                    Me.WorkSectionField = value
                    Me.RaisePropertyChanged("WorkSection")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WorkSectionClassificationItemID() As System.Guid
            Get
                Return Me.WorkSectionClassificationItemIDField
            End Get
            Set
                ' Value comparison on the third identifier this item carries; setting all three
                ' does not check that they refer to related items.
                If (Me.WorkSectionClassificationItemIDField.Equals(value) <> true) Then
                    Me.WorkSectionClassificationItemIDField = value
                    Me.RaisePropertyChanged("WorkSectionClassificationItemID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each of the 19 data properties in this class raises through this event under its own
        ''' name; ExtensionData does not.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Each call builds new event arguments holding only the name. Listeners must read the
            ' property to learn the value, and for SourceDocuments they receive the current array
            ' reference.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
