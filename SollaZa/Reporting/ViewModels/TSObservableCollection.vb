Imports System.Collections.ObjectModel
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Threading

Namespace Reporting.ViewModels
    ''' <summary>
    ''' An ObservableCollection that may be filled from a background task: changes are made under a
    ''' lock, and their notifications are raised on the thread that created the collection (the UI
    ''' thread of the report panel), where its bindings live.
    ''' </summary>
    Public Class TSObservableCollection(Of T)
        Inherits ObservableCollection(Of T)

        Private ReadOnly m_objContext As SynchronizationContext = SynchronizationContext.Current
        Private ReadOnly m_objLock As New Object

        Protected Overrides Sub InsertItem(index As Integer, item As T)
            SyncLock m_objLock
                MyBase.InsertItem(index, item)
            End SyncLock
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            SyncLock m_objLock
                MyBase.RemoveItem(index)
            End SyncLock
        End Sub

        Protected Overrides Sub SetItem(index As Integer, item As T)
            SyncLock m_objLock
                MyBase.SetItem(index, item)
            End SyncLock
        End Sub

        Protected Overrides Sub ClearItems()
            SyncLock m_objLock
                MyBase.ClearItems()
            End SyncLock
        End Sub

        Protected Overrides Sub OnCollectionChanged(e As NotifyCollectionChangedEventArgs)
            If m_objContext Is Nothing OrElse SynchronizationContext.Current Is m_objContext Then
                MyBase.OnCollectionChanged(e)
            Else
                m_objContext.Send(Sub() MyBase.OnCollectionChanged(e), Nothing)
            End If
        End Sub

        Protected Overrides Sub OnPropertyChanged(e As PropertyChangedEventArgs)
            If m_objContext Is Nothing OrElse SynchronizationContext.Current Is m_objContext Then
                MyBase.OnPropertyChanged(e)
            Else
                m_objContext.Send(Sub() MyBase.OnPropertyChanged(e), Nothing)
            End If
        End Sub

    End Class
End Namespace
