' Defines two data-contract classes used to exchange suggestions with a remote service. A
' SuggestedValue carries descriptive strings and a Values array of SuggestedValueResult entries,
' each holding a raw value, a friendly form and an integer position. Both classes use the same XML
' contract namespace and keep unrecognised incoming elements in ExtensionData so they survive a
' round trip. The data-member setters raise PropertyChanged only when the stored field actually
' changes, so bound views refresh without redundant notifications.
Namespace QUAVOVEXOnlineService
    
    ''' <summary>
    ''' The contract Name and Namespace fix the XML element names independently of the VB class
    ''' name, so renaming the class is harmless but changing these strings breaks matching with the
    ''' service's messages.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SuggestedValue", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class SuggestedValue
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the extension data out of SerializableAttribute-based serialization;
        ''' the data-contract serializer fills and writes it through IExtensibleDataObject instead.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ClauseField As String
        
        Private FriendlyNotationField As String
        
        Private GroupField As String
        
        Private QUAVOVEXKeywordIdField As String
        
        Private NotationField As String
        
        Private SubGroupField As String
        
        Private ValuesField() As SuggestedValueResult
        
        Private WorkSectionField As String
        
        ''' <summary>
        ''' Hidden from property grids. Its setter raises no PropertyChanged, unlike the data-member
        ''' setters.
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
        ''' IsRequired makes deserialization throw a SerializationException when the Clause element
        ''' is absent from the incoming XML; the other data members below carry the same
        ''' requirement.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Clause() As String
            Get
                Return Me.ClauseField
            End Get
            Set
                ' ReferenceEquals compares string instances, not text, so assigning Nothing over
                ' Nothing or the same instance is skipped, while assigning an equal but separately
                ' built string still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.ClauseField, value) <> true) Then
                    Me.ClauseField = value
                    Me.RaisePropertyChanged("Clause")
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
        Public Property QUAVOVEXKeywordId() As String
            Get
                Return Me.QUAVOVEXKeywordIdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.QUAVOVEXKeywordIdField, value) <> true) Then
                    Me.QUAVOVEXKeywordIdField = value
                    Me.RaisePropertyChanged("QUAVOVEXKeywordId")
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
        Public Property Values() As SuggestedValueResult()
            Get
                Return Me.ValuesField
            End Get
            Set
                ' The comparison is on the array reference, so replacing the array raises
                ' PropertyChanged but changing or reassigning elements inside the existing array
                ' does not.
                If (Object.ReferenceEquals(Me.ValuesField, value) <> true) Then
                    Me.ValuesField = value
                    Me.RaisePropertyChanged("Values")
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
        
        ''' <summary>
        ''' A handler sees the property name passed by the setter, for example "Values", and must
        ''' read the new value from the sender.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so derived classes can raise notifications for their own properties. VB
        ''' RaiseEvent does nothing when no handler is attached, so setters are safe to call before
        ''' anything subscribes.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One suggested value inside SuggestedValue.Values, serialized under the same contract
    ''' namespace as its parent.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SuggestedValueResult", [Namespace]:="http://schemas.datacontract.org/2004/07/NextGenOnlineServices"),  _
     System.SerializableAttribute()>  _
    Public Class SuggestedValueResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from SerializableAttribute serialization for the same reason as in
        ''' SuggestedValue; round-tripping of unknown elements goes through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private FriendlyValueField As String
        
        ''' <summary>
        ''' Defaults to 0 until set or deserialized, and because ItemPosition is required, a message
        ''' without it fails deserialization rather than leaving 0 behind.
        ''' </summary>
        Private ItemPositionField As Integer
        
        Private ValueField As String
        
        ''' <summary>
        ''' Hidden from property grids; setting it raises no PropertyChanged.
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
        Public Property FriendlyValue() As String
            Get
                Return Me.FriendlyValueField
            End Get
            Set
                If (Object.ReferenceEquals(Me.FriendlyValueField, value) <> true) Then
                    Me.FriendlyValueField = value
                    Me.RaisePropertyChanged("FriendlyValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property ItemPosition() As Integer
            Get
                Return Me.ItemPositionField
            End Get
            Set
                ' Integer Equals compares values, so setting 3 when the field already holds 3
                ' raises nothing, whereas the string setters compare references.
                If (Me.ItemPositionField.Equals(value) <> true) Then
                    Me.ItemPositionField = value
                    Me.RaisePropertyChanged("ItemPosition")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Value() As String
            Get
                Return Me.ValueField
            End Get
            Set
                ' Same reference-based change check as the other string properties, so an equal
                ' but distinct string instance still triggers a notification.
                If (Object.ReferenceEquals(Me.ValueField, value) <> true) Then
                    Me.ValueField = value
                    Me.RaisePropertyChanged("Value")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Mirrors SuggestedValue.RaisePropertyChanged; each class owns its own event, so
        ''' subscribing to a parent SuggestedValue does not report changes made to its nested
        ''' results.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
