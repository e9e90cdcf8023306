' Declares four serializable data contracts, clsUserGuidanceComment, ContentIndexUserNote,
' clsOfficeValue and ContentIndexOfficeValue, whose data DataContractSerializer reads and writes
' under one shared XML namespace. In the two cls types every data member is required. In the two
' ContentIndex types every member is optional, so a missing element just leaves the default value.
' Each type keeps its state in private backing fields behind properties whose setters store a
' value only when it differs from the current one, then call RaisePropertyChanged to tell
' PropertyChanged subscribers the property's name. Each type also keeps unrecognised incoming
' members in ExtensionData so they are written back out.
Option Strict On
Option Explicit On

Namespace QUAVOVEXOnlineService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="clsUserGuidanceComment", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Partial Public Class clsUserGuidanceComment
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds members found in incoming XML that match no data member of this type, so writing
        ''' the object back out preserves them. NonSerialized keeps this field out of the
        ''' field-by-field serialization that the Serializable attribute enables, which affects only
        ''' formatters other than DataContractSerializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' The backing fields carry no serialization attributes of their own.
        ''' DataContractSerializer takes each wire element name from the DataMember property that
        ''' wraps the field, so the XML names keep the leading underscore, as in _AddedBy, and
        ''' renaming a property changes the contract.
        ''' </summary>
        Private _AddedByField As String

        Private _AddedByDIDField As String

        Private _BodyXMLField As String

        Private _ClassificationIDField As String

        Private _DataStoreIDField As String

        ''' <summary>
        ''' Nullable so a date can be absent. Because the matching member is required, the element
        ''' must still appear in incoming XML, but a nil element leaves this field as Nothing.
        ''' </summary>
        Private _DateAddedField As Date?

        Private _DateUpdatedField As Date?

        ''' <summary>
        ''' A plain Integer cannot be Nothing, so a fresh instance reads 0 here until a value is
        ''' assigned or read in.
        ''' </summary>
        Private _GuidanceTypeField As Integer

        Private _IDField As Integer

        ''' <summary>
        ''' Nullable Boolean gives three states: True, False, and Nothing when no value was
        ''' supplied. Code that tests it must handle Nothing separately from False.
        ''' </summary>
        Private _IsImportantField As Boolean?

        Private _IsPrivateField As Boolean?

        Private _LicenceIDField As String

        Private _TitleField As String

        Private _UpdatedByField As String

        Private _UpdatedByDIDField As String

        ''' <summary>
        ''' Implements IExtensibleDataObject: DataContractSerializer fills this while reading and
        ''' writes its contents back while writing. Browsable(False) hides it from property grids,
        ''' and unlike the data properties its setter raises no PropertyChanged.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)> _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' IsRequired makes DataContractSerializer throw a SerializationException when it reads XML
        ''' that lacks this element. Members without an explicit Order are written in alphabetical
        ''' order of their names, so the wire order does not follow the order of declaration in this
        ''' class.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _AddedBy() As String 
            Get
                Return Me._AddedByField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning the very same
                ' instance raises no event, while an equal string held in a different instance is
                ' stored and reported as a change. Assigning Nothing when the field is already
                ' Nothing raises nothing.
                If (Object.ReferenceEquals(Me._AddedByField, value) <> true) Then
                    Me._AddedByField = value
                    ' The name passed here must match the property name exactly, because listeners
                    ' such as data bindings look the property up by this string.
                    Me.RaisePropertyChanged("_AddedBy")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _AddedByDID() As String 
            Get
                Return Me._AddedByDIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._AddedByDIDField, value) <> true) Then
                    Me._AddedByDIDField = value
                    Me.RaisePropertyChanged("_AddedByDID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _BodyXML() As String 
            Get
                Return Me._BodyXMLField
            End Get
            Set
                ' The body is kept as a raw string; nothing here parses it or checks that it is
                ' well-formed XML.
                If (Object.ReferenceEquals(Me._BodyXMLField, value) <> true) Then
                    Me._BodyXMLField = value
                    Me.RaisePropertyChanged("_BodyXML")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ClassificationID() As String 
            Get
                Return Me._ClassificationIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._ClassificationIDField, value) <> true) Then
                    Me._ClassificationIDField = value
                    Me.RaisePropertyChanged("_ClassificationID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _DataStoreID() As String 
            Get
                Return Me._DataStoreIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._DataStoreIDField, value) <> true) Then
                    Me._DataStoreIDField = value
                    Me.RaisePropertyChanged("_DataStoreID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _DateAdded() As Date? 
            Get
                Return Me._DateAddedField
            End Get
            Set
                ' Nullable(Of Date).Equals treats two Nothing values as equal and otherwise
                ' compares the dates. Setting Nothing over Nothing, or the same date twice, raises
                ' no event, while changing from Nothing to a date raises one.
                If (Me._DateAddedField.Equals(value) <> true) Then
                    Me._DateAddedField = value
                    Me.RaisePropertyChanged("_DateAdded")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _DateUpdated() As Date? 
            Get
                Return Me._DateUpdatedField
            End Get
            Set
                If (Me._DateUpdatedField.Equals(value) <> true) Then
                    Me._DateUpdatedField = value
                    Me.RaisePropertyChanged("_DateUpdated")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _GuidanceType() As Integer
            Get
                Return Me._GuidanceTypeField
            End Get
            Set
                ' Worked example: on a fresh instance the field is 0, so setting 0 raises nothing.
                ' Setting 3 stores 3 and raises PropertyChanged with _GuidanceType, and setting 3
                ' again raises nothing.
                If (Me._GuidanceTypeField.Equals(value) <> true) Then
                    Me._GuidanceTypeField = value
                    Me.RaisePropertyChanged("_GuidanceType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ID() As Integer
            Get
                Return Me._IDField
            End Get
            Set
                ' _ID uses the same value comparison as _GuidanceType. Because it is required and
                ' not nullable, incoming XML must supply a number for it.
                If (Me._IDField.Equals(value) <> true) Then
                    Me._IDField = value
                    Me.RaisePropertyChanged("_ID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _IsImportant() As Boolean? 
            Get
                Return Me._IsImportantField
            End Get
            Set
                ' Worked example: starting from Nothing, assigning False stores False and raises
                ' _IsImportant, because Nothing is not equal to False. Assigning False again
                ' raises nothing, and assigning Nothing then raises it again.
                If (Me._IsImportantField.Equals(value) <> true) Then
                    Me._IsImportantField = value
                    Me.RaisePropertyChanged("_IsImportant")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _IsPrivate() As Boolean? 
            Get
                Return Me._IsPrivateField
            End Get
            Set
                If (Me._IsPrivateField.Equals(value) <> true) Then
                    Me._IsPrivateField = value
                    Me.RaisePropertyChanged("_IsPrivate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _LicenceID() As String 
            Get
                Return Me._LicenceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._LicenceIDField, value) <> true) Then
                    Me._LicenceIDField = value
                    Me.RaisePropertyChanged("_LicenceID")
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

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _UpdatedBy() As String 
            Get
                Return Me._UpdatedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me._UpdatedByField, value) <> true) Then
                    Me._UpdatedByField = value
                    Me.RaisePropertyChanged("_UpdatedBy")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _UpdatedByDID() As String 
            Get
                Return Me._UpdatedByDIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._UpdatedByDIDField, value) <> true) Then
                    Me._UpdatedByDIDField = value
                    Me.RaisePropertyChanged("_UpdatedByDID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' VB backs this event with a hidden delegate field named PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly. AddHandler and RemoveHandler change that field.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so derived types can raise notifications for their own members. It raises the
        ''' event without checking that propertyName names a real property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local first means that a handler removed on another
            ' thread between the test and the call cannot leave a Nothing delegate to invoke.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the delegate is Nothing and the call is skipped, so a setter
            ' does little more than write the field.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If

        End Sub

    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ContentIndexUserNote", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Partial Public Class ContentIndexUserNote
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Same role as in clsUserGuidanceComment: holds unrecognised incoming members for the
        ''' round trip and stays out of field-based serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' OptionalField lets the field-based serialization enabled by Serializable read data that
        ''' lacks this field without failing; the field then keeps its default of Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClassificationIDField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClauseTitleField As String

        ''' <summary>
        ''' Held as text rather than as Date?, unlike DateUpdated in clsUserGuidanceComment. No
        ''' parsing happens here, so whatever string the serializer reads is stored unchanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DateUpdatedField As String

        ''' <summary>
        ''' Nothing here means the element was absent or nil, which callers must tell apart from
        ''' False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsImportantField As Boolean?

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TitleField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UpdatedByField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserNoteTextField As String

        ''' <summary>
        ''' Unlike the data properties, assigning ExtensionData raises no PropertyChanged;
        ''' DataContractSerializer manages it during reading and writing.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)> _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' DataMember without IsRequired: if the element is missing when reading, no error occurs
        ''' and the property stays Nothing. Its wire name, ClassificationID, has no leading
        ''' underscore, unlike the _ClassificationID element of clsUserGuidanceComment.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ClassificationID() As String 
            Get
                Return Me.ClassificationIDField
            End Get
            Set
                ' Reference comparison again: a new string instance with the same text counts as a
                ' change and raises ClassificationID.
                If (Object.ReferenceEquals(Me.ClassificationIDField, value) <> true) Then
                    Me.ClassificationIDField = value
                    Me.RaisePropertyChanged("ClassificationID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ClauseTitle() As String 
            Get
                Return Me.ClauseTitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClauseTitleField, value) <> true) Then
                    Me.ClauseTitleField = value
                    Me.RaisePropertyChanged("ClauseTitle")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DateUpdated() As String 
            Get
                Return Me.DateUpdatedField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DateUpdatedField, value) <> true) Then
                    Me.DateUpdatedField = value
                    Me.RaisePropertyChanged("DateUpdated")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsImportant() As Boolean? 
            Get
                Return Me.IsImportantField
            End Get
            Set
                ' Same Nullable comparison as in clsUserGuidanceComment, but the event name
                ' carries no underscore, to match this property's name, IsImportant.
                If (Me.IsImportantField.Equals(value) <> true) Then
                    Me.IsImportantField = value
                    Me.RaisePropertyChanged("IsImportant")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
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

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UpdatedBy() As String 
            Get
                Return Me.UpdatedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UpdatedByField, value) <> true) Then
                    Me.UpdatedByField = value
                    Me.RaisePropertyChanged("UpdatedBy")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserNoteText() As String 
            Get
                Return Me.UserNoteTextField
            End Get
            Set
                ' Free text is stored without trimming or a length limit; this setter checks
                ' nothing about its content.
                If (Object.ReferenceEquals(Me.UserNoteTextField, value) <> true) Then
                    Me.UserNoteTextField = value
                    Me.RaisePropertyChanged("UserNoteText")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each of the four types declares its own event and raiser, so subscribers to one instance
        ''' hear only that instance's changes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Reads the hidden PropertyChangedEvent field once, so the check and the call use the
            ' same delegate even if handlers change at the same time on another thread.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If

        End Sub

    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="clsOfficeValue", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Partial Public Class clsOfficeValue
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        Private _AddedByField As String

        Private _AddedByDIDField As String

        Private _ClassificationIDField As String

        Private _DateAddedField As Date?

        Private _DateUpdatedField As Date?

        Private _IDField As Integer

        ''' <summary>
        ''' A non-nullable Guid always holds a value. Because _KeywordID is required, incoming XML
        ''' must contain a Guid element for it.
        ''' </summary>
        Private _KeywordIDField As System.Guid

        Private _LicenceIDField As String

        Private _OfficeDefaultField As Boolean?

        ''' <summary>
        ''' Nullable Guid, unlike _KeywordIDField: Nothing records that no value was supplied, and a
        ''' nil element on reading leaves it Nothing.
        ''' </summary>
        Private _ParentEntityIDField As System.Guid?

        ''' <summary>
        ''' A plain Integer, so a fresh instance reads 0 until it is set or read in.
        ''' </summary>
        Private _PriorityField As Integer

        Private _UpdatedByField As String

        Private _UpdatedByDIDField As String

        ''' <summary>
        ''' Stored as an unparsed string. The serializer writes a string as escaped text content, so
        ''' any XML inside is not embedded as child elements.
        ''' </summary>
        Private _ValueXMLField As String

        <Global.System.ComponentModel.BrowsableAttribute(false)> _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' As in clsUserGuidanceComment, all fourteen data members of this type are IsRequired, so
        ''' a reader gets a SerializationException if any one of them is missing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _AddedBy() As String 
            Get
                Return Me._AddedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me._AddedByField, value) <> true) Then
                    Me._AddedByField = value
                    Me.RaisePropertyChanged("_AddedBy")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _AddedByDID() As String 
            Get
                Return Me._AddedByDIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._AddedByDIDField, value) <> true) Then
                    Me._AddedByDIDField = value
                    Me.RaisePropertyChanged("_AddedByDID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ClassificationID() As String 
            Get
                Return Me._ClassificationIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._ClassificationIDField, value) <> true) Then
                    Me._ClassificationIDField = value
                    Me.RaisePropertyChanged("_ClassificationID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _DateAdded() As Date? 
            Get
                Return Me._DateAddedField
            End Get
            Set
                If (Me._DateAddedField.Equals(value) <> true) Then
                    Me._DateAddedField = value
                    Me.RaisePropertyChanged("_DateAdded")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _DateUpdated() As Date? 
            Get
                Return Me._DateUpdatedField
            End Get
            Set
                If (Me._DateUpdatedField.Equals(value) <> true) Then
                    Me._DateUpdatedField = value
                    Me.RaisePropertyChanged("_DateUpdated")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ID() As Integer
            Get
                Return Me._IDField
            End Get
            Set
                If (Me._IDField.Equals(value) <> true) Then
                    Me._IDField = value
                    Me.RaisePropertyChanged("_ID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _KeywordID() As System.Guid
            Get
                Return Me._KeywordIDField
            End Get
            Set
                ' Guid.Equals compares the 128-bit value, so assigning a separately created Guid
                ' with the same value raises nothing, unlike the reference check used for the
                ' string members.
                If (Me._KeywordIDField.Equals(value) <> true) Then
                    Me._KeywordIDField = value
                    Me.RaisePropertyChanged("_KeywordID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _LicenceID() As String 
            Get
                Return Me._LicenceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._LicenceIDField, value) <> true) Then
                    Me._LicenceIDField = value
                    Me.RaisePropertyChanged("_LicenceID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _OfficeDefault() As Boolean? 
            Get
                Return Me._OfficeDefaultField
            End Get
            Set
                ' Nothing, True and False are three distinct states here; switching between any
                ' two of them raises _OfficeDefault.
                If (Me._OfficeDefaultField.Equals(value) <> true) Then
                    Me._OfficeDefaultField = value
                    Me.RaisePropertyChanged("_OfficeDefault")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ParentEntityID() As System.Guid? 
            Get
                Return Me._ParentEntityIDField
            End Get
            Set
                ' Nullable(Of Guid).Equals: Nothing over Nothing raises nothing, while Nothing to
                ' a Guid, or one Guid to a different one, raises _ParentEntityID.
                If (Me._ParentEntityIDField.Equals(value) <> true) Then
                    Me._ParentEntityIDField = value
                    Me.RaisePropertyChanged("_ParentEntityID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _Priority() As Integer
            Get
                Return Me._PriorityField
            End Get
            Set
                ' Worked example: with _Priority at 0, setting 2 raises _Priority and setting 2
                ' again raises nothing. Setting -1 raises it again, since the setter enforces no
                ' range.
                If (Me._PriorityField.Equals(value) <> true) Then
                    Me._PriorityField = value
                    Me.RaisePropertyChanged("_Priority")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _UpdatedBy() As String 
            Get
                Return Me._UpdatedByField
            End Get
            Set
                If (Object.ReferenceEquals(Me._UpdatedByField, value) <> true) Then
                    Me._UpdatedByField = value
                    Me.RaisePropertyChanged("_UpdatedBy")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _UpdatedByDID() As String 
            Get
                Return Me._UpdatedByDIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me._UpdatedByDIDField, value) <> true) Then
                    Me._UpdatedByDIDField = value
                    Me.RaisePropertyChanged("_UpdatedByDID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property _ValueXML() As String 
            Get
                Return Me._ValueXMLField
            End Get
            Set
                ' Two XML strings that differ only in whitespace or attribute order are different
                ' strings, and even identical text in a new instance counts as a change, so the
                ' event fires.
                If (Object.ReferenceEquals(Me._ValueXMLField, value) <> true) Then
                    Me._ValueXMLField = value
                    Me.RaisePropertyChanged("_ValueXML")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Same as the raiser in the other types. The setters call it only after the backing field
        ''' is updated, so handlers that read the property see the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If

        End Sub

    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ContentIndexOfficeValue", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices")>  _
    Partial Public Class ContentIndexOfficeValue
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Kept out of field-based serialization like the other types; ExtensionData still carries
        ''' unknown members through DataContractSerializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' All fields here are OptionalField and no data member is IsRequired, so a partial XML
        ''' record deserializes with the missing properties left at their defaults.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClauseReferenceField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ClauseTitleField As String

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private KeywordField As String

        ''' <summary>
        ''' Unlike the nullable ParentEntityID, this field cannot record that no value arrived: a
        ''' missing element just leaves it at Guid's default.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private KeywordIDField As System.Guid

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OfficeDefaultField As Boolean?

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ParentEntityIDField As System.Guid?

        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ValueXMLField As String

        <Global.System.ComponentModel.BrowsableAttribute(false)> _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        ''' <summary>
        ''' ClauseReference and Keyword appear only on this type; clsOfficeValue carries the keyword
        ''' only as _KeywordID.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ClauseReference() As String 
            Get
                Return Me.ClauseReferenceField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClauseReferenceField, value) <> true) Then
                    Me.ClauseReferenceField = value
                    Me.RaisePropertyChanged("ClauseReference")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ClauseTitle() As String 
            Get
                Return Me.ClauseTitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ClauseTitleField, value) <> true) Then
                    Me.ClauseTitleField = value
                    Me.RaisePropertyChanged("ClauseTitle")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Keyword() As String 
            Get
                Return Me.KeywordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.KeywordField, value) <> true) Then
                    Me.KeywordField = value
                    Me.RaisePropertyChanged("Keyword")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property KeywordID() As System.Guid
            Get
                Return Me.KeywordIDField
            End Get
            Set
                ' Value comparison on the Guid: assigning an equal Guid again raises nothing.
                If (Me.KeywordIDField.Equals(value) <> true) Then
                    Me.KeywordIDField = value
                    Me.RaisePropertyChanged("KeywordID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property OfficeDefault() As Boolean? 
            Get
                Return Me.OfficeDefaultField
            End Get
            Set
                If (Me.OfficeDefaultField.Equals(value) <> true) Then
                    Me.OfficeDefaultField = value
                    Me.RaisePropertyChanged("OfficeDefault")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ParentEntityID() As System.Guid? 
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

        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ValueXML() As String 
            Get
                Return Me.ValueXMLField
            End Get
            Set
                ' Holds the same kind of raw text as _ValueXML in clsOfficeValue, but under the
                ' wire name ValueXML, without the underscore.
                If (Object.ReferenceEquals(Me.ValueXMLField, value) <> true) Then
                    Me.ValueXMLField = value
                    Me.RaisePropertyChanged("ValueXML")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Handlers attached here run synchronously on the thread that runs the setter, before the
        ''' setter returns.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The local copy is taken for the same reason as in the other types: the null test and
            ' the call must see one delegate.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' When there are no subscribers, no PropertyChangedEventArgs object is created.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If

        End Sub

    End Class
    
End Namespace
