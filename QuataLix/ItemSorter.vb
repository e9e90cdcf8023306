Imports DorvaBex

Public MustInherit Class ItemSorter
    Implements IDisposable

    Public MustOverride Function AddEntityToList(ByVal objEntity As Entity) As Integer
    Public MustOverride Sub RemoveEntityFromList(ByVal objEntity As Entity)
    Public MustOverride Sub RemoveEntityGuidFromList(ByVal strGuid As String)
    Public MustOverride Function ContainsEntity(ByVal strGuid As String) As Boolean
    ''' <summary>
    ''' Reports the entity's position through the ByRef index and preceding GUID instead of a return
    ''' value.
    ''' </summary>
    Public MustOverride Sub GetEntityInsertionPoint(ByVal objEntity As Entity, ByRef intIndex As Integer, ByRef strPrevGuid As String)

    Protected MustOverride Sub Dispose(ByVal disposing As Boolean)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Subclasses release their resources in Dispose(True).
        Dispose(True)
        ' Take yourself off the Finalization queue to prevent finalization code for this object from executing a second time
        GC.SuppressFinalize(Me)
    End Sub
End Class
