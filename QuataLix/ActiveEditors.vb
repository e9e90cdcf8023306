Imports DorvaBex

''' <summary>
''' The editors open in the program: the specification editors, the project-details editors and the
''' update reports shown in tabs. One instance for the program.
''' </summary>
Public Class ActiveEditors

    Private Shared ReadOnly s_objInstance As New ActiveEditors

    Public Shared Function GetInstance() As ActiveEditors
        Return s_objInstance
    End Function

    Public ReadOnly Property SpecificationEditors As New List(Of ucSpecificationEditor)
    Public ReadOnly Property GenericEditors As New List(Of ucGenericEditor)
    Public ReadOnly Property UpdateReportEditors As New List(Of Guid)

    ''' <summary>The ids of every open editor (specification and project-details editors and update reports).</summary>
    Public ReadOnly Property ActiveEditorIDs As List(Of Guid)
        Get
            Dim lstIDs As New List(Of Guid)
            lstIDs.AddRange(SpecificationEditors.Select(Function(e) e.EditorID))
            lstIDs.AddRange(GenericEditors.Select(Function(e) e.EditorID))
            lstIDs.AddRange(UpdateReportEditors)
            Return lstIDs.Distinct().ToList()
        End Get
    End Property

    ''' <summary>True while the drawings and documents editor is open.</summary>
    Public ReadOnly Property IsDocumentEditorOpen As Boolean
        Get
            Return GenericEditors.Any(Function(e) e.EditorType = ElteNex.Enums.modEnum.ProjectDetailEditorTypes.DrawingsAndDocuments)
        End Get
    End Property

    ''' <summary>The ids of the open editors that have changes of the job waiting to be saved.</summary>
    Public Function GetDirtyEditorIDs(ByVal objSpec As Specification) As List(Of Guid)
        If objSpec Is Nothing OrElse objSpec.SaveListManager Is Nothing Then Return New List(Of Guid)
        Return ActiveEditorIDs.Where(Function(id) objSpec.SaveListManager.HasSaveItems(id)).ToList()
    End Function

End Class

''' <summary>
''' The editors that a change to a clause or keyword is saved for: every open specification editor,
''' so that each one that shows the item keeps the change in its save list.
''' </summary>
Public NotInheritable Class EditorIdHelper

    Private Sub New()
    End Sub

    Public Shared Function GetEditorIdsForUpdate(ByVal objKeyword As Keyword) As List(Of Guid)
        Return GetEditorIdsForUpdate(Nothing, objKeyword)
    End Function

    ''' <param name="bIncludeParents">The callers' wish to reach the editors of the item's parent
    ''' systems too; every open editor is reached either way.</param>
    Public Shared Function GetEditorIdsForUpdate(ByVal objEntity As Entity, ByVal objKeyword As Keyword, Optional ByVal bIncludeParents As Boolean = False) As List(Of Guid)
        Dim lstIDs As New List(Of Guid)
        For Each objEditor As ucSpecificationEditor In ActiveEditors.GetInstance().SpecificationEditors
            If objEditor.EditorID <> Guid.Empty AndAlso Not lstIDs.Contains(objEditor.EditorID) Then lstIDs.Add(objEditor.EditorID)
        Next
        Return lstIDs
    End Function

End Class

''' <summary>What is selected in an editor page.</summary>
Public Enum enSelectionTypes
    NothingSelected
    Keyword
    Entity
    ClassificationItem
    ClassificationItemKeyword
    Heading
End Enum
