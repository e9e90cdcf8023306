Namespace SearchService

<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 System.Runtime.Serialization.DataContractAttribute(Name:="SearchResults", [Namespace]:="http://schemas.datacontract.org/2004/07/JalriVik.WcfSearchService.Models")> _
Partial Public Class SearchResults
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Holds any data members the service sends that this class does not declare, so they can be
    ''' sent back unchanged. NonSerialized keeps it out of binary serialization, where it is not
    ''' needed.
    ''' </summary>
    <System.NonSerializedAttribute()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' OptionalField lets binary deserialization accept a stream without this field; it is then
    ''' left at its default, here 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private CurrentPageField As Long

    ''' <summary>
    ''' A reply without ErrorMessage leaves this Nothing, so callers checking for an error should
    ''' test for Nothing as well as for any text.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ErrorMessageField As String

    ''' <summary>
    ''' FirstRecordOnPage and LastRecordOnPage are stored exactly as received; the setters check no
    ''' range, so nothing here keeps the first no greater than the last.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private FirstRecordOnPageField As Long

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private LastRecordOnPageField As Long

    ''' <summary>
    ''' NoMatchesMessageField and ErrorMessageField are independent strings; both, either or neither
    ''' may be set in one reply, and this class does not reconcile them.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private NoMatchesMessageField As String

    ''' <summary>
    ''' A reply that omits QueryTime leaves 0.0, which cannot be told apart from a sent zero because
    ''' the field is not Nullable.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private QueryTimeField As Double

    ''' <summary>
    ''' RecordCount, RecordsPerPage and llPageCount are three separate fields; none is computed from
    ''' the others here, so they can disagree if the values received disagree.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private RecordCountField As Long

    ''' <summary>
    ''' An omitted RecordsPerPage reads as 0, so any division by it in calling code must guard
    ''' against zero first.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private RecordsPerPageField As Long

    ''' <summary>
    ''' Stays Nothing when the response omits Results, so check for Nothing before iterating.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ResultsField() As SearchResult

    ''' <summary>
    ''' A deserialized SearchString is a new String instance, so comparing it with the query passed
    ''' to SearchEx needs String.Equals, not Is.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private SearchStringField As String

    ''' <summary>
    ''' The data member name is the property name exactly, including the lowercase prefix; renaming
    ''' the property breaks the match with the service contract.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private llPageCountField As Long

    ''' <summary>
    ''' The serializer fills ExtensionData on read with members this class lacks and writes them
    ''' back out when the object is serialized again; unlike the data properties, setting it raises
    ''' no PropertyChanged.
    ''' </summary>
    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    ''' <summary>
    ''' With no Name or Order given, the data member is named after the property and members are
    ''' written in alphabetical order; IsRequired defaults to False, so an absent member just leaves
    ''' the field at its default.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property CurrentPage() As Long
        Get
            Return Me.CurrentPageField
        End Get
        Set(ByVal value As Long)
            ' Value types are compared with Equals, so setting the same number again raises no
            ' PropertyChanged.
            If (Me.CurrentPageField.Equals(value) <> True) Then
                Me.CurrentPageField = value
                ' The field is assigned before the event is raised, so handlers that read
                ' CurrentPage see the new value.
                Me.RaisePropertyChanged("CurrentPage")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property ErrorMessage() As String
        Get
            ' No conversion or trimming happens on read; Nothing is returned when the reply
            ' carried no ErrorMessage.
            Return Me.ErrorMessageField
        End Get
        Set(ByVal value As String)
            ' Strings are compared by reference, so an equal string held in a different instance
            ' still counts as a change and raises PropertyChanged.
            If (Object.ReferenceEquals(Me.ErrorMessageField, value) <> True) Then
                Me.ErrorMessageField = value
                ' Handlers run synchronously inside this setter, so an exception thrown by one
                ' propagates out of the assignment to the caller.
                Me.RaisePropertyChanged("ErrorMessage")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property FirstRecordOnPage() As Long
        Get
            Return Me.FirstRecordOnPageField
        End Get
        Set(ByVal value As Long)
            If (Me.FirstRecordOnPageField.Equals(value) <> True) Then
                Me.FirstRecordOnPageField = value
                Me.RaisePropertyChanged("FirstRecordOnPage")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property LastRecordOnPage() As Long
        Get
            Return Me.LastRecordOnPageField
        End Get
        Set(ByVal value As Long)
            ' Example: with LastRecordOnPage at 20, assigning 20 again changes nothing and raises
            ' no event; assigning 21 stores it and raises "LastRecordOnPage".
            If (Me.LastRecordOnPageField.Equals(value) <> True) Then
                Me.LastRecordOnPageField = value
                Me.RaisePropertyChanged("LastRecordOnPage")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property NoMatchesMessage() As String
        Get
            Return Me.NoMatchesMessageField
        End Get
        Set(ByVal value As String)
            ' Assigning Nothing when the field already holds Nothing is a no-op, since
            ' ReferenceEquals(Nothing, Nothing) is True.
            If (Object.ReferenceEquals(Me.NoMatchesMessageField, value) <> True) Then
                Me.NoMatchesMessageField = value
                Me.RaisePropertyChanged("NoMatchesMessage")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property QueryTime() As Double
        Get
            Return Me.QueryTimeField
        End Get
        Set(ByVal value As Double)
            ' Double.Equals treats NaN as equal to NaN, so assigning NaN twice raises the event
            ' only once.
            If (Me.QueryTimeField.Equals(value) <> True) Then
                Me.QueryTimeField = value
                ' The name string passed here must match the property name exactly, because bound
                ' listeners look the property up by that name.
                Me.RaisePropertyChanged("QueryTime")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property RecordCount() As Long
        Get
            Return Me.RecordCountField
        End Get
        Set(ByVal value As Long)
            If (Me.RecordCountField.Equals(value) <> True) Then
                Me.RecordCountField = value
                ' RecordCount is a Long, so counts past Integer.MaxValue fit, but code copying it
                ' into an Integer with CInt gets an OverflowException for such values.
                Me.RaisePropertyChanged("RecordCount")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property RecordsPerPage() As Long
        Get
            Return Me.RecordsPerPageField
        End Get
        Set(ByVal value As Long)
            If (Me.RecordsPerPageField.Equals(value) <> True) Then
                Me.RecordsPerPageField = value
                Me.RaisePropertyChanged("RecordsPerPage")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Results() As SearchResult()
        Get
            ' The getter returns the stored array itself, so callers that modify its elements
            ' change this object's data without any notification.
            Return Me.ResultsField
        End Get
        Set(ByVal value As SearchResult())
            ' The array is compared by reference; replacing elements inside the current array
            ' raises nothing.
            If (Object.ReferenceEquals(Me.ResultsField, value) <> True) Then
                Me.ResultsField = value
                ' Only the property name "Results" is reported; listeners are not told which
                ' elements changed and must re-read the whole array.
                Me.RaisePropertyChanged("Results")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property SearchString() As String
        Get
            Return Me.SearchStringField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.SearchStringField, value) <> True) Then
                Me.SearchStringField = value
                Me.RaisePropertyChanged("SearchString")
            End If
        End Set
    End Property

    ''' <summary>
    ''' llPageCount is held as received and never derived here; for example RecordCount 45 with
    ''' RecordsPerPage 10 does not set it to 5.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property llPageCount() As Long
        Get
            Return Me.llPageCountField
        End Get
        Set(ByVal value As Long)
            If (Me.llPageCountField.Equals(value) <> True) Then
                Me.llPageCountField = value
                Me.RaisePropertyChanged("llPageCount")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Handlers can only be attached once the object exists, so setter calls made while the
    ''' serializer fills a new instance reach no one; only later assignments reach subscribers.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' RaiseEvent with no subscribers does nothing, so no null check is needed before raising.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The sender is Me, so one handler shared across many instances can tell them apart by its
        ' sender argument.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 System.Runtime.Serialization.DataContractAttribute(Name:="SearchResult", [Namespace]:="http://schemas.datacontract.org/2004/07/JalriVik.WcfSearchService.Models")> _
Partial Public Class SearchResult
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Each SearchResult in a Results array keeps its own ExtensionDataObject, so unknown members
    ''' are kept per item rather than once per reply.
    ''' </summary>
    <System.NonSerializedAttribute()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' AbstractField, CitationField and the other string fields come back as Nothing when omitted;
    ''' the getters below hand them out unchanged.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private AbstractField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private CitationField As String

    ''' <summary>
    ''' DocID is kept as a String and is never parsed here, so its format is whatever the reply
    ''' contains.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DocIDField As String

    ''' <summary>
    ''' DocURLField is not validated or parsed into a Uri; a caller that needs one must construct it
    ''' and handle a malformed or Nothing value.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DocURLField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private NoteTitleField As String

    ''' <summary>
    ''' Nullable, so a missing value stays Nothing and can be told apart from 0. TypeField below is
    ''' a plain Integer, so a missing Type reads as 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ServiceLevelField As System.Nullable(Of Integer)

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TitleField As String

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TypeField As Integer

    ''' <summary>
    ''' bImportantField has three states; in a VB If condition a Nothing value counts as False, so
    ''' If bImportant Then treats a missing value and False alike.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private bImportantField As System.Nullable(Of Boolean)

    ''' <summary>
    ''' bPrivateField follows the same three-state rule; test HasValue first wherever a value that
    ''' was not sent must be told apart from False.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private bPrivateField As System.Nullable(Of Boolean)

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Abstract() As String
        Get
            Return Me.AbstractField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.AbstractField, value) <> True) Then
                Me.AbstractField = value
                Me.RaisePropertyChanged("Abstract")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Citation() As String
        Get
            Return Me.CitationField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.CitationField, value) <> True) Then
                Me.CitationField = value
                Me.RaisePropertyChanged("Citation")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property DocID() As String
        Get
            Return Me.DocIDField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DocIDField, value) <> True) Then
                ' A DocID change raises the event even when the text is equal, so listeners keyed
                ' on DocID should compare the text themselves before reacting.
                Me.DocIDField = value
                Me.RaisePropertyChanged("DocID")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property DocURL() As String
        Get
            Return Me.DocURLField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.DocURLField, value) <> True) Then
                Me.DocURLField = value
                Me.RaisePropertyChanged("DocURL")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property NoteTitle() As String
        Get
            Return Me.NoteTitleField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.NoteTitleField, value) <> True) Then
                Me.NoteTitleField = value
                Me.RaisePropertyChanged("NoteTitle")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property ServiceLevel() As System.Nullable(Of Integer)
        Get
            ' The getter returns a copy of the Nullable value, so callers must read HasValue or
            ' use GetValueOrDefault, which gives 0 for Nothing.
            Return Me.ServiceLevelField
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable Equals treats Nothing as equal to Nothing, but Nothing and 0 as different.
            ' Going from Nothing to 0 raises the event.
            If (Me.ServiceLevelField.Equals(value) <> True) Then
                Me.ServiceLevelField = value
                Me.RaisePropertyChanged("ServiceLevel")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Title() As String
        Get
            Return Me.TitleField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.TitleField, value) <> True) Then
                Me.TitleField = value
                Me.RaisePropertyChanged("Title")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Brackets are needed because Type is a keyword; the data member name stays "Type".
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property [Type]() As Integer
        Get
            Return Me.TypeField
        End Get
        Set(ByVal value As Integer)
            ' Integer.Equals compares values, so going from 3 to 3 raises nothing while going from
            ' 3 to 4 raises "Type".
            If (Me.TypeField.Equals(value) <> True) Then
                Me.TypeField = value
                Me.RaisePropertyChanged("Type")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property bImportant() As System.Nullable(Of Boolean)
        Get
            Return Me.bImportantField
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Example: from Nothing to False raises "bImportant"; from False to False, or from
            ' Nothing to Nothing, raises nothing.
            If (Me.bImportantField.Equals(value) <> True) Then
                Me.bImportantField = value
                Me.RaisePropertyChanged("bImportant")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property bPrivate() As System.Nullable(Of Boolean)
        Get
            Return Me.bPrivateField
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            ' Same comparison rule as bImportant, so clearing bPrivate to Nothing after False
            ' counts as a change and raises the event.
            If (Me.bPrivateField.Equals(value) <> True) Then
                Me.bPrivateField = value
                Me.RaisePropertyChanged("bPrivate")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each of these classes declares its own PropertyChanged and RaisePropertyChanged; they share
    ''' no base class beyond Object, so a handler must be attached to each instance separately.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected, so only this class and types derived from it can raise the event; outside code
    ''' changes values through the setters instead.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.Runtime.Serialization", "4.0.0.0"), _
 System.Runtime.Serialization.DataContractAttribute(Name:="SearchDocument", [Namespace]:="http://schemas.datacontract.org/2004/07/JalriVik.WcfSearchService.Models")> _
Partial Public Class SearchDocument
    Inherits Object
    Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Holds unknown members for SearchDocument separately from SearchResult; the two types share
    ''' no state.
    ''' </summary>
    <System.NonSerializedAttribute()> _
    Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject

    ''' <summary>
    ''' ClassificationField is a String with no validation; an omitted value reads as Nothing.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ClassificationField As String

    ''' <summary>
    ''' A missing ClauseId reads as Guid.Empty, not Nothing, so test against Guid.Empty to detect
    ''' it.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ClauseIdField As System.Guid

    ''' <summary>
    ''' ClauseNumber is text, so sorting by it goes by characters: "10" comes before "9" under
    ''' ordinal comparison.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ClauseNumberField As String

    ''' <summary>
    ''' ClauseType and DocumentType are plain Integers, so an omitted value and a sent 0 both read
    ''' as 0.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ClauseTypeField As Integer

    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private DocumentTypeField As Integer

    ''' <summary>
    ''' Decimal.Equals compares numeric value, so 1.0 and 1.00 are equal and the change raises no
    ''' event.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private RankField As Decimal

    ''' <summary>
    ''' ServiceLevel is a String here but Nullable(Of Integer) on SearchResult, so values must be
    ''' converted before passing from one type to the other.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private ServiceLevelField As String

    ''' <summary>
    ''' Title has the same type on SearchDocument and SearchResult, so it can be copied across
    ''' directly, unlike ServiceLevel.
    ''' </summary>
    <System.Runtime.Serialization.OptionalFieldAttribute()> _
    Private TitleField As String

    Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
        Get
            ' Kept per instance; copying a SearchDocument's properties into a new object without
            ' also copying this drops any unknown members it carried.
            Return Me.extensionDataField
        End Get
        Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
            Me.extensionDataField = value
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Classification() As String
        Get
            Return Me.ClassificationField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.ClassificationField, value) <> True) Then
                Me.ClassificationField = value
                Me.RaisePropertyChanged("Classification")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property ClauseId() As System.Guid
        Get
            Return Me.ClauseIdField
        End Get
        Set(ByVal value As System.Guid)
            ' Guid.Equals compares the full 128-bit value, so a new Guid with the same value
            ' raises nothing, and setting Guid.Empty on a fresh object also raises nothing.
            If (Me.ClauseIdField.Equals(value) <> True) Then
                Me.ClauseIdField = value
                Me.RaisePropertyChanged("ClauseId")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property ClauseNumber() As String
        Get
            Return Me.ClauseNumberField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.ClauseNumberField, value) <> True) Then
                Me.ClauseNumberField = value
                Me.RaisePropertyChanged("ClauseNumber")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property ClauseType() As Integer
        Get
            Return Me.ClauseTypeField
        End Get
        Set(ByVal value As Integer)
            If (Me.ClauseTypeField.Equals(value) <> True) Then
                Me.ClauseTypeField = value
                Me.RaisePropertyChanged("ClauseType")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property DocumentType() As Integer
        Get
            Return Me.DocumentTypeField
        End Get
        Set(ByVal value As Integer)
            If (Me.DocumentTypeField.Equals(value) <> True) Then
                Me.DocumentTypeField = value
                Me.RaisePropertyChanged("DocumentType")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Rank() As Decimal
        Get
            Return Me.RankField
        End Get
        Set(ByVal value As Decimal)
            ' Example: with Rank at 1.5D, assigning 1.51D stores it and raises "Rank".
            If (Me.RankField.Equals(value) <> True) Then
                Me.RankField = value
                Me.RaisePropertyChanged("Rank")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property ServiceLevel() As String
        Get
            Return Me.ServiceLevelField
        End Get
        Set(ByVal value As String)
            ' Reference comparison, so a string converted from SearchResult.ServiceLevel, such as
            ' CStr(3), is a new instance and raises the event even when the field already holds
            ' "3".
            If (Object.ReferenceEquals(Me.ServiceLevelField, value) <> True) Then
                Me.ServiceLevelField = value
                Me.RaisePropertyChanged("ServiceLevel")
            End If
        End Set
    End Property

    <Global.System.Runtime.Serialization.DataMemberAttribute()> _
    Public Property Title() As String
        Get
            Return Me.TitleField
        End Get
        Set(ByVal value As String)
            If (Object.ReferenceEquals(Me.TitleField, value) <> True) Then
                Me.TitleField = value
                Me.RaisePropertyChanged("Title")
            End If
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Runs synchronously on the calling thread; when a setter runs off the UI thread, bound UI
        ' receives the event on that thread.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.Diagnostics.DebuggerStepThrough(), _
 System.CodeDom.Compiler.GeneratedCode("System.ServiceModel", "4.0.0.0")> _
