' Holds one top-level report entry with its display text, tooltip and an opaque Tag.
Imports System.Collections.ObjectModel

Namespace Reporting.ViewModels
Public Class FirstLevelItemViewModel

    Private m_objSecondLevelItems As New ObservableCollection(Of SecondLevelItemViewModel)

    Public Property Title As String
    Public Property ToolTipText As String
    Public Property Tag As Object

    ''' <summary>
    ''' The collection is created with the object and never replaced, so bound views can observe
    ''' adds and removes.
    ''' </summary>
    Public ReadOnly Property SecondLevelItems() As ObservableCollection(Of SecondLevelItemViewModel)
        Get
            Return m_objSecondLevelItems
        End Get
    End Property

End Class
End Namespace
