' Three data classes carry entity records to and from an online service through the data contract
' serializer. EntityInfo describes one entity with text, dates, identifiers and flags, and holds
' arrays of ContractInfo and ExternalDocument records along with other contract types. Each class
' keeps its values in private fields behind properties that the serializer reads and writes, and
' every member is marked required. A setter stores a value and calls RaisePropertyChanged only
' when the value differs from the stored one, so INotifyPropertyChanged subscribers such as data
' bindings learn of the change. Each class also keeps an ExtensionData slot, so XML elements it
' does not declare survive a read followed by a write. The classes share no state; EntityInfo only
' holds references to the other objects.
Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The DataContract name and namespace fix the XML element names used on the wire, so renaming
    ''' the class leaves the message format unchanged. Serializable also lets field-based formatters
    ''' copy the object, and that is why the extension field below is marked NonSerialized.
    ''' DebuggerStepThrough makes the debugger step over these accessors instead of stopping inside
    ''' them.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="EntityInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class EntityInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds any elements the serializer met but could not map to a member, so they can be
        ''' written back out unchanged. NonSerialized only leaves this field out of field-based
        ''' serialization. The data contract serializer still reaches it through the ExtensionData
        ''' property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' The backing fields hold the raw values. Code that writes a field directly skips the
        ''' change check and the PropertyChanged notification, so the rest of the class should go
        ''' through the properties.
        ''' </summary>
        Private AnnotationTextField As String
        
        ''' <summary>
        ''' A nullable date starts as Nothing, meaning no value. A Nothing is written as a nil
        ''' element, not left out, because the member is required.
        ''' </summary>
        Private BodyLastModifiedDateField As System.Nullable(Of Date)
        
        Private BodyXmlField As String
        
        ''' <summary>
        ''' Holds only a reference to another contract object. Edits made inside that object raise
        ''' no event on this EntityInfo.
        ''' </summary>
        Private ClassificationItemField As EntityClassificationItem
        
        ''' <summary>
        ''' The array fields start as Nothing, not as zero-length arrays, until a setter or the
        ''' serializer fills them. Code that enumerates them must handle Nothing as well as an empty
        ''' array.
        ''' </summary>
        Private ContractInfoField() As ContractInfo
        
        Private CostGuidanceIDField As String
        
        Private CreatedDateField As System.Nullable(Of Date)
        
        Private CreatedUserIDField As String
        
        Private CurrentServerTimeField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Guid is a value type, so this field starts as Guid.Empty and has no separate unset
        ''' state. An entity whose ID was never assigned looks the same as one that was given
        ''' Guid.Empty.
        ''' </summary>
        Private EntityIDField As System.Guid
        
        Private EntityPrimaryClassificationItemIDField As System.Guid
        
        Private ExternalDocumentsField() As ExternalDocument
        
        Private GuidanceIDField As String
        
        Private IdentifierTextValueField As String
        
        Private IfcEntityIDField As String
        
        Private IfcGUIDField As String
        
        Private IfcIdentifierNameField As String
        
        Private IfcIdentifierValueField As String
        
        Private IsClassificationVisibleField As System.Nullable(Of Boolean)
        
        Private IsHeadingField As System.Nullable(Of Boolean)
        
        Private IsScheduleField As System.Nullable(Of Boolean)
        
        Private KeywordsField() As KeywordInfo
        
        Private LastModifiedDateField As System.Nullable(Of Date)
        
        Private LastModifiedQUAVOVEXAuthorIDField As String
        
        Private LastModifiedQUAVOVEXEditorIDField As String
        
        Private LastModifiedUserIDField As String
        
        Private QUAVOVEXPlusIDField As String
        
        Private QUAVOVEXPublicationLabelField As String
        
        Private NotationField As String
        
        Private OfficeMasterCheckedOutMachineNameField As String
        
        Private OfficeMasterCheckedOutTimeField As System.Nullable(Of Date)
        
        Private OfficeMasterCheckedOutUserIdField As String
        
        ''' <summary>
        ''' Unlike EntityID, this Guid is nullable, so "no office master" (Nothing) is kept apart
        ''' from Guid.Empty.
        ''' </summary>
        Private OfficeMasterIDField As System.Nullable(Of System.Guid)
        
        Private OfficeMasterIsReadOnlyField As System.Nullable(Of Boolean)
        
        Private OfficeMasterLastQUAVOVEXValidatedDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' A nullable Integer, so the sort position can be absent. Comparisons against it must
        ''' handle Nothing.
        ''' </summary>
        Private SortOrderField As System.Nullable(Of Integer)
        
        Private SourceDocumentsField() As SourceDocumentInfo
        
        Private SourceIDField As System.Nullable(Of Integer)
        
        Private SuffixField As String
        
        Private TitleField As String
        
        Private TypeField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' The serializer sets this property while reading and reads it while writing. The setter
        ''' raises no PropertyChanged, and Browsable(false) hides the property from property grids
        ''' and designers.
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
        ''' IsRequired means that reading XML without this element makes the serializer throw. When
        ''' writing, a Nothing value still produces an element marked nil. No Order is given, so
        ''' members are written sorted by name, not in the order they appear in this class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property AnnotationText() As String
            Get
                Return Me.AnnotationTextField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning a second string
                ' instance that also reads "abc" over "abc" still raises the event. Assigning the
                ' same instance, or Nothing over Nothing, raises nothing.
                If (Object.ReferenceEquals(Me.AnnotationTextField, value) <> true) Then
                    Me.AnnotationTextField = value
                    ' The name passed here must match the property name exactly, or bindings
                    ' listening for "AnnotationText" will miss the change. Renaming the property
                    ' means updating this string.
                    Me.RaisePropertyChanged("AnnotationText")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property BodyLastModifiedDate() As System.Nullable(Of Date)
            Get
                Return Me.BodyLastModifiedDateField
            End Get
            Set
                ' Nullable(Of Date).Equals treats two Nothings as equal and compares the dates
                ' otherwise. For example, Nothing to Nothing raises no event, while Nothing to a
                ' date raises one.
                If (Me.BodyLastModifiedDateField.Equals(value) <> true) Then
                    Me.BodyLastModifiedDateField = value
                    Me.RaisePropertyChanged("BodyLastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property BodyXml() As String
            Get
                Return Me.BodyXmlField
            End Get
            Set
                ' The XML body is kept as a plain string. It is not parsed or checked here, so
                ' malformed markup is stored and sent as given.
                If (Object.ReferenceEquals(Me.BodyXmlField, value) <> true) Then
                    Me.BodyXmlField = value
                    Me.RaisePropertyChanged("BodyXml")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ClassificationItem() As EntityClassificationItem
            Get
                Return Me.ClassificationItemField
            End Get
            Set
                ' Only assigning a different instance raises the event. Changing properties of the
                ' instance already held leaves this setter untouched.
                If (Object.ReferenceEquals(Me.ClassificationItemField, value) <> true) Then
                    Me.ClassificationItemField = value
                    Me.RaisePropertyChanged("ClassificationItem")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ContractInfo() As ContractInfo()
            Get
                Return Me.ContractInfoField
            End Get
            Set
                ' Array identity is what gets compared. Replacing elements inside the current
                ' array and assigning the same array back raises nothing, so a new array must be
                ' assigned for listeners to be told.
                If (Object.ReferenceEquals(Me.ContractInfoField, value) <> true) Then
                    Me.ContractInfoField = value
                    Me.RaisePropertyChanged("ContractInfo")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CostGuidanceID() As String
            Get
                Return Me.CostGuidanceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CostGuidanceIDField, value) <> true) Then
                    Me.CostGuidanceIDField = value
                    Me.RaisePropertyChanged("CostGuidanceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CreatedDate() As System.Nullable(Of Date)
            Get
                Return Me.CreatedDateField
            End Get
            Set
                ' Date equality compares ticks only, so the same instant set again, even with a
                ' different DateTimeKind, is treated as unchanged.
                If (Me.CreatedDateField.Equals(value) <> true) Then
                    Me.CreatedDateField = value
                    Me.RaisePropertyChanged("CreatedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CreatedUserID() As String
            Get
                Return Me.CreatedUserIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CreatedUserIDField, value) <> true) Then
                    Me.CreatedUserIDField = value
                    Me.RaisePropertyChanged("CreatedUserID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property CurrentServerTime() As System.Nullable(Of Date)
            Get
                Return Me.CurrentServerTimeField
            End Get
            Set
                ' The equality test ignores DateTimeKind. A UTC value and a Local value with the
                ' same ticks count as equal, so switching between them raises no event and keeps
                ' the old Kind.
                If (Me.CurrentServerTimeField.Equals(value) <> true) Then
                    Me.CurrentServerTimeField = value
                    Me.RaisePropertyChanged("CurrentServerTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property EntityID() As System.Guid
            Get
                Return Me.EntityIDField
            End Get
            Set
                ' Guid.Equals compares all 16 bytes. Starting from Guid.Empty, assigning
                ' Guid.Empty raises nothing, a new Guid raises one event, and assigning that same
                ' Guid again raises nothing.
                If (Me.EntityIDField.Equals(value) <> true) Then
                    Me.EntityIDField = value
                    Me.RaisePropertyChanged("EntityID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property EntityPrimaryClassificationItemID() As System.Guid
            Get
                Return Me.EntityPrimaryClassificationItemIDField
            End Get
            Set
                ' This ID follows the same value comparison as EntityID and also starts as
                ' Guid.Empty. It is kept separately from the ClassificationItem object and is not
                ' synchronised with it here.
                If (Me.EntityPrimaryClassificationItemIDField.Equals(value) <> true) Then
                    Me.EntityPrimaryClassificationItemIDField = value
                    Me.RaisePropertyChanged("EntityPrimaryClassificationItemID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ExternalDocuments() As ExternalDocument()
            Get
                Return Me.ExternalDocumentsField
            End Get
            Set
                ' External documents travel as an array of ExternalDocument objects. Edits inside
                ' those objects fire events on the objects themselves, not on this EntityInfo.
                If (Object.ReferenceEquals(Me.ExternalDocumentsField, value) <> true) Then
                    Me.ExternalDocumentsField = value
                    Me.RaisePropertyChanged("ExternalDocuments")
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
        Public Property IdentifierTextValue() As String
            Get
                Return Me.IdentifierTextValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IdentifierTextValueField, value) <> true) Then
                    Me.IdentifierTextValueField = value
                    Me.RaisePropertyChanged("IdentifierTextValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IfcEntityID() As String
            Get
                Return Me.IfcEntityIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IfcEntityIDField, value) <> true) Then
                    Me.IfcEntityIDField = value
                    Me.RaisePropertyChanged("IfcEntityID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IfcGUID() As String
            Get
                Return Me.IfcGUIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IfcGUIDField, value) <> true) Then
                    Me.IfcGUIDField = value
                    Me.RaisePropertyChanged("IfcGUID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IfcIdentifierName() As String
            Get
                Return Me.IfcIdentifierNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IfcIdentifierNameField, value) <> true) Then
                    Me.IfcIdentifierNameField = value
                    Me.RaisePropertyChanged("IfcIdentifierName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IfcIdentifierValue() As String
            Get
                Return Me.IfcIdentifierValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IfcIdentifierValueField, value) <> true) Then
                    Me.IfcIdentifierValueField = value
                    Me.RaisePropertyChanged("IfcIdentifierValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsClassificationVisible() As System.Nullable(Of Boolean)
            Get
                Return Me.IsClassificationVisibleField
            End Get
            Set
                ' The flag has three states: Nothing, True and False. Going from Nothing to False
                ' raises the event, because Nothing and False are not equal, while False to False
                ' raises nothing.
                If (Me.IsClassificationVisibleField.Equals(value) <> true) Then
                    Me.IsClassificationVisibleField = value
                    Me.RaisePropertyChanged("IsClassificationVisible")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property IsHeading() As System.Nullable(Of Boolean)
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
        Public Property IsSchedule() As System.Nullable(Of Boolean)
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
        Public Property Keywords() As KeywordInfo()
            Get
                Return Me.KeywordsField
            End Get
            Set
                ' The keyword array follows the same rule as the other array properties. Only a
                ' different array instance counts as a change.
                If (Object.ReferenceEquals(Me.KeywordsField, value) <> true) Then
                    Me.KeywordsField = value
                    Me.RaisePropertyChanged("Keywords")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedDate() As System.Nullable(Of Date)
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                ' Setting this date has no effect on BodyLastModifiedDate or CurrentServerTime.
                ' Each date field is set on its own.
                If (Me.LastModifiedDateField.Equals(value) <> true) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedQUAVOVEXAuthorID() As String
            Get
                Return Me.LastModifiedQUAVOVEXAuthorIDField
            End Get
            Set
                ' The author and editor IDs are independent strings, and nothing here keeps them
                ' consistent with LastModifiedUserID.
                If (Object.ReferenceEquals(Me.LastModifiedQUAVOVEXAuthorIDField, value) <> true) Then
                    Me.LastModifiedQUAVOVEXAuthorIDField = value
                    Me.RaisePropertyChanged("LastModifiedQUAVOVEXAuthorID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedQUAVOVEXEditorID() As String
            Get
                Return Me.LastModifiedQUAVOVEXEditorIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastModifiedQUAVOVEXEditorIDField, value) <> true) Then
                    Me.LastModifiedQUAVOVEXEditorIDField = value
                    Me.RaisePropertyChanged("LastModifiedQUAVOVEXEditorID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LastModifiedUserID() As String
            Get
                Return Me.LastModifiedUserIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastModifiedUserIDField, value) <> true) Then
                    Me.LastModifiedUserIDField = value
                    Me.RaisePropertyChanged("LastModifiedUserID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property QUAVOVEXPlusID() As String
            Get
                Return Me.QUAVOVEXPlusIDField
            End Get
            Set
                ' This ID follows the same reference-based change rule as the other string
                ' properties.
                If (Object.ReferenceEquals(Me.QUAVOVEXPlusIDField, value) <> true) Then
                    Me.QUAVOVEXPlusIDField = value
                    Me.RaisePropertyChanged("QUAVOVEXPlusID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property QUAVOVEXPublicationLabel() As String
            Get
                Return Me.QUAVOVEXPublicationLabelField
            End Get
            Set
                If (Object.ReferenceEquals(Me.QUAVOVEXPublicationLabelField, value) <> true) Then
                    Me.QUAVOVEXPublicationLabelField = value
                    Me.RaisePropertyChanged("QUAVOVEXPublicationLabel")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Notation() As String
            Get
                Return Me.NotationField
            End Get
            Set
                ' Notation is a plain string with no format enforced.
                ' ContractInfo.ParentEntityNotation is also a string, and no object link ties the
                ' two together.
                If (Object.ReferenceEquals(Me.NotationField, value) <> true) Then
                    Me.NotationField = value
                    Me.RaisePropertyChanged("Notation")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OfficeMasterCheckedOutMachineName() As String
            Get
                Return Me.OfficeMasterCheckedOutMachineNameField
            End Get
            Set
                ' The check-out machine name, time and user are three independent properties.
                ' Setting one does not set or clear the others.
                If (Object.ReferenceEquals(Me.OfficeMasterCheckedOutMachineNameField, value) <> true) Then
                    Me.OfficeMasterCheckedOutMachineNameField = value
                    Me.RaisePropertyChanged("OfficeMasterCheckedOutMachineName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OfficeMasterCheckedOutTime() As System.Nullable(Of Date)
            Get
                Return Me.OfficeMasterCheckedOutTimeField
            End Get
            Set
                ' A check-out time set to Nothing raises an event only when a value was stored
                ' before.
                If (Me.OfficeMasterCheckedOutTimeField.Equals(value) <> true) Then
                    Me.OfficeMasterCheckedOutTimeField = value
                    Me.RaisePropertyChanged("OfficeMasterCheckedOutTime")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OfficeMasterCheckedOutUserId() As String
            Get
                Return Me.OfficeMasterCheckedOutUserIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OfficeMasterCheckedOutUserIdField, value) <> true) Then
                    Me.OfficeMasterCheckedOutUserIdField = value
                    Me.RaisePropertyChanged("OfficeMasterCheckedOutUserId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OfficeMasterID() As System.Nullable(Of System.Guid)
            Get
                Return Me.OfficeMasterIDField
            End Get
            Set
                ' Nothing and Guid.Empty are different here. Moving from Nothing to Guid.Empty
                ' raises the event, and Guid.Empty to Guid.Empty does not.
                If (Me.OfficeMasterIDField.Equals(value) <> true) Then
                    Me.OfficeMasterIDField = value
                    Me.RaisePropertyChanged("OfficeMasterID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OfficeMasterIsReadOnly() As System.Nullable(Of Boolean)
            Get
                Return Me.OfficeMasterIsReadOnlyField
            End Get
            Set
                ' Only the flag is stored. No setter in this class reads it or refuses changes
                ' when it is True.
                If (Me.OfficeMasterIsReadOnlyField.Equals(value) <> true) Then
                    Me.OfficeMasterIsReadOnlyField = value
                    Me.RaisePropertyChanged("OfficeMasterIsReadOnly")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property OfficeMasterLastQUAVOVEXValidatedDate() As System.Nullable(Of Date)
            Get
                Return Me.OfficeMasterLastQUAVOVEXValidatedDateField
            End Get
            Set
                ' This date is compared and notified like the other nullable dates, with no
                ' ordering check against CreatedDate or LastModifiedDate.
                If (Me.OfficeMasterLastQUAVOVEXValidatedDateField.Equals(value) <> true) Then
                    Me.OfficeMasterLastQUAVOVEXValidatedDateField = value
                    Me.RaisePropertyChanged("OfficeMasterLastQUAVOVEXValidatedDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SortOrder() As System.Nullable(Of Integer)
            Get
                Return Me.SortOrderField
            End Get
            Set
                ' The comparison is by value. A SortOrder of 3 set to 3 raises nothing, while 3
                ' set to Nothing raises one event.
                If (Me.SortOrderField.Equals(value) <> true) Then
                    Me.SortOrderField = value
                    Me.RaisePropertyChanged("SortOrder")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceDocuments() As SourceDocumentInfo()
            Get
                Return Me.SourceDocumentsField
            End Get
            Set
                ' The source documents use the same array-reference rule, so in-place edits go
                ' unannounced.
                If (Object.ReferenceEquals(Me.SourceDocumentsField, value) <> true) Then
                    Me.SourceDocumentsField = value
                    Me.RaisePropertyChanged("SourceDocuments")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceID() As System.Nullable(Of Integer)
            Get
                Return Me.SourceIDField
            End Get
            Set
                ' SourceID is a nullable Integer, so a missing source is Nothing rather than 0.
                If (Me.SourceIDField.Equals(value) <> true) Then
                    Me.SourceIDField = value
                    Me.RaisePropertyChanged("SourceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Suffix() As String
            Get
                Return Me.SuffixField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SuffixField, value) <> true) Then
                    Me.SuffixField = value
                    Me.RaisePropertyChanged("Suffix")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Title() As String
            Get
                Return Me.TitleField
            End Get
            Set
                ' Reference comparison again applies, so assigning an equal but separate title
                ' string still notifies listeners.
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
                ' Type is an opaque nullable Integer. The class attaches no meaning to its values
                ' and accepts any Integer or Nothing.
                If (Me.TypeField.Equals(value) <> true) Then
                    Me.TypeField = value
                    Me.RaisePropertyChanged("Type")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' VB creates a hidden PropertyChangedEvent field behind this event, and
        ''' RaisePropertyChanged reads that field to find the subscribers.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Every setter calls this after the field has been updated, so handlers run synchronously
        ''' on the setter's thread and already see the new value. It is Protected, so derived
        ''' classes can raise it for their own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate first means a handler removed on another thread between the
            ' test and the call cannot leave the call invoking Nothing.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' When no one has subscribed, the delegate is Nothing and the setter only stores the
            ' value.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one contract attached to an entity and is carried in EntityInfo.ContractInfo. It
    ''' has the same serializer attributes and the same change-notification pattern as EntityInfo.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ContractInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class ContractInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This field works as in EntityInfo. Unknown XML is kept here for the data contract round
        ''' trip and is left out of field-based serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable, so a contract with no alternative number is Nothing, not 0.
        ''' </summary>
        Private AlternativeNumberField As System.Nullable(Of Integer)
        
        Private ContractNameField As String
        
        Private ContractNumberField As String
        
        Private ParentEntityNotationField As String
        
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
        Public Property AlternativeNumber() As System.Nullable(Of Integer)
            Get
                Return Me.AlternativeNumberField
            End Get
            Set
                ' Nullable(Of Integer) equality is used here. For example, 2 to 2 raises nothing
                ' and Nothing to 2 raises one event.
                If (Me.AlternativeNumberField.Equals(value) <> true) Then
                    Me.AlternativeNumberField = value
                    Me.RaisePropertyChanged("AlternativeNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ContractName() As String
            Get
                Return Me.ContractNameField
            End Get
            Set
                ' The contract name and number are separate strings, and neither is derived from
                ' the other.
                If (Object.ReferenceEquals(Me.ContractNameField, value) <> true) Then
                    Me.ContractNameField = value
                    Me.RaisePropertyChanged("ContractName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ContractNumber() As String
            Get
                Return Me.ContractNumberField
            End Get
            Set
                ' ContractNumber is held as text, so values such as leading zeros are kept exactly
                ' as received.
                If (Object.ReferenceEquals(Me.ContractNumberField, value) <> true) Then
                    Me.ContractNumberField = value
                    Me.RaisePropertyChanged("ContractNumber")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ParentEntityNotation() As String
            Get
                Return Me.ParentEntityNotationField
            End Get
            Set
                ' Holds the notation as text, not a reference to an EntityInfo, so nothing here
                ' checks that a matching entity exists.
                If (Object.ReferenceEquals(Me.ParentEntityNotationField, value) <> true) Then
                    Me.ParentEntityNotationField = value
                    Me.RaisePropertyChanged("ParentEntityNotation")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each ContractInfo has its own subscriber list, so listening to an EntityInfo does not
        ''' report edits made to its contracts.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This works as in EntityInfo. The delegate is copied before it is tested, and the call is
        ''' skipped when no handler is attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one external document reference, carried in EntityInfo.ExternalDocuments. It has
    ''' the same required-member, extension-data and notify-on-change design as the other two
    ''' classes.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExternalDocument", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class ExternalDocument
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ClauseKeyField As String
        
        Private GroupKeyField As String
        
        Private LinkIDField As String
        
        Private ReferenceIDField As String
        
        ''' <summary>
        ''' Short is a non-nullable value type, so SourceDB starts at 0, cannot be absent, and holds
        ''' only values from -32768 to 32767.
        ''' </summary>
        Private SourceDBField As Short
        
        Private SubGroupKeyField As String
        
        ''' <summary>
        ''' Tpe and Tpe2 are free strings, and neither setter checks the value.
        ''' </summary>
        Private TpeField As String
        
        Private Tpe2Field As String
        
        Private VisibleTextField As String
        
        Private WorksectionKeyField As String
        
        ''' <summary>
        ''' This property follows the EntityInfo pattern. It is filled and read only by the
        ''' serializer, raises no event, and is hidden from designers.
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ClauseKey() As String
            Get
                Return Me.ClauseKeyField
            End Get
            Set
                ' The key strings here are compared by reference, so an equal but separately built
                ' key still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.ClauseKeyField, value) <> true) Then
                    Me.ClauseKeyField = value
                    Me.RaisePropertyChanged("ClauseKey")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property GroupKey() As String
            Get
                Return Me.GroupKeyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GroupKeyField, value) <> true) Then
                    Me.GroupKeyField = value
                    Me.RaisePropertyChanged("GroupKey")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property LinkID() As String
            Get
                Return Me.LinkIDField
            End Get
            Set
                ' LinkID and ReferenceID are independent strings, and setting one does not update
                ' the other.
                If (Object.ReferenceEquals(Me.LinkIDField, value) <> true) Then
                    Me.LinkIDField = value
                    Me.RaisePropertyChanged("LinkID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ReferenceID() As String
            Get
                Return Me.ReferenceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ReferenceIDField, value) <> true) Then
                    Me.ReferenceIDField = value
                    Me.RaisePropertyChanged("ReferenceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SourceDB() As Short
            Get
                Return Me.SourceDBField
            End Get
            Set
                ' Short.Equals compares by value. The initial 0 set to 0 raises nothing, and 0 set
                ' to 5 raises one event.
                If (Me.SourceDBField.Equals(value) <> true) Then
                    Me.SourceDBField = value
                    Me.RaisePropertyChanged("SourceDB")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property SubGroupKey() As String
            Get
                Return Me.SubGroupKeyField
            End Get
            Set
                ' GroupKey and SubGroupKey are stored separately, and no parent-child rule between
                ' them is enforced here.
                If (Object.ReferenceEquals(Me.SubGroupKeyField, value) <> true) Then
                    Me.SubGroupKeyField = value
                    Me.RaisePropertyChanged("SubGroupKey")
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
                ' The display text is stored as given. An empty string and Nothing are different
                ' references, so switching between them raises the event.
                If (Object.ReferenceEquals(Me.VisibleTextField, value) <> true) Then
                    Me.VisibleTextField = value
                    Me.RaisePropertyChanged("VisibleText")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property WorksectionKey() As String
            Get
                Return Me.WorksectionKeyField
            End Get
            Set
                ' WorksectionKey follows the same required-member and reference-comparison rules
                ' as the other keys in this class.
                If (Object.ReferenceEquals(Me.WorksectionKeyField, value) <> true) Then
                    Me.WorksectionKeyField = value
                    Me.RaisePropertyChanged("WorksectionKey")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This event is independent of the events on EntityInfo and ContractInfo.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' This works the same way as in the other two classes: the event field is read into a
        ''' local copy, tested for Nothing, and then invoked with the property name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
