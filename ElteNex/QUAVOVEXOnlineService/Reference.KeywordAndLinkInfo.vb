' Defines the KeywordInfo and LinkInfo data contracts that DataContractSerializer reads from and
' writes to the service. The contract names and namespace come from each DataContractAttribute,
' not from the class names. Each class keeps one private backing field per member, and the
' serializer reads and sets the public properties that carry DataMemberAttribute. Every setter
' except ExtensionData compares the incoming value with the stored one; only when they differ does
' it store the value and call that class's RaisePropertyChanged, which fires PropertyChanged for
' bound listeners. Elements the contract does not know are kept in ExtensionData, so reading,
' editing and resending an object keeps them. Both classes are partial, and members added in other
' parts stay off the wire unless they carry DataMemberAttribute.
Namespace QUAVOVEXOnlineService

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute(Name:="KeywordInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),
     System.SerializableAttribute()>
    Partial Public Class KeywordInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' SerializableAttribute on the class enables formatter-based serialization, and this
        ''' attribute keeps the field out of it. After such a round trip ExtensionData is Nothing
        ''' and the unknown elements captured from the service are gone. DataContractSerializer
        ''' still round-trips them through IExtensibleDataObject.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Holds the caller's array reference itself. Changing an element of that array later
        ''' changes this object's data without any PropertyChanged event, because the setter only
        ''' reacts to a different array instance.
        ''' </summary>
        Private AppearsWithEntitiesField() As EntityInfo

        Private AuthEnvIDField As String

        ''' <summary>
        ''' Nullable, so a nil element from the service maps to Nothing instead of failing, and
        ''' Nothing stays distinct from a stored zero.
        ''' </summary>
        Private ConstraintField As System.Nullable(Of Integer)

        ''' <summary>
        ''' Filled from the payload like the other members. The class never computes or refreshes
        ''' it, so it holds whatever time the last deserialization or assignment supplied.
        ''' </summary>
        Private CurrentServerTimeField As System.Nullable(Of Date)

        Private GuidanceIDField As String

        Private HasSValsField As System.Nullable(Of Boolean)

        ''' <summary>
        ''' A plain Boolean, unlike the nullable flags around it. It starts as False on a new
        ''' instance and has no Nothing state, so a nil element in the payload cannot be represented
        ''' here.
        ''' </summary>
        Private IsAppearsWithField As Boolean

        Private IsComponentField As System.Nullable(Of Boolean)

        Private IsEditableByDefaultField As System.Nullable(Of Boolean)

        ''' <summary>
        ''' A non-nullable Guid, so the required KeywordID element must carry a value. Unlike
        ''' OfficeMasterIDField, there is no way to hold or send nil.
        ''' </summary>
        Private KeywordIDField As System.Guid

        Private KeywordNameField As String

        ''' <summary>
        ''' Short limits values to -32768 through 32767, so a payload number outside that range
        ''' fails deserialization instead of being stored.
        ''' </summary>
        Private KeywordTypeField As System.Nullable(Of Short)

        Private KeywordValueField As String

        Private LastModifiedDateField As System.Nullable(Of Date)

        ''' <summary>
        ''' LastModifiedQUAVOVEXAuthorID, LastModifiedQUAVOVEXEditorID and LastModifiedUserID are
        ''' independent strings. This class never fills them when other members change, so they
        ''' reflect only what was last assigned or received.
        ''' </summary>
        Private LastModifiedQUAVOVEXAuthorIDField As String

        Private LastModifiedQUAVOVEXEditorIDField As String

        Private LastModifiedUserIDField As String

        ''' <summary>
        ''' Declaration order does not set the order on the wire. With no Order given,
        ''' DataContractSerializer writes members by ordinal name, so QUAVOVEXKeywordID is written
        ''' after Status even though it is declared before the OfficeMaster fields.
        ''' </summary>
        Private QUAVOVEXKeywordIDField As String

        Private OfficeMasterCreatedDateField As System.Nullable(Of Date)

        ''' <summary>
        ''' A Nullable Guid, unlike KeywordIDField, so it can be Nothing. Check HasValue before
        ''' reading Value, which throws InvalidOperationException when no value is set.
        ''' </summary>
        Private OfficeMasterIDField As System.Nullable(Of System.Guid)

        Private OfficeMasterLastQUAVOVEXValidatedDateField As System.Nullable(Of Date)

        Private ParentEntityNotationField As String

        Private ParentQUAVOVEXKeywordIDField As String

        Private SelectionModeField As System.Nullable(Of Integer)

        Private SortOrderField As System.Nullable(Of Integer)

        ''' <summary>
        ''' An integer code kept as received, with no range check, so any Int32 the service sends is
        ''' stored.
        ''' </summary>
        Private StatusField As System.Nullable(Of Integer)

        ''' <summary>
        ''' DataContractSerializer fills this with elements it could not match to a member and
        ''' writes them back out when the object is serialized again. The setter neither checks for
        ''' a change nor raises PropertyChanged, so listeners never hear about it.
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
        ''' IsRequired makes deserialization throw a SerializationException if the payload lacks
        ''' this element. On output a Nothing value is still written, as an element marked nil,
        ''' because default values are emitted. The same holds for every DataMember in both classes.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property AppearsWithEntities() As EntityInfo()
            Get
                Return Me.AppearsWithEntitiesField
            End Get
            Set
                ' Compares references, not contents. Assigning the same array instance is ignored,
                ' while a new array with identical elements still counts as a change and raises
                ' the event.
                If (Object.ReferenceEquals(Me.AppearsWithEntitiesField, value) <> True) Then
                    Me.AppearsWithEntitiesField = value
                    ' Raised after the field is stored, so a handler reading AppearsWithEntities
                    ' sees the new array. An exception from a handler leaves the new value in
                    ' place and propagates to whoever called the setter.
                    Me.RaisePropertyChanged("AppearsWithEntities")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property AuthEnvID() As String
            Get
                Return Me.AuthEnvIDField
            End Get
            Set
                ' Strings are compared by reference. Text read again from an input that matches
                ' the stored AuthEnvID is usually a separate instance and still raises
                ' PropertyChanged, while Nothing replacing Nothing raises nothing.
                If (Object.ReferenceEquals(Me.AuthEnvIDField, value) <> True) Then
                    Me.AuthEnvIDField = value
                    Me.RaisePropertyChanged("AuthEnvID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property Constraint() As System.Nullable(Of Integer)
            Get
                Return Me.ConstraintField
            End Get
            Set
                ' Nullable.Equals treats two Nothings as equal and Nothing as unequal to any
                ' value. With ConstraintField at Nothing, setting 5 raises the event, setting 5
                ' again does not, and setting Nothing then raises it once more.
                If (Me.ConstraintField.Equals(value) <> True) Then
                    Me.ConstraintField = value
                    Me.RaisePropertyChanged("Constraint")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property CurrentServerTime() As System.Nullable(Of Date)
            Get
                Return Me.CurrentServerTimeField
            End Get
            Set
                ' DateTime equality compares ticks only, not Kind. If the stored value is marked
                ' Utc and the same tick count arrives marked Local, the check sees no change, so
                ' neither the field nor its Kind is updated and no event fires.
                If (Me.CurrentServerTimeField.Equals(value) <> True) Then
                    Me.CurrentServerTimeField = value
                    Me.RaisePropertyChanged("CurrentServerTime")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property GuidanceID() As String
            Get
                Return Me.GuidanceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.GuidanceIDField, value) <> True) Then
                    Me.GuidanceIDField = value
                    Me.RaisePropertyChanged("GuidanceID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property HasSVals() As System.Nullable(Of Boolean)
            Get
                Return Me.HasSValsField
            End Get
            Set
                ' Has three states: Nothing, True and False. Going from Nothing to False counts as
                ' a change and raises the event, even though a plain Boolean would already read
                ' False.
                If (Me.HasSValsField.Equals(value) <> True) Then
                    Me.HasSValsField = value
                    Me.RaisePropertyChanged("HasSVals")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property IsAppearsWith() As Boolean
            Get
                Return Me.IsAppearsWithField
            End Get
            Set
                ' Boolean.Equals compares values, so only a real flip from False to True or back
                ' raises the event.
                If (Me.IsAppearsWithField.Equals(value) <> True) Then
                    Me.IsAppearsWithField = value
                    Me.RaisePropertyChanged("IsAppearsWith")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property IsComponent() As System.Nullable(Of Boolean)
            Get
                Return Me.IsComponentField
            End Get
            Set
                If (Me.IsComponentField.Equals(value) <> True) Then
                    Me.IsComponentField = value
                    Me.RaisePropertyChanged("IsComponent")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property IsEditableByDefault() As System.Nullable(Of Boolean)
            Get
                Return Me.IsEditableByDefaultField
            End Get
            Set
                If (Me.IsEditableByDefaultField.Equals(value) <> True) Then
                    Me.IsEditableByDefaultField = value
                    Me.RaisePropertyChanged("IsEditableByDefault")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property KeywordID() As System.Guid
            Get
                Return Me.KeywordIDField
            End Get
            Set
                ' Guid.Equals compares the whole value, so only a different identifier is stored
                ' and announced. Parsing the same text into a new Guid is not a change.
                If (Me.KeywordIDField.Equals(value) <> True) Then
                    Me.KeywordIDField = value
                    Me.RaisePropertyChanged("KeywordID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property KeywordName() As String
            Get
                Return Me.KeywordNameField
            End Get
            Set
                ' KeywordName and KeywordValue are stored exactly as given, with no trimming,
                ' casing or length check, and Nothing is accepted.
                If (Object.ReferenceEquals(Me.KeywordNameField, value) <> True) Then
                    Me.KeywordNameField = value
                    Me.RaisePropertyChanged("KeywordName")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property KeywordType() As System.Nullable(Of Short)
            Get
                Return Me.KeywordTypeField
            End Get
            Set
                ' Nullable(Of Short).Equals compares the numbers, so setting KeywordType to 3 when
                ' it already holds 3 is ignored. An Integer such as 40000 cannot become a Short,
                ' so that assignment fails before the setter runs.
                If (Me.KeywordTypeField.Equals(value) <> True) Then
                    Me.KeywordTypeField = value
                    Me.RaisePropertyChanged("KeywordType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property KeywordValue() As String
            Get
                Return Me.KeywordValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.KeywordValueField, value) <> True) Then
                    Me.KeywordValueField = value
                    Me.RaisePropertyChanged("KeywordValue")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property LastModifiedDate() As System.Nullable(Of Date)
            Get
                Return Me.LastModifiedDateField
            End Get
            Set
                ' Uses the same tick-only comparison as CurrentServerTime, so assigning an equal
                ' instant with a different Kind leaves the original Kind in place.
                If (Me.LastModifiedDateField.Equals(value) <> True) Then
                    Me.LastModifiedDateField = value
                    Me.RaisePropertyChanged("LastModifiedDate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property LastModifiedQUAVOVEXAuthorID() As String
            Get
                Return Me.LastModifiedQUAVOVEXAuthorIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastModifiedQUAVOVEXAuthorIDField, value) <> True) Then
                    Me.LastModifiedQUAVOVEXAuthorIDField = value
                    Me.RaisePropertyChanged("LastModifiedQUAVOVEXAuthorID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property LastModifiedQUAVOVEXEditorID() As String
            Get
                Return Me.LastModifiedQUAVOVEXEditorIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastModifiedQUAVOVEXEditorIDField, value) <> True) Then
                    Me.LastModifiedQUAVOVEXEditorIDField = value
                    Me.RaisePropertyChanged("LastModifiedQUAVOVEXEditorID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property LastModifiedUserID() As String
            Get
                Return Me.LastModifiedUserIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LastModifiedUserIDField, value) <> True) Then
                    Me.LastModifiedUserIDField = value
                    Me.RaisePropertyChanged("LastModifiedUserID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property QUAVOVEXKeywordID() As String
            Get
                Return Me.QUAVOVEXKeywordIDField
            End Get
            Set
                ' Kept apart from KeywordID: this is a String, compared by reference, that may be
                ' Nothing, while KeywordID is a Guid that always holds a value.
                If (Object.ReferenceEquals(Me.QUAVOVEXKeywordIDField, value) <> True) Then
                    Me.QUAVOVEXKeywordIDField = value
                    Me.RaisePropertyChanged("QUAVOVEXKeywordID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property OfficeMasterCreatedDate() As System.Nullable(Of Date)
            Get
                Return Me.OfficeMasterCreatedDateField
            End Get
            Set
                If (Me.OfficeMasterCreatedDateField.Equals(value) <> True) Then
                    Me.OfficeMasterCreatedDateField = value
                    Me.RaisePropertyChanged("OfficeMasterCreatedDate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property OfficeMasterID() As System.Nullable(Of System.Guid)
            Get
                Return Me.OfficeMasterIDField
            End Get
            Set
                ' Under Nullable(Of Guid).Equals, Nothing to Nothing is no change. Nothing to a
                ' Guid, or one Guid to a different Guid, is a change and raises the event.
                If (Me.OfficeMasterIDField.Equals(value) <> True) Then
                    Me.OfficeMasterIDField = value
                    Me.RaisePropertyChanged("OfficeMasterID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property OfficeMasterLastQUAVOVEXValidatedDate() As System.Nullable(Of Date)
            Get
                Return Me.OfficeMasterLastQUAVOVEXValidatedDateField
            End Get
            Set
                If (Me.OfficeMasterLastQUAVOVEXValidatedDateField.Equals(value) <> True) Then
                    Me.OfficeMasterLastQUAVOVEXValidatedDateField = value
                    Me.RaisePropertyChanged("OfficeMasterLastQUAVOVEXValidatedDate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property ParentEntityNotation() As String
            Get
                Return Me.ParentEntityNotationField
            End Get
            Set
                ' ParentEntityNotation and ParentQUAVOVEXKeywordID are plain strings. Nothing
                ' checks that they point at an existing KeywordInfo, so an unknown parent is
                ' stored just the same.
                If (Object.ReferenceEquals(Me.ParentEntityNotationField, value) <> True) Then
                    Me.ParentEntityNotationField = value
                    Me.RaisePropertyChanged("ParentEntityNotation")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property ParentQUAVOVEXKeywordID() As String
            Get
                Return Me.ParentQUAVOVEXKeywordIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ParentQUAVOVEXKeywordIDField, value) <> True) Then
                    Me.ParentQUAVOVEXKeywordIDField = value
                    Me.RaisePropertyChanged("ParentQUAVOVEXKeywordID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property SelectionMode() As System.Nullable(Of Integer)
            Get
                Return Me.SelectionModeField
            End Get
            Set
                If (Me.SelectionModeField.Equals(value) <> True) Then
                    Me.SelectionModeField = value
                    Me.RaisePropertyChanged("SelectionMode")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property SortOrder() As System.Nullable(Of Integer)
            Get
                Return Me.SortOrderField
            End Get
            Set
                ' Only stored here, not used for ordering. In Visual Basic, comparing two Nullable
                ' values where either is Nothing yields Nothing, which an If treats as False, so
                ' callers sorting by SortOrder must decide where Nothing goes.
                If (Me.SortOrderField.Equals(value) <> True) Then
                    Me.SortOrderField = value
                    Me.RaisePropertyChanged("SortOrder")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property Status() As System.Nullable(Of Integer)
            Get
                Return Me.StatusField
            End Get
            Set
                If (Me.StatusField.Equals(value) <> True) Then
                    Me.StatusField = value
                    Me.RaisePropertyChanged("Status")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Handlers run synchronously on the thread that runs the setter. An instance bound to a UI
        ''' and updated from a background service call therefore raises the event on that background
        ''' thread.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so the other partial parts and any subclass can raise the event for their own
        ''' members. The name passed must match the property name exactly, because listeners compare
        ''' against it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters that run while the
            ' serializer populates a fresh object raise into an empty list.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Runtime.Serialization.DataContractAttribute(Name:="LinkInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),
     System.SerializableAttribute()>
    Partial Public Class LinkInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Plays the same role as in KeywordInfo: formatter-based serialization skips it, while
        ''' DataContractSerializer fills and writes it through IExtensibleDataObject.
        ''' </summary>
        <System.NonSerializedAttribute()>
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

        ''' <summary>
        ''' Every LinkInfo member except RefDocIsActive is a String. Any of them can be Nothing and
        ''' is then written as a nil element.
        ''' </summary>
        Private AccessionNumberField As String

        Private LinkIdField As String

        Private LinkTypeField As String

        ''' <summary>
        ''' LinkUrl, PubURL, RefDocCisURL and RefDocPublicationIndexURL are held as plain strings
        ''' and are never parsed or validated here. A caller building a Uri from them must handle
        ''' malformed text.
        ''' </summary>
        Private LinkUrlField As String

        Private OrganisationInfoField As String

        Private OrganisationNameField As String

        Private PopUpTextField As String

        Private PopUpTitleField As String

        Private PubCodeField As String

        Private PubNameQUAVOVEXField As String

        Private PubURLField As String

        Private RefDocAbstractField As String

        Private RefDocCisURLField As String

        Private RefDocHistoryField As String

        ''' <summary>
        ''' The only value-type member of LinkInfo. It cannot be Nothing and reads False on a new
        ''' instance until it is set or deserialized.
        ''' </summary>
        Private RefDocIsActiveField As Boolean

        Private RefDocPublicationIndexURLField As String

        Private RefDocStatusField As String

        Private RefDocTitleField As String

        Private SiteInfoField As String

        Private SiteNameField As String

        ''' <summary>
        ''' Stores any value without comparing or notifying. Assigning Nothing discards the unknown
        ''' elements, so they are not sent back.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property AccessionNumber() As String
            Get
                Return Me.AccessionNumberField
            End Get
            Set
                ' Uses the same reference check as KeywordInfo, so an equal but separate string
                ' still raises PropertyChanged and listeners may see events where the text did not
                ' change.
                If (Object.ReferenceEquals(Me.AccessionNumberField, value) <> True) Then
                    Me.AccessionNumberField = value
                    Me.RaisePropertyChanged("AccessionNumber")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property LinkId() As String
            Get
                Return Me.LinkIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LinkIdField, value) <> True) Then
                    Me.LinkIdField = value
                    Me.RaisePropertyChanged("LinkId")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property LinkType() As String
            Get
                Return Me.LinkTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LinkTypeField, value) <> True) Then
                    Me.LinkTypeField = value
                    Me.RaisePropertyChanged("LinkType")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property LinkUrl() As String
            Get
                Return Me.LinkUrlField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LinkUrlField, value) <> True) Then
                    Me.LinkUrlField = value
                    Me.RaisePropertyChanged("LinkUrl")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property OrganisationInfo() As String
            Get
                Return Me.OrganisationInfoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OrganisationInfoField, value) <> True) Then
                    Me.OrganisationInfoField = value
                    Me.RaisePropertyChanged("OrganisationInfo")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property OrganisationName() As String
            Get
                Return Me.OrganisationNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OrganisationNameField, value) <> True) Then
                    Me.OrganisationNameField = value
                    Me.RaisePropertyChanged("OrganisationName")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property PopUpText() As String
            Get
                Return Me.PopUpTextField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PopUpTextField, value) <> True) Then
                    Me.PopUpTextField = value
                    Me.RaisePropertyChanged("PopUpText")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property PopUpTitle() As String
            Get
                Return Me.PopUpTitleField
            End Get
            Set
                ' PopUpTitle and PopUpText are stored verbatim, and any markup inside them is
                ' neither escaped nor stripped here. XML serialization escapes it only on the
                ' wire.
                If (Object.ReferenceEquals(Me.PopUpTitleField, value) <> True) Then
                    Me.PopUpTitleField = value
                    Me.RaisePropertyChanged("PopUpTitle")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property PubCode() As String
            Get
                Return Me.PubCodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PubCodeField, value) <> True) Then
                    Me.PubCodeField = value
                    Me.RaisePropertyChanged("PubCode")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property PubNameQUAVOVEX() As String
            Get
                Return Me.PubNameQUAVOVEXField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PubNameQUAVOVEXField, value) <> True) Then
                    Me.PubNameQUAVOVEXField = value
                    Me.RaisePropertyChanged("PubNameQUAVOVEX")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property PubURL() As String
            Get
                Return Me.PubURLField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PubURLField, value) <> True) Then
                    Me.PubURLField = value
                    Me.RaisePropertyChanged("PubURL")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property RefDocAbstract() As String
            Get
                Return Me.RefDocAbstractField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RefDocAbstractField, value) <> True) Then
                    Me.RefDocAbstractField = value
                    Me.RaisePropertyChanged("RefDocAbstract")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property RefDocCisURL() As String
            Get
                Return Me.RefDocCisURLField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RefDocCisURLField, value) <> True) Then
                    Me.RefDocCisURLField = value
                    Me.RaisePropertyChanged("RefDocCisURL")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property RefDocHistory() As String
            Get
                Return Me.RefDocHistoryField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RefDocHistoryField, value) <> True) Then
                    Me.RefDocHistoryField = value
                    Me.RaisePropertyChanged("RefDocHistory")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property RefDocIsActive() As Boolean
            Get
                Return Me.RefDocIsActiveField
            End Get
            Set
                ' Boolean value comparison, so assigning the flag it already holds raises nothing.
                If (Me.RefDocIsActiveField.Equals(value) <> True) Then
                    Me.RefDocIsActiveField = value
                    Me.RaisePropertyChanged("RefDocIsActive")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property RefDocPublicationIndexURL() As String
            Get
                Return Me.RefDocPublicationIndexURLField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RefDocPublicationIndexURLField, value) <> True) Then
                    Me.RefDocPublicationIndexURLField = value
                    Me.RaisePropertyChanged("RefDocPublicationIndexURL")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property RefDocStatus() As String
            Get
                Return Me.RefDocStatusField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RefDocStatusField, value) <> True) Then
                    Me.RefDocStatusField = value
                    Me.RaisePropertyChanged("RefDocStatus")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property RefDocTitle() As String
            Get
                Return Me.RefDocTitleField
            End Get
            Set
                If (Object.ReferenceEquals(Me.RefDocTitleField, value) <> True) Then
                    Me.RefDocTitleField = value
                    Me.RaisePropertyChanged("RefDocTitle")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property SiteInfo() As String
            Get
                Return Me.SiteInfoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SiteInfoField, value) <> True) Then
                    Me.SiteInfoField = value
                    Me.RaisePropertyChanged("SiteInfo")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)>
        Public Property SiteName() As String
            Get
                Return Me.SiteNameField
            End Get
            Set
                ' SiteName and SiteInfo, like OrganisationName and OrganisationInfo, are
                ' independent strings. Setting one never updates or clears its pair.
                If (Object.ReferenceEquals(Me.SiteNameField, value) <> True) Then
                    Me.SiteNameField = value
                    Me.RaisePropertyChanged("SiteName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Each class declares its own PropertyChanged and RaisePropertyChanged and they share no
        ''' base type, so code watching both kinds must subscribe to each through
        ''' INotifyPropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is this instance, so one handler attached to several LinkInfo objects can
            ' tell them apart by sender.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
