' Saves a specification for the reminder's SaveAll choice: a quick job is first saved through
' ICreateNewDocument, then the whole specification is saved through a progress form.
Imports ElteNex

Public Class SaveAll
    Implements DorvaBex.ISaveAll

    Private _parentForm As frmMain
    Private _createNewDocument As ICreateNewDocument

    Public Sub New(parentForm As frmMain, createNewDocument As ICreateNewDocument)
        _parentForm = parentForm
        _createNewDocument = createNewDocument
    End Sub

    Public Function SaveSpecification(specification As DorvaBex.Specification) As Boolean Implements DorvaBex.ISaveAll.SaveSpecification
        If specification.IsQuickJob Then
            Dim wasSuccess = _createNewDocument.SaveQuickJob(specification)
            ' A failed quick-job save returns False before the full save runs.
            If wasSuccess = False Then
                Return False
            End If
        End If

        Dim saveProgress As New frmCacheProgress(_parentForm, New CacheProgressDialogType(CacheProgressDialogType.Type.Save))
        saveProgress.SaveAll(specification)
        Return True
    End Function
End Class
