Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXSpecLicensingWebService
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="UserAccountInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Partial Public Class UserAccountInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' User account as the licence service sends it. The Name and Namespace in the contract
        ''' attribute must match the service's contract, or members will not bind when a reply is
        ''' read. The class is Partial, so extra members can sit in another file of this namespace.
        ''' DebuggerStepThrough makes the debugger step over these accessors. The extension field is
        ''' NonSerialized, so anything held in it is dropped when the object goes through a binary
        ''' formatter rather than the data contract serializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialisation accept a stream that lacks this field and
        ''' leave it Nothing. The same applies to every field below that carries the attribute.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyNameField As String
        
        ''' <summary>
        ''' Stored exactly as received or assigned. Nothing here trims or validates it, so an empty
        ''' string and Nothing stay two distinct values for callers to handle.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyTypeField As String
        
        ''' <summary>
        ''' Plain text carried as received, with no format check in this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DIDField As String
        
        ''' <summary>
        ''' No address format check happens here. Any text the service sends, including an empty
        ''' string, is stored as it is.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EmailAddressField As String
        
        ''' <summary>
        ''' First and second names are separate members and nothing here joins them. A display name
        ''' built from them must cope with either one being Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        ''' <summary>
        ''' Nullable, so a member missing from the message stays Nothing instead of becoming False.
        ''' Test HasValue before reading Value, which throws when empty.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsAdminField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' A reply without this member leaves it Nothing, which stays distinct from any real date
        ''' such as Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LastLoggedOnField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' A data member like the others, so its text is written out with the rest of the object
        ''' whenever the object is serialised.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PasswordField As String
        
        ''' <summary>
        ''' Nothing when the service omits permissions. SeatInfo.Permissions and
        ''' PermissionsManager.UserPermissions are plain Integer and cannot hold that state, so a
        ''' value has to be chosen before copying it across.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PermissionsField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Nothing when absent. See the note on FirstNameField about building names from these
        ''' members.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SecondNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TitleField As String
        
        ''' <summary>
        ''' The identifier is held as text, so any comparison on it is a string comparison. Nothing
        ''' here parses it into a number.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserAccountIDTextField As String
        
        ''' <summary>
        ''' Holds three states: True, False, or Nothing when absent. Code that wants Nothing to mean
        ''' False must say so, for example with GetValueOrDefault(), which returns False for
        ''' Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private VerifiedField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Each WebRegAllow flag is an independent three-state value. Nothing in the class links
        ''' them, so setting one raises an event for that member alone.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowEmailField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowFaxField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowMailField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Stored separately from WebRegAllowEmail, and no code here derives either flag from the
        ''' other, so they can disagree.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowPassingOnEmailField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowPassingOnFaxField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowPassingOnMailField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowPassingOnPhoneField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Same three-state rule as the other flags. Nothing is not False until a caller chooses to
        ''' treat it so.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WebRegAllowPhoneField As System.Nullable(Of Boolean)
        
        ''' <summary>
        ''' Holds members the service sends that this contract does not declare, and writes them
        ''' back when the object is serialised again, so a round trip keeps them. Browsable(False)
        ''' hides it from the Windows Forms property grid.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Returns whatever the serializer stored. It is Nothing when the reply had no
                ' undeclared members or the object was built in code.
                Return Me.extensionDataField
            End Get
            Set
                ' The serializer assigns this while reading. Setting it to Nothing discards the
                ' unknown members, so they are not written back on the next send.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name given, the element name on the wire is the property name, so renaming this
        ''' property stops it binding to the service's member. With no Order given, the data
        ''' contract serializer writes these members in alphabetical order of their names.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CompanyName() As String
            Get
                ' Nothing when the reply lacked the member, so test it before calling string
                ' methods on the result.
                Return Me.CompanyNameField
            End Get
            Set
                ' This compares references, not text. Assigning an equal string held in another
                ' instance still stores it and raises PropertyChanged. Assigning the same instance
                ' does nothing. Every String and object setter here follows this rule.
                If (Object.ReferenceEquals(Me.CompanyNameField, value) <> true) Then
                    ' The field is stored before the event is raised, so a handler that reads
                    ' CompanyName already sees the new value.
                    Me.CompanyNameField = value
                    ' The literal must match the property name exactly. Listeners that filter on
                    ' "CompanyName" would ignore a misspelt name.
                    Me.RaisePropertyChanged("CompanyName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CompanyType() As String
            Get
                Return Me.CompanyTypeField
            End Get
            Set
                ' Assigning Nothing when the field is already Nothing counts as the same
                ' reference, so no event is raised.
                If (Object.ReferenceEquals(Me.CompanyTypeField, value) <> true) Then
                    Me.CompanyTypeField = value
                    Me.RaisePropertyChanged("CompanyType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property DID() As String
            Get
                Return Me.DIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DIDField, value) <> true) Then
                    Me.DIDField = value
                    Me.RaisePropertyChanged("DID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EmailAddress() As String
            Get
                Return Me.EmailAddressField
            End Get
            Set
                If (Object.ReferenceEquals(Me.EmailAddressField, value) <> true) Then
                    Me.EmailAddressField = value
                    Me.RaisePropertyChanged("EmailAddress")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property FirstName() As String
            Get
                Return Me.FirstNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FirstNameField, value) <> true) Then
                    Me.FirstNameField = value
                    Me.RaisePropertyChanged("FirstName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' With the default data member settings, a Nothing value is still written as an element
        ''' marked nil rather than left out.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsAdmin() As System.Nullable(Of Boolean)
            Get
                ' Returns the Nullable itself, not a Boolean. Use HasValue or GetValueOrDefault()
                ' before treating it as a plain flag.
                Return Me.IsAdminField
            End Get
            Set
                ' Nullable Equals compares values, so setting the same value, or Nothing over
                ' Nothing, raises no event. Every Nullable setter here follows this rule.
                If (Me.IsAdminField.Equals(value) <> true) Then
                    ' The new value is stored before RaisePropertyChanged runs, so handlers read
                    ' the updated state.
                    Me.IsAdminField = value
                    Me.RaisePropertyChanged("IsAdmin")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LastLoggedOn() As System.Nullable(Of Date)
            Get
                ' Returned as received. This class converts nothing between Utc and Local.
                Return Me.LastLoggedOnField
            End Get
            Set
                ' Date equality compares ticks only, so a Utc and a Local value with the same
                ' ticks count as equal and raise no event.
                If (Me.LastLoggedOnField.Equals(value) <> true) Then
                    Me.LastLoggedOnField = value
                    Me.RaisePropertyChanged("LastLoggedOn")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Password() As String
            Get
                ' Returns the stored text unchanged, or Nothing if none was received or set.
                Return Me.PasswordField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PasswordField, value) <> true) Then
                    Me.PasswordField = value
                    Me.RaisePropertyChanged("Password")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Permissions() As System.Nullable(Of Integer)
            Get
                ' The Nullable is returned as is. Reading Value on it throws when HasValue is
                ' False.
                Return Me.PermissionsField
            End Get
            Set
                ' If the field holds 5 and 5 is assigned, Equals is True and nothing happens. If
                ' the field is Nothing and 0 is assigned, Nothing compared with a boxed 0 is
                ' False, so 0 is stored and Permissions is raised.
                If (Me.PermissionsField.Equals(value) <> true) Then
                    Me.PermissionsField = value
                    Me.RaisePropertyChanged("Permissions")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SecondName() As String
            Get
                Return Me.SecondNameField
            End Get
            Set
                ' Same reference rule as CompanyName. Assigning the string already held raises no
                ' event.
                If (Object.ReferenceEquals(Me.SecondNameField, value) <> true) Then
                    Me.SecondNameField = value
                    Me.RaisePropertyChanged("SecondName")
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
        Public Property UserAccountIDText() As String
            Get
                Return Me.UserAccountIDTextField
            End Get
            Set
                ' If the field holds the literal "11" and New String("1"c, 2) is assigned, the
                ' text is equal but the instances differ. The new instance is stored and
                ' UserAccountIDText is raised.
                If (Object.ReferenceEquals(Me.UserAccountIDTextField, value) <> true) Then
                    Me.UserAccountIDTextField = value
                    Me.RaisePropertyChanged("UserAccountIDText")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Verified() As System.Nullable(Of Boolean)
            Get
                Return Me.VerifiedField
            End Get
            Set
                ' If the field holds True and True is assigned, no event is raised. If the field
                ' is Nothing and False is assigned, the comparison is False, so False is stored
                ' and Verified is raised.
                If (Me.VerifiedField.Equals(value) <> true) Then
                    Me.VerifiedField = value
                    Me.RaisePropertyChanged("Verified")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowEmail() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowEmailField
            End Get
            Set
                ' Moving from Nothing to either True or False counts as a change and raises
                ' WebRegAllowEmail.
                If (Me.WebRegAllowEmailField.Equals(value) <> true) Then
                    Me.WebRegAllowEmailField = value
                    Me.RaisePropertyChanged("WebRegAllowEmail")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowFax() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowFaxField
            End Get
            Set
                If (Me.WebRegAllowFaxField.Equals(value) <> true) Then
                    Me.WebRegAllowFaxField = value
                    Me.RaisePropertyChanged("WebRegAllowFax")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowMail() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowMailField
            End Get
            Set
                If (Me.WebRegAllowMailField.Equals(value) <> true) Then
                    Me.WebRegAllowMailField = value
                    Me.RaisePropertyChanged("WebRegAllowMail")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowPassingOnEmail() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowPassingOnEmailField
            End Get
            Set
                ' Only this member's name is reported. A listener tracking all contact flags must
                ' handle each name separately.
                If (Me.WebRegAllowPassingOnEmailField.Equals(value) <> true) Then
                    Me.WebRegAllowPassingOnEmailField = value
                    Me.RaisePropertyChanged("WebRegAllowPassingOnEmail")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowPassingOnFax() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowPassingOnFaxField
            End Get
            Set
                If (Me.WebRegAllowPassingOnFaxField.Equals(value) <> true) Then
                    Me.WebRegAllowPassingOnFaxField = value
                    Me.RaisePropertyChanged("WebRegAllowPassingOnFax")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowPassingOnMail() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowPassingOnMailField
            End Get
            Set
                If (Me.WebRegAllowPassingOnMailField.Equals(value) <> true) Then
                    Me.WebRegAllowPassingOnMailField = value
                    Me.RaisePropertyChanged("WebRegAllowPassingOnMail")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowPassingOnPhone() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowPassingOnPhoneField
            End Get
            Set
                If (Me.WebRegAllowPassingOnPhoneField.Equals(value) <> true) Then
                    Me.WebRegAllowPassingOnPhoneField = value
                    Me.RaisePropertyChanged("WebRegAllowPassingOnPhone")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WebRegAllowPhone() As System.Nullable(Of Boolean)
            Get
                Return Me.WebRegAllowPhoneField
            End Get
            Set
                ' Assigning Nothing over a stored True or False is a change and raises
                ' WebRegAllowPhone.
                If (Me.WebRegAllowPhoneField.Equals(value) <> true) Then
                    Me.WebRegAllowPhoneField = value
                    Me.RaisePropertyChanged("WebRegAllowPhone")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised on whatever thread sets the property, before the setter returns. Handlers that
        ''' touch Windows Forms controls must marshal to the UI thread themselves.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so other parts of this partial class or derived classes can raise
        ''' notifications. It does not check that propertyName names a real property, so whatever
        ''' string is passed reaches the handlers unchanged.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' PropertyChangedEvent is the hidden field behind the event. Copying it to a local
            ' first means a handler removed on another thread between the test and the call cannot
            ' leave a null delegate to invoke.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the copied delegate is Nothing, and setters change the field
            ' without notifying anyone.
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run synchronously in the order they subscribed. If one throws, the
                ' exception leaves the setter after the field has already changed, and the
                ' handlers after it are not called.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LicenceInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Partial Public Class LicenceInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Licence record returned by the service, with the current user and the extra technical
        ''' content nested inside it. The contract name, optional field and extension data rules
        ''' described for UserAccountInfo apply here too.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Reference to a nested contract object. It is Nothing when the reply omits it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AdditionalTechnicalContentField As AdditionalTechnicalContentObj
        
        ''' <summary>
        ''' Identifier carried as text. No link to CurrentUser's fields is kept by this class.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyIDField As String
        
        ''' <summary>
        ''' Separate from CurrentUser.CompanyName. The two may differ, and nothing here keeps them
        ''' in step.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CompanyNameField As String
        
        ''' <summary>
        ''' Nested contract. A change made inside the user object raises PropertyChanged on that
        ''' object only, never as CurrentUser on this one. Replacing the whole object is what raises
        ''' CurrentUser.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CurrentUserField As UserAccountInfo
        
        ''' <summary>
        ''' Plain string stored as received, with no format check.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CustomerDataStoreIdField As String
        
        ''' <summary>
        ''' Both dates may be Nothing when the service omits them, so any comparison of the licence
        ''' period must test HasValue on each first.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private EndDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Nullable Integer stored as received. This class applies no range check and gives the
        ''' number no meaning.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FunctionalityField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' No unit or range is enforced here, so a negative or missing value reaches callers
        ''' unchanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GracePeriodField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Separate from CurrentUser.IsAdmin. Either can be set without the other, and nothing here
        ''' reconciles them.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IsAdminField As System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LicenceIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProductNameField As String
        
        ''' <summary>
        ''' Nested object typed ResultObj. It is Nothing when the reply omits it, so test it before
        ''' reading its members.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As ResultObj
        
        ''' <summary>
        ''' Nullable Integer with no range check. Nothing when the service omits it.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SpecialField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Nothing checks StartDate against EndDate, so a reply whose StartDate falls after its
        ''' EndDate is stored unchanged.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StartDateField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' An Integer member distinct from the AdditionalTechnicalContent object. The class does
        ''' not relate the two values.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TechnicalContentField As System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Keeps undeclared licence members across a round trip, as UserAccountInfo.ExtensionData
        ''' does for users.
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
        ''' Nothing when the licence carries no extra technical content. Test it before reading
        ''' WorkSections through it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property AdditionalTechnicalContent() As AdditionalTechnicalContentObj
            Get
                ' Returns the held object itself, so changes made through the result reach the
                ' object this licence holds.
                Return Me.AdditionalTechnicalContentField
            End Get
            Set
                ' Reference comparison. Assigning a different object with equal content still
                ' raises the event; assigning the same object does not.
                If (Object.ReferenceEquals(Me.AdditionalTechnicalContentField, value) <> true) Then
                    Me.AdditionalTechnicalContentField = value
                    Me.RaisePropertyChanged("AdditionalTechnicalContent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CompanyID() As String
            Get
                Return Me.CompanyIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CompanyIDField, value) <> true) Then
                    Me.CompanyIDField = value
                    Me.RaisePropertyChanged("CompanyID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CompanyName() As String
            Get
                Return Me.CompanyNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CompanyNameField, value) <> true) Then
                    Me.CompanyNameField = value
                    Me.RaisePropertyChanged("CompanyName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CurrentUser() As UserAccountInfo
            Get
                Return Me.CurrentUserField
            End Get
            Set
                ' Replacing the user leaves any handlers on the old UserAccountInfo attached to
                ' that old object. A listener following nested changes must move its subscription
                ' to the new value.
                If (Object.ReferenceEquals(Me.CurrentUserField, value) <> true) Then
                    Me.CurrentUserField = value
                    Me.RaisePropertyChanged("CurrentUser")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property CustomerDataStoreId() As String
            Get
                Return Me.CustomerDataStoreIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CustomerDataStoreIdField, value) <> true) Then
                    Me.CustomerDataStoreIdField = value
                    Me.RaisePropertyChanged("CustomerDataStoreId")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property EndDate() As System.Nullable(Of Date)
            Get
                Return Me.EndDateField
            End Get
            Set
                ' Nothing over Nothing raises no event, while Nothing over a stored date, or a
                ' date over Nothing, does.
                If (Me.EndDateField.Equals(value) <> true) Then
                    Me.EndDateField = value
                    Me.RaisePropertyChanged("EndDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Functionality() As System.Nullable(Of Integer)
            Get
                Return Me.FunctionalityField
            End Get
            Set
                ' If the field holds 3 and 3 is assigned, no event is raised. Assigning Nothing
                ' over 3 is a change and raises Functionality.
                If (Me.FunctionalityField.Equals(value) <> true) Then
                    Me.FunctionalityField = value
                    Me.RaisePropertyChanged("Functionality")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property GracePeriod() As System.Nullable(Of Integer)
            Get
                Return Me.GracePeriodField
            End Get
            Set
                ' A value equal to the stored one raises nothing, so listeners are not told when a
                ' refresh leaves GracePeriod unchanged.
                If (Me.GracePeriodField.Equals(value) <> true) Then
                    Me.GracePeriodField = value
                    Me.RaisePropertyChanged("GracePeriod")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property IsAdmin() As System.Nullable(Of Boolean)
            Get
                Return Me.IsAdminField
            End Get
            Set
                If (Me.IsAdminField.Equals(value) <> true) Then
                    Me.IsAdminField = value
                    Me.RaisePropertyChanged("IsAdmin")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LicenceID() As String
            Get
                Return Me.LicenceIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LicenceIDField, value) <> true) Then
                    Me.LicenceIDField = value
                    Me.RaisePropertyChanged("LicenceID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property ProductName() As String
            Get
                Return Me.ProductNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProductNameField, value) <> true) Then
                    Me.ProductNameField = value
                    Me.RaisePropertyChanged("ProductName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Result() As ResultObj
            Get
                Return Me.ResultField
            End Get
            Set
                ' A fresh ResultObj from a new reply is a new reference, so this raises Result
                ' even when its content matches the old one.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Special() As System.Nullable(Of Integer)
            Get
                Return Me.SpecialField
            End Get
            Set
                If (Me.SpecialField.Equals(value) <> true) Then
                    Me.SpecialField = value
                    Me.RaisePropertyChanged("Special")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StartDate() As System.Nullable(Of Date)
            Get
                Return Me.StartDateField
            End Get
            Set
                ' The new date is stored before the event, so a handler comparing StartDate with
                ' EndDate sees the updated start.
                If (Me.StartDateField.Equals(value) <> true) Then
                    Me.StartDateField = value
                    Me.RaisePropertyChanged("StartDate")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property TechnicalContent() As System.Nullable(Of Integer)
            Get
                Return Me.TechnicalContentField
            End Get
            Set
                If (Me.TechnicalContentField.Equals(value) <> true) Then
                    Me.TechnicalContentField = value
                    Me.RaisePropertyChanged("TechnicalContent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Each of these classes declares its own event. A subscription here hears only
        ''' LicenceInfo's own members, never changes inside CurrentUser or
        ''' AdditionalTechnicalContent.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying to a local before the test keeps a handler removed on another thread from
            ' leaving a null delegate to call.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Runs the handlers synchronously on the setter's thread. An exception from one
                ' leaves the field already updated.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="AdditionalTechnicalContentObj", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Partial Public Class AdditionalTechnicalContentObj
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Carries the list of work sections sent with a licence. The contract name, optional field
        ''' and extension data rules described for UserAccountInfo apply here too.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nothing when the service omits the list, so check it before looping. An empty array and
        ''' a missing list are different states.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private WorkSectionsField() As String
        
        ''' <summary>
        ''' Keeps undeclared members of this object across a round trip, and is hidden from the
        ''' property grid.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                ' Nothing unless the serializer captured undeclared members while reading.
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property WorkSections() As String()
            Get
                ' Returns the stored array itself, not a copy, so writing an element through the
                ' result changes this object's list without any event.
                Return Me.WorkSectionsField
            End Get
            Set
                ' Only a new array reference raises WorkSections. Changing elements of the current
                ' array in place raises no event, so listeners see nothing.
                If (Object.ReferenceEquals(Me.WorkSectionsField, value) <> true) Then
                    Me.WorkSectionsField = value
                    ' Raised after the new array is stored, so a handler reading WorkSections gets
                    ' the new array, which may be Nothing or empty.
                    Me.RaisePropertyChanged("WorkSections")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Notifies only about WorkSections. LicenceInfo hears nothing unless its
        ''' AdditionalTechnicalContent reference is replaced.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Local copy of the hidden event field, so the test and the call use the same
            ' delegate.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' The sender is this object and the argument carries the name passed in, so
                ' handlers can filter on "WorkSections".
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
