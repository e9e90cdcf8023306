Imports DorvaBex
Imports ElteNex.UI

''' <summary>
''' The members of IEditorToolbar that concern an editor's text (formatting, zoom, the clause being
''' edited): the navigator edits no text, so it has none to format and no clause open; its work
''' section is the one selected.
''' </summary>
Partial Public Class ucProjectNavigator

    Public Property Bold As Boolean Implements IEditorToolbar.Bold
    Public Property Italic As Boolean Implements IEditorToolbar.Italic
    Public Property Underline As Boolean Implements IEditorToolbar.Underline
    Public Property Strikethrough As Boolean Implements IEditorToolbar.Strikethrough
    Public Property Subscript As Boolean Implements IEditorToolbar.Subscript
    Public Property Superscript As Boolean Implements IEditorToolbar.Superscript
    Public Property Zoom As Integer = 100 Implements IEditorToolbar.Zoom

    Public ReadOnly Property CurrentWorksection As ClassificationItem Implements IEditorToolbar.CurrentWorksection
        Get
            Return SelectedWorkSection
        End Get
    End Property

    Public Function GetCurrentNotation() As String Implements IEditorToolbar.GetCurrentNotation
        Return String.Empty
    End Function

    Public Function GetCurrentOfficeMasterID() As String Implements IEditorToolbar.GetCurrentOfficeMasterID
        Return String.Empty
    End Function

    Public Function GetCurrentSourceID() As String Implements IEditorToolbar.GetCurrentSourceID
        Return String.Empty
    End Function

    Public Function GetCurrentTitle() As String Implements IEditorToolbar.GetCurrentTitle
        Return String.Empty
    End Function

    Public Sub UpdateEntityTitle(entityId As Guid, title As String, suffix As String) Implements IEditorToolbar.UpdateEntityTitle
    End Sub

    Public Sub UpdateKeywordName(objKeywordID As Guid, strKeywordName As String) Implements IEditorToolbar.UpdateKeywordName
    End Sub

    Public Sub SaveOfficeMaster(sender As Object, e As EventArgs) Implements IEditorToolbar.SaveOfficeMaster
    End Sub

End Class
