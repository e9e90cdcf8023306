' Data contract classes that receive a licensing web service's replies on the client side, with
' one shared status record (ResultObj) and the payload types that travel with it. Each class maps
' its data member properties to XML elements through DataContract and DataMember, keeps
' unrecognised elements in ExtensionData so they survive a round trip, and raises PropertyChanged
' from each data member setter whose value actually changes. LicenceInfoCollection and
' LibraryInfoCollection pair an array with a ResultObj, LibraryInfo nests an array of SeatObj, and
' PrivacyResults pairs a ResultObj with PrivacySettings. No state is shared between instances;
' each object owns only its own backing fields and handler list.
Option Strict On
Option Explicit On

Imports System

Namespace QUAVOVEXSpecLicensingWebService
    
    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these accessors. The DataContract Name and
    ''' Namespace strings, not the VB class name, are what must match the service's schema, so
    ''' renaming the class leaves the wire format alone, but editing either string stops replies
    ''' from binding to this type.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ResultObj", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Public Class ResultObj
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps extension data out of formatters that honour SerializableAttribute;
        ''' the data contract serializer reaches extension data through the ExtensionData property,
        ''' not through this field directly.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets formatter-based deserialization accept a stream that lacks this
        ''' field; on the data contract path a missing element is tolerated because DataMember
        ''' leaves IsRequired at False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DetailsField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NumberField As Integer
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SuccessField As Boolean
        
        ''' <summary>
        ''' Receives elements the serializer found in a reply but could not map to any data member
        ''' and writes them back when this object is serialized again, so extra fields from a newer
        ''' service contract are kept on a round trip. Browsable(False) hides it from property
        ''' grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                ' Set by the serializer during deserialization; unlike the data member setters it
                ' raises no PropertyChanged.
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' With no Name argument the element is named after the property, and with no Order the
        ''' data contract serializer emits members alphabetically, so the expected order here is
        ''' Details, Number, Success.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Details() As String
            Get
                Return Me.DetailsField
            End Get
            Set
                ' Strings are compared by reference, not by content: assigning a different String
                ' instance holding the same text still raises PropertyChanged, while reassigning
                ' the very same instance, or Nothing over Nothing, does not.
                If (Object.ReferenceEquals(Me.DetailsField, value) <> true) Then
                    Me.DetailsField = value
                    Me.RaisePropertyChanged("Details")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Number() As Integer
            Get
                Return Me.NumberField
            End Get
            Set
                ' Integer.Equals compares by value, so setting 5 over 5 raises nothing; setting 0
                ' on a fresh instance also raises nothing because the field already starts at 0.
                If (Me.NumberField.Equals(value) <> true) Then
                    Me.NumberField = value
                    Me.RaisePropertyChanged("Number")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Success() As Boolean
            Get
                Return Me.SuccessField
            End Get
            Set
                If (Me.SuccessField.Equals(value) <> true) Then
                    Me.SuccessField = value
                    Me.RaisePropertyChanged("Success")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' VB backs this event with a hidden PropertyChangedEvent field, which RaisePropertyChanged
        ''' reads; data binding subscribes through the INotifyPropertyChanged interface it
        ''' implements.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Copies the handler list into a local before testing it, so a handler removed on another
        ''' thread between the Nothing check and the call cannot turn the call into a call on
        ''' Nothing. During deserialization the setters run on a new instance with no handlers
        ''' attached, so this returns without raising anything.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply that pairs a licence array with the call's ResultObj; the same contract Name and
    ''' Namespace rule as on ResultObj applies.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LicenceInfoCollection", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Public Class LicenceInfoCollection
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Stays Nothing when the reply omits the element but becomes a zero-length array when the
        ''' element is present and empty, so callers need to handle both before indexing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LicencesField() As LicenceInfo
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As ResultObj
        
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
        Public Property Licences() As LicenceInfo()
            Get
                Return Me.LicencesField
            End Get
            Set
                ' Because arrays are compared by reference, editing elements in place, or
                ' assigning the same array again after editing it, raises no event; only assigning
                ' a different array instance notifies listeners.
                If (Object.ReferenceEquals(Me.LicencesField, value) <> true) Then
                    Me.LicencesField = value
                    Me.RaisePropertyChanged("Licences")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Result() As ResultObj
            Get
                Return Me.ResultField
            End Get
            Set
                ' Result is also compared by reference, so changing Success or Number on the
                ' existing ResultObj raises that object's own PropertyChanged, not this one's.
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as LicenceInfoCollection but carrying LibraryInfo entries; Libraries and Result
    ''' are set independently, so a reply can fill either, both or neither.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LibraryInfoCollection", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Public Class LibraryInfoCollection
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nothing when the element is absent, zero-length when it is sent empty.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LibrariesField() As LibraryInfo
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As ResultObj
        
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
        Public Property Libraries() As LibraryInfo()
            Get
                Return Me.LibrariesField
            End Get
            Set
                ' Reference comparison again: only a new array instance raises the Libraries
                ' notification.
                If (Object.ReferenceEquals(Me.LibrariesField, value) <> true) Then
                    Me.LibrariesField = value
                    Me.RaisePropertyChanged("Libraries")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Result() As ResultObj
            Get
                Return Me.ResultField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one library's seats. Its counts and flag are Nullable, so an omitted element reads
    ''' as Nothing rather than 0 or False, which lets callers tell an unreported value apart from a
    ''' real zero; SeatsInUse holds the individual seat entries.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="LibraryInfo", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Public Class LibraryInfo
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nothing when the reply omits HasLibrary; check HasValue first, because reading Value on
        ''' Nothing throws InvalidOperationException.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private HasLibraryField As Global.System.Nullable(Of Boolean)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NameField As LibraryType
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NumSeatsTakenField As Global.System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NumSeatsTotalField As Global.System.Nullable(Of Integer)
        
        ''' <summary>
        ''' Like the other arrays, Nothing when absent and zero-length when sent empty.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SeatsInUseField() As SeatObj
        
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
        Public Property HasLibrary() As Global.System.Nullable(Of Boolean)
            Get
                Return Me.HasLibraryField
            End Get
            Set
                ' Nullable Equals treats Nothing and Nothing as equal and Nothing and False as
                ' unequal, so clearing an already empty value raises nothing, while setting False
                ' over Nothing does raise.
                If (Me.HasLibraryField.Equals(value) <> true) Then
                    Me.HasLibraryField = value
                    Me.RaisePropertyChanged("HasLibrary")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Name() As LibraryType
            Get
                Return Me.NameField
            End Get
            Set
                ' Compared with Equals, so the LibraryType type's own equality decides whether a
                ' change is reported.
                If (Me.NameField.Equals(value) <> true) Then
                    Me.NameField = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NumSeatsTaken() As Global.System.Nullable(Of Integer)
            Get
                Return Me.NumSeatsTakenField
            End Get
            Set
                ' Example: with NumSeatsTaken at Nothing, setting 0 changes HasValue, so Equals
                ' returns False and the event fires; setting 0 again returns True and nothing
                ' fires. This class never checks the value against NumSeatsTotal or against the
                ' length of SeatsInUse.
                If (Me.NumSeatsTakenField.Equals(value) <> true) Then
                    Me.NumSeatsTakenField = value
                    Me.RaisePropertyChanged("NumSeatsTaken")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property NumSeatsTotal() As Global.System.Nullable(Of Integer)
            Get
                Return Me.NumSeatsTotalField
            End Get
            Set
                If (Me.NumSeatsTotalField.Equals(value) <> true) Then
                    Me.NumSeatsTotalField = value
                    Me.RaisePropertyChanged("NumSeatsTotal")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SeatsInUse() As SeatObj()
            Get
                Return Me.SeatsInUseField
            End Get
            Set
                ' Assigning a new SeatObj array raises SeatsInUse; changes inside an existing
                ' SeatObj raise only that seat's own event.
                If (Object.ReferenceEquals(Me.SeatsInUseField, value) <> true) Then
                    Me.SeatsInUseField = value
                    Me.RaisePropertyChanged("SeatsInUse")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' One seat entry. Every member except Poll is a String, so no parsing or checking happens here
    ''' and each text value arrives exactly as sent, or as Nothing when absent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SeatObj", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Public Class SeatObj
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private FirstNameField As String
        
        ''' <summary>
        ''' Held as plain text here, whereas LibraryInfo.Name uses the LibraryType type, so the two
        ''' are not the same type and comparing them needs the caller to bridge the difference.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private LibraryTypeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MachineNameField As String
        
        ''' <summary>
        ''' Nothing when the reply omits Poll.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PollField As Global.System.Nullable(Of Date)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SecondNameField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UserAccountIDField As String
        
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
        Public Property DID() As String
            Get
                Return Me.DIDField
            End Get
            Set
                ' Reference comparison, as with the other String members: equal text in a new
                ' instance still raises DID.
                If (Object.ReferenceEquals(Me.DIDField, value) <> true) Then
                    Me.DIDField = value
                    Me.RaisePropertyChanged("DID")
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property LibraryType() As String
            Get
                Return Me.LibraryTypeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.LibraryTypeField, value) <> true) Then
                    Me.LibraryTypeField = value
                    Me.RaisePropertyChanged("LibraryType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Machine() As String
            Get
                Return Me.MachineField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MachineField, value) <> true) Then
                    Me.MachineField = value
                    Me.RaisePropertyChanged("Machine")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property MachineName() As String
            Get
                Return Me.MachineNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MachineNameField, value) <> true) Then
                    Me.MachineNameField = value
                    Me.RaisePropertyChanged("MachineName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Poll() As Global.System.Nullable(Of Date)
            Get
                Return Me.PollField
            End Get
            Set
                ' Date.Equals compares ticks and ignores DateTimeKind, so assigning a value with
                ' the same ticks but a different Kind counts as unchanged; the field keeps its old
                ' Kind and no event is raised.
                If (Me.PollField.Equals(value) <> true) Then
                    Me.PollField = value
                    Me.RaisePropertyChanged("Poll")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property SecondName() As String
            Get
                Return Me.SecondNameField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SecondNameField, value) <> true) Then
                    Me.SecondNameField = value
                    Me.RaisePropertyChanged("SecondName")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property UserAccountID() As String
            Get
                Return Me.UserAccountIDField
            End Get
            Set
                ' Same reference rule as the other String setters; Nothing over Nothing raises
                ' nothing.
                If (Object.ReferenceEquals(Me.UserAccountIDField, value) <> true) Then
                    Me.UserAccountIDField = value
                    Me.RaisePropertyChanged("UserAccountID")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply that pairs the call's ResultObj with a PrivacySettings object; either can be Nothing
    ''' when the reply omits it, independently of the other.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PrivacyResults", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Public Class PrivacyResults
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ResultField As ResultObj
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SettingsField As PrivacySettings
        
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
        Public Property Result() As ResultObj
            Get
                Return Me.ResultField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ResultField, value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Settings() As PrivacySettings
            Get
                Return Me.SettingsField
            End Get
            Set
                ' Compared by reference, so editing a property of the existing PrivacySettings
                ' raises only that object's event, not Settings here.
                If (Object.ReferenceEquals(Me.SettingsField, value) <> true) Then
                    Me.SettingsField = value
                    Me.RaisePropertyChanged("Settings")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Three independent Nullable Integer members. This class gives their values no meaning or
    ''' range, so any Integer or Nothing is accepted as received and passed on unchanged.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="PrivacySettings", [Namespace]:="http://schemas.datacontract.org/2004/07/PivotalLicenceWS"),  _
     System.SerializableAttribute()>  _
    Public Class PrivacySettings
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Create_Job_Data_PrivacyField As Global.System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Create_Office_Data_PrivacyField As Global.System.Nullable(Of Integer)
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private Create_Product_Data_PrivacyField As Global.System.Nullable(Of Integer)
        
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
        Public Property Create_Job_Data_Privacy() As Global.System.Nullable(Of Integer)
            Get
                Return Me.Create_Job_Data_PrivacyField
            End Get
            Set
                ' Same Nullable rule as elsewhere: Nothing to 1 raises, 1 to 1 does not, and 1 to
                ' Nothing raises.
                If (Me.Create_Job_Data_PrivacyField.Equals(value) <> true) Then
                    Me.Create_Job_Data_PrivacyField = value
                    Me.RaisePropertyChanged("Create_Job_Data_Privacy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Create_Office_Data_Privacy() As Global.System.Nullable(Of Integer)
            Get
                Return Me.Create_Office_Data_PrivacyField
            End Get
            Set
                If (Me.Create_Office_Data_PrivacyField.Equals(value) <> true) Then
                    Me.Create_Office_Data_PrivacyField = value
                    Me.RaisePropertyChanged("Create_Office_Data_Privacy")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property Create_Product_Data_Privacy() As Global.System.Nullable(Of Integer)
            Get
                Return Me.Create_Product_Data_PrivacyField
            End Get
            Set
                If (Me.Create_Product_Data_PrivacyField.Equals(value) <> true) Then
                    Me.Create_Product_Data_PrivacyField = value
                    Me.RaisePropertyChanged("Create_Product_Data_Privacy")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same pattern as the other classes' RaisePropertyChanged. Being Protected, it also lets a
        ''' subclass raise notifications for its own properties through this object's event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
