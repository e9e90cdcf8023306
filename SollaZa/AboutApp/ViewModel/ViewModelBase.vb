' Abstract base for the About view models that raises PropertyChanged for bindings and keeps
' shared state (application info, current specification, office master server ID and owning
' control) common to every derived instance.
Imports System.ComponentModel

Namespace AboutApp.ViewModel
    Public MustInherit Class ViewModelBase
        Implements INotifyPropertyChanged

#Region "EVENTS"

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

#End Region

#Region "METHODS"

        ''' <summary>
        ''' The Conditional attribute drops calls to this method from builds without the DEBUG
        ''' symbol.
        ''' </summary>
        <Conditional("DEBUG")>
        <DebuggerStepThrough()>
        Public Sub VerifyPropertyName(propertyName As String)
            ' The propertyName should be present as a (public, instance) property on this object.
            Dim objDescriptor As PropertyDescriptor = TypeDescriptor.GetProperties(Me)(propertyName)
        End Sub

        ''' <summary>
        ''' Derived setters call this so bound views refresh; overrides must still raise the event.
        ''' </summary>
        Protected Overridable Sub OnPropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub

#End Region

#Region "PROPERTIES"

        Public Shared Property ApplicationInfo As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        Public Shared Property CurrentSpecification As DorvaBex.Specification = Nothing
        Public Shared Property CurrentOfficeMasterServerID As String
        Public Shared Property Owner As ucAbout


#End Region

    End Class

End Namespace
