' Defines three data contracts that carry data to and from the online service:
' EntityClassificationItem, a flat record of one classification entry with its group, sub-group
' and work-section links; WebServiceInfo, a pair of version strings; and GetTitleInfo, a container
' of arrays of classification items and two other item types. Each class pairs a private backing
' field with a public property marked as a data member, which the DataContractSerializer reads and
' writes. Each property setter stores the new value and calls RaisePropertyChanged only when it
' differs from the stored one, so bound views see each real change once. Elements the contract
' does not recognize are kept in ExtensionData, so a read-then-write round trip keeps them. No
' state is shared between instances, and no call order is needed beyond setting properties.
Imports System.Runtime.Serialization

Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The contract name and namespace set here, not the CLR class name, decide how the element is
    ''' named on the wire, so changing either breaks matching with the service. The debugger
    ''' attribute makes the debugger step over these simple accessors.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EntityClassificationItem", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class EntityClassificationItem
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Marked NonSerialized, so field-based formatters skip it. Only the DataContractSerializer
        ''' fills it, with elements it could not map to a member.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Guid fields start as Guid.Empty until a setter or the serializer assigns them.
        ''' </summary>
        Private ClauseIDField As System.Guid
        
        Private ClauseNumberField As String
        
        ''' <summary>
        ''' Integer fields start at 0. Because the member is required, a deserialized value comes
        ''' from the message, not from this default.
        ''' </summary>
        Private EntitySortOrderField As Integer
        
        Private FriendlyNotationField As String
        
        Private FriendlyNotationShortField As String
        
        Private GroupField As String
        
        Private GroupClassificationItemIDField As System.Guid
        
        Private GroupGuidanceIDField As String
        
        Private GroupNameField As String
        
        Private GuidanceIDField As String
        
        ''' <summary>
        ''' Nullable fields start as Nothing, which is written as a nil element. Nothing is distinct
        ''' from False or 0, so "not given" stays separate from a real value.
        ''' </summary>
        Private IsClassificationVisibleField? As Boolean
        
        Private IsHeadingField? As Boolean
        
        Private IsOfficeMasterField? As Boolean
        
        Private IsScheduleField? As Boolean
        
        Private LastModifiedField? As Date
        
        Private LastModifiedDateField? As Date
        
        Private LinkSortOrderField As Integer
        
        Private LinkTitleField As String
        
        Private QUAVOVEXPlusIDField As String
        
        Private NotationField As String
        
        ''' <summary>
        ''' Array fields start as Nothing, not as empty arrays, so callers must check for Nothing
        ''' before reading Length.
        ''' </summary>
        Private OfficeMasterTagsField() As String
        
        Private PrimaryClassificationItemIDField As System.Guid
        
        Private SourceDocumentsField() As SourceDocumentInfo
        
        Private SourceIDField? As Integer
        
        Private SubGroupField As String
        
        Private SubGroupClassificationItemIDField As System.Guid
        
        Private SubGroupGuidanceIDField As String
        
        Private SubGroupNameField As String
        
        Private TitleField As String
        
        Private TypeField? As Integer
        
        Private WorkSectionField As String
        
        Private WorkSectionClassificationItemIDField As System.Guid
        
        Private WorkSectionGuidanceIDField As String
        
        Private WorkSectionNameField As String
        
        ''' <summary>
        ''' Raised by RaisePropertyChanged from every data-member setter except ExtensionData.
        ''' </summary>
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''Gets or sets additional data that is not recognized as belonging to the data contract.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Storing extension data raises no PropertyChanged, so data binding never sees it
                ' change.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialization throw a SerializationException when the element is
        ''' missing. Every data member of this class is required, so a message lacking any one of
        ''' them fails instead of leaving that field at its default.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ClauseID() As System.Guid
            Get
                Return Me.ClauseIDField
            End Get
            Set
                ' Guid.Equals compares by value, so assigning an equal Guid stores nothing and
                ' raises no event.
                If (Me.ClauseIDField.Equals(value) <> true) Then
                    Me.ClauseIDField = value
                    Me.RaisePropertyChanged("ClauseID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ClauseNumber() As String
            Get
                Return Me.ClauseNumberField
            End Get
            Set
                ' Strings are compared by reference, not by content. For example, assigning "A1"
                ' built as a different instance from the stored "A1" still stores it and raises
                ' the event. Assigning Nothing when the field already holds Nothing raises
                ' nothing.
                If (Object.ReferenceEquals(Me.ClauseNumberField, value) <> true) Then
                    Me.ClauseNumberField = value
                    ' The literal must match the property name exactly; renaming the property
                    ' without changing this string leaves bindings listening for a name that is
                    ' never raised.
                    Me.RaisePropertyChanged("ClauseNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property EntitySortOrder() As Integer
            Get
                Return Me.EntitySortOrderField
            End Get
            Set
                ' Integer.Equals compares values, so setting 5 over 5 is a no-op.
                If (Me.EntitySortOrderField.Equals(value) <> true) Then
                    Me.EntitySortOrderField = value
                    Me.RaisePropertyChanged("EntitySortOrder")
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
        
        ''' <summary>
        ''' Brackets let the keyword serve as an identifier. The data member and the notification
        ''' both use the plain name "Group".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property [Group]() As String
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
        
        ''' <summary>
        ''' A required nullable member must be present in the message but may be nil, which
        ''' deserializes to Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsClassificationVisible() As Boolean?
            Get
                Return Me.IsClassificationVisibleField
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal, so Nothing over Nothing
                ' raises no event. Nothing to False does raise one, because only one side has a
                ' value, and False over False does not.
                If (Me.IsClassificationVisibleField.Equals(value) <> true) Then
                    Me.IsClassificationVisibleField = value
                    Me.RaisePropertyChanged("IsClassificationVisible")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsHeading() As Boolean?
            Get
                Return Me.IsHeadingField
            End Get
            Set
                If (Me.IsHeadingField.Equals(value) <> true) Then
                    Me.IsHeadingField = value
                    Me.RaisePropertyChanged("IsHeading")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsOfficeMaster() As Boolean?
            Get
                Return Me.IsOfficeMasterField
            End Get
            Set
                If (Me.IsOfficeMasterField.Equals(value) <> true) Then
                    Me.IsOfficeMasterField = value
                    Me.RaisePropertyChanged("IsOfficeMaster")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsSchedule() As Boolean?
            Get
                Return Me.IsScheduleField
            End Get
            Set
                If (Me.IsScheduleField.Equals(value) <> true) Then
                    Me.IsScheduleField = value
                    Me.RaisePropertyChanged("IsSchedule")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModified() As Date?
            Get
                Return Me.LastModifiedField
            End Get
            Set
                ' Date equality compares ticks only, so a new value that differs from the stored
                ' one only in DateTimeKind is treated as unchanged and is not stored.
                If (Me.LastModifiedField.Equals(value) <> true) Then
                    Me.LastModifiedField = value
                    Me.RaisePropertyChanged("LastModified")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedDate() As Date?
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                ' Compared the same way as LastModified: equal ticks with a different Kind leave
                ' the field and its notification untouched.
                If (Me.LastModifiedDateField.Equals(value) <> true) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LinkSortOrder() As Integer
            Get
                Return Me.LinkSortOrderField
            End Get
            Set
                If (Me.LinkSortOrderField.Equals(value) <> true) Then
                    Me.LinkSortOrderField = value
                    Me.RaisePropertyChanged("LinkSortOrder")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LinkTitle() As String
            Get
                Return Me.LinkTitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LinkTitleField, value) <> true) Then
                    Me.LinkTitleField = value
                    Me.RaisePropertyChanged("LinkTitle")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Declared between LinkTitle and Notation. Without an Order value, the
        ''' DataContractSerializer writes members in alphabetical order, so the position here does
        ''' not set the position on the wire.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property QUAVOVEXPlusID() As String
            Get
                Return Me.QUAVOVEXPlusIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.QUAVOVEXPlusIDField, value) <> true) Then
                    Me.QUAVOVEXPlusIDField = value
                    Me.RaisePropertyChanged("QUAVOVEXPlusID")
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
        Public Property OfficeMasterTags() As String()
            Get
                Return Me.OfficeMasterTagsField
            End Get
            Set
                ' Arrays are compared by reference. Changing elements inside the stored array
                ' raises no event, so only assigning a new array instance notifies listeners.
                If (Object.ReferenceEquals(Me.OfficeMasterTagsField, value) <> true) Then
                    Me.OfficeMasterTagsField = value
                    Me.RaisePropertyChanged("OfficeMasterTags")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property PrimaryClassificationItemID() As System.Guid
            Get
                Return Me.PrimaryClassificationItemIDField
            End Get
            Set
                If (Me.PrimaryClassificationItemIDField.Equals(value) <> true) Then
                    Me.PrimaryClassificationItemIDField = value
                    Me.RaisePropertyChanged("PrimaryClassificationItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceDocuments() As SourceDocumentInfo()
            Get
                Return Me.SourceDocumentsField
            End Get
            Set
                ' As with OfficeMasterTags, only a different array instance counts as a change;
                ' editing entries in place is not reported.
                If (Object.ReferenceEquals(Me.SourceDocumentsField, value) <> true) Then
                    Me.SourceDocumentsField = value
                    Me.RaisePropertyChanged("SourceDocuments")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceID() As Integer?
            Get
                Return Me.SourceIDField
            End Get
            Set
                ' Nullable integer comparison: Nothing to 3 raises the event, 3 to 3 does not, and
                ' 3 to Nothing does.
                If (Me.SourceIDField.Equals(value) <> true) Then
                    Me.SourceIDField = value
                    Me.RaisePropertyChanged("SourceID")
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
        
        ''' <summary>
        ''' Bracketed because the name is a keyword. The data member and the event both use the name
        ''' "Type".
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property [Type]() As Integer?
            Get
                Return Me.TypeField
            End Get
            Set
                ' Same Nullable equality as SourceID, so Nothing and a value are different and two
                ' equal values are not.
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
                If (Me.WorkSectionClassificationItemIDField.Equals(value) <> true) Then
                    Me.WorkSectionClassificationItemIDField = value
                    Me.RaisePropertyChanged("WorkSectionClassificationItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WorkSectionGuidanceID() As String
            Get
                Return Me.WorkSectionGuidanceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WorkSectionGuidanceIDField, value) <> true) Then
                    Me.WorkSectionGuidanceIDField = value
                    Me.RaisePropertyChanged("WorkSectionGuidanceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WorkSectionName() As String
            Get
                Return Me.WorkSectionNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.WorkSectionNameField, value) <> true) Then
                    Me.WorkSectionNameField = value
                    Me.RaisePropertyChanged("WorkSectionName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Shared by all setters of this class. It passes the name through unchecked, so a mistyped
        ''' literal is raised as given. Being Protected, it is also available to derived classes.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent with no subscribers does nothing, so no null check is needed. Handlers
            ' run synchronously on the setter's thread after the field is updated, so they read
            ' the new value.
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Serialized under its own contract name in the same namespace as EntityClassificationItem. It
    ''' follows the same field, property and notification pattern.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="WebServiceInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class WebServiceInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds unrecognized elements from the service's reply, so this class tolerates added
        ''' members without failing.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Kept as plain text; nothing in this class parses it or compares it with another version.
        ''' </summary>
        Private MinimumClientVersionField As String
        
        Private ServiceVersionField As String
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''Gets or sets additional data that is not recognized as belonging to the data contract.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so a reply without this element fails to deserialize. A nil element yields
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property MinimumClientVersion() As String
            Get
                Return Me.MinimumClientVersionField
            End Get
            Set
                ' Compared by reference, so an equal version string held in a new instance still
                ' raises the event.
                If (Object.ReferenceEquals(Me.MinimumClientVersionField, value) <> true) Then
                    Me.MinimumClientVersionField = value
                    Me.RaisePropertyChanged("MinimumClientVersion")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ServiceVersion() As String
            Get
                Return Me.ServiceVersionField
            End Get
            Set
                ' Same reference comparison as MinimumClientVersion; Nothing replacing Nothing
                ' stays silent.
                If (Object.ReferenceEquals(Me.ServiceVersionField, value) <> true) Then
                    Me.ServiceVersionField = value
                    Me.RaisePropertyChanged("ServiceVersion")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same behavior as the EntityClassificationItem helper. Each class keeps its own copy
        ''' because the classes share no base type beyond Object.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A container for three arrays under its own contract name. Unlike the other two classes, none
    ''' of its members is required.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="GetTitleInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class GetTitleInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Keeps elements outside the three known arrays, so they survive being written back.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets field-based formatters read older data that lacks this field; the
        ''' field is then left as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClausesField() As EntityClassificationItem
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OfficeMastersField() As OfficeMasterInfoLite
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WorkSectionsField() As WorkSectionClassificationItem
        
        Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        '''<summary>
        '''Gets or sets additional data that is not recognized as belonging to the data contract.
        '''</summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Not required, so a message may omit it. The property then stays Nothing rather than
        ''' becoming an empty array, and callers must handle both cases.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Clauses() As EntityClassificationItem()
            Get
                Return Me.ClausesField
            End Get
            Set
                ' Only a new array reference raises "Clauses"; changing items inside the existing
                ' array does not.
                If (Object.ReferenceEquals(Me.ClausesField, value) <> true) Then
                    Me.ClausesField = value
                    Me.RaisePropertyChanged("Clauses")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional like Clauses; absence leaves Nothing. Element types are handled by their own
        ''' contracts.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OfficeMasters() As OfficeMasterInfoLite()
            Get
                Return Me.OfficeMastersField
            End Get
            Set
                ' Reference comparison again, so assigning the same array back is a no-op.
                If (Object.ReferenceEquals(Me.OfficeMastersField, value) <> true) Then
                    Me.OfficeMastersField = value
                    Me.RaisePropertyChanged("OfficeMasters")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional; Nothing after deserialization means the element was absent or nil.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WorkSections() As WorkSectionClassificationItem()
            Get
                Return Me.WorkSectionsField
            End Get
            Set
                ' Raises "WorkSections" only when a different array instance, including Nothing,
                ' replaces the stored one.
                If (Object.ReferenceEquals(Me.WorkSectionsField, value) <> true) Then
                    Me.WorkSectionsField = value
                    Me.RaisePropertyChanged("WorkSections")
                End If
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Runs handlers synchronously after the array field has been replaced, so a handler
            ' reading WorkSections sees the new array.
            RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
