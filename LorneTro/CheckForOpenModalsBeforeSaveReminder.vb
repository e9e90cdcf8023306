''' <summary>
''' Lets the save reminder show only when no modal form is open. Each ShouldMessageShow call scans
''' Application.OpenForms, records every modal form not yet tracked, subscribes to its FormClosed
''' event, and returns True only when the tracked list is empty. When a tracked modal closes it is
''' dropped and the current IRequestForSaveReminder is asked to retry after one second, so a
''' reminder refused for a dialog comes back once it closes. Reset unsubscribes and forgets all
''' tracked forms, iterating a copy because RemoveModal edits the list.
''' </summary>
Public Class CheckForOpenModalsBeforeSaveReminder
    Implements ICheckBeforeShowingSaveReminder

    Private _openModals As List(Of Form) = New List(Of Form)
    Private _requestForSaveReminder As IRequestForSaveReminder

    Public Function ShouldMessageShow() As Boolean Implements ICheckBeforeShowingSaveReminder.ShouldMessageShow
        For Each form As Form In Application.OpenForms
            If form.Modal AndAlso IsInOpenModalList(form) = False Then
                AddModal(form)
            End If
        Next

        Return NoModalsOpen()
    End Function

    Public Sub Reset(requestForSaveReminder As IRequestForSaveReminder) Implements ICheckBeforeShowingSaveReminder.Reset
        For Each openModal As Form In _openModals.ToList()
            RemoveModal(openModal)
        Next

        _requestForSaveReminder = requestForSaveReminder
    End Sub

    Private Sub ModalClosed(sender As Object, e As FormClosedEventArgs)
        Dim form As Form = _openModals.SingleOrDefault(Function(x) x.Equals(sender))
        If form IsNot Nothing Then
            RemoveModal(form)
            _requestForSaveReminder.RequestAfter(TimerInterval.InSeconds(1))
        End If
    End Sub

    Private Sub AddModal(openModal As Form)
        _openModals.Add(openModal)
        AddHandler openModal.FormClosed, AddressOf ModalClosed
    End Sub

    Private Sub RemoveModal(openModal As Form)
        RemoveHandler openModal.FormClosed, AddressOf ModalClosed
        _openModals.Remove(openModal)
    End Sub

    Private Function IsInOpenModalList(form As Form) As Boolean
        Return _openModals.Any(Function(x) x.Equals(form))
    End Function

    Private Function NoModalsOpen() As Boolean
        Return _openModals.Any() = False
    End Function
End Class
