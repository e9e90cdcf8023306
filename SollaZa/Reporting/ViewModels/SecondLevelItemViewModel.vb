' Describes a mid-level report entry with title, tooltip and an opaque Tag. It owns two live
' collections, one of descriptions and one of third-level items, that bound views can observe.
Imports System.Collections.ObjectModel

Namespace Reporting.ViewModels
Public Class SecondLevelItemViewModel

    Private m_objDescriptions As New ObservableCollection(Of DescriptionItemViewModel)
    Private m_objThirdLevelItems As New ObservableCollection(Of ThirdLevelItemViewModel)

    ''' <summary>
    ''' Set once by the constructor so code can walk back to the owning top-level entry.
    ''' </summary>
    Public ReadOnly ParentViewModel As FirstLevelItemViewModel
    Public Property Title As String
    Public Property ToolTipText As String
    Public Property Tag As Object

    ''' <summary>
    ''' The parent is stored as given, and Nothing is accepted.
    ''' </summary>
    Public Sub New(ByVal objParent As FirstLevelItemViewModel)
        MyBase.New()
        ParentViewModel = objParent
    End Sub

    Public ReadOnly Property Descriptions() As ObservableCollection(Of DescriptionItemViewModel)
        Get
            Return m_objDescriptions
        End Get
    End Property

    Public ReadOnly Property ThirdLevelItems() As ObservableCollection(Of ThirdLevelItemViewModel)
        Get
            Return m_objThirdLevelItems
        End Get
    End Property

End Class
End Namespace