Partial Public Class SearchWelroNorClient
    Inherits System.ServiceModel.ClientBase(Of ISearchWelroNor)
    Implements ISearchWelroNor

    ''' <summary>
    ''' Uses the single client endpoint in configuration for ISearchWelroNor. Per WCF rules, once the
    ''' channel faults this instance cannot be reused; abort it and create a new client.
    ''' </summary>
    Public Sub New()
        ' ClientBase throws InvalidOperationException here if configuration has no endpoint for
        ' ISearchWelroNor or more than one.
        MyBase.New
    End Sub

    ''' <summary>
    ''' The name must match a client endpoint in configuration, otherwise WCF throws when the client
    ''' is constructed.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String)
        ' The name "*" selects the only endpoint for the contract, as the parameterless
        ' constructor does.
        MyBase.New(endpointConfigurationName)
    End Sub

    ''' <summary>
    ''' Takes the binding from the named endpoint but replaces its address with this one.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        ' The string is turned into an EndpointAddress, so a malformed address throws here, before
        ' any operation is called.
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        ' An EndpointAddress can also carry identity and headers, which the string overload cannot
        ' supply.
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    ''' <summary>
    ''' Needs no configuration entry; binding and address come entirely from the caller.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    ''' <summary>
    ''' Every operation forwards straight to the channel, so communication and fault exceptions
    ''' reach the caller unwrapped.
    ''' </summary>
    Public Function GetTitle(ByVal nService As Integer) As String Implements ISearchWelroNor.GetTitle
        ' The channel is created and opened on first use, so the first call on a new client also
        ' bears the connection setup; later calls reuse that channel.
        Return MyBase.Channel.GetTitle(nService)
    End Function

    Public Function GetTitleAsync(ByVal nService As Integer) As System.Threading.Tasks.Task(Of String) Implements ISearchWelroNor.GetTitleAsync
        ' Synchronous and asynchronous calls on one client share the same channel, so closing or
        ' aborting the client ends calls of both kinds.
        Return MyBase.Channel.GetTitleAsync(nService)
    End Function

    Public Function GetTypes(ByVal nService As Integer) As System.Collections.Generic.Dictionary(Of String, String) Implements ISearchWelroNor.GetTypes
        ' The Dictionary is built fresh from each reply, so changes made to it stay local and do
        ' not reach the service.
        Return MyBase.Channel.GetTypes(nService)
    End Function

    Public Function GetTypesAsync(ByVal nService As Integer) As System.Threading.Tasks.Task(Of System.Collections.Generic.Dictionary(Of String, String)) Implements ISearchWelroNor.GetTypesAsync
        ' Awaiting this yields the same kind of Dictionary that GetTypes returns; nService is
        ' passed on unchecked, as with GetTitle.
        Return MyBase.Channel.GetTypesAsync(nService)
    End Function

    ''' <summary>
    ''' Returns a SearchResults object carrying paging fields and messages. Search below returns
    ''' only a bare array of documents. nService and nType are sent to the service unchecked.
    ''' </summary>
    Public Function SearchEx(ByVal strLicID As String, ByVal strUser As String, ByVal strQuery As String, ByVal nService As Integer, ByVal nType As Integer) As SearchResults Implements ISearchWelroNor.SearchEx
        ' Strings are sent as given, including Nothing; this client does no trimming or escaping
        ' of strQuery before the call.
        Return MyBase.Channel.SearchEx(strLicID, strUser, strQuery, nService, nType)
    End Function

    ''' <summary>
    ''' The Task completes when the reply arrives; service and transport errors surface when it is
    ''' awaited, not when this method returns.
    ''' </summary>
    Public Function SearchExAsync(ByVal strLicID As String, ByVal strUser As String, ByVal strQuery As String, ByVal nService As Integer, ByVal nType As Integer) As System.Threading.Tasks.Task(Of SearchResults) Implements ISearchWelroNor.SearchExAsync
        Return MyBase.Channel.SearchExAsync(strLicID, strUser, strQuery, nService, nType)
    End Function

    ''' <summary>
    ''' The service may return Nothing rather than an empty array, so check before reading elements.
    ''' </summary>
    Public Function Search(ByVal searchTerm As String) As SearchDocument() Implements ISearchWelroNor.Search
        ' Unlike SearchEx, only the search term is sent; no licence, user, service or type
        ' argument accompanies it.
        Return MyBase.Channel.Search(searchTerm)
    End Function

    Public Function SearchAsync(ByVal searchTerm As String) As System.Threading.Tasks.Task(Of SearchDocument()) Implements ISearchWelroNor.SearchAsync
        ' The Task yields the same array Search would, including Nothing, so the same check
        ' applies after awaiting.
        Return MyBase.Channel.SearchAsync(searchTerm)
    End Function

    Public Sub InvalidateIndex() Implements ISearchWelroNor.InvalidateIndex
        ' Takes no arguments and returns nothing, so the caller gets no result to inspect; any
        ' exception the channel throws propagates to the caller.
        MyBase.Channel.InvalidateIndex()
    End Sub

    Public Function InvalidateIndexAsync() As System.Threading.Tasks.Task Implements ISearchWelroNor.InvalidateIndexAsync
        ' A non-generic Task carries no value; awaiting it only completes or rethrows the
        ' exception from the channel call.
        Return MyBase.Channel.InvalidateIndexAsync()
    End Function
End Class
End Namespace
