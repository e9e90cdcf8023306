''' <summary>
''' What clsOMManger's files use and none of them holds.
''' </summary>
Partial Public Class clsOMManger

    Delegate Sub AddItemEventHandler(ByVal elemXML As System.Xml.XmlReader, ByVal strElementID As String, ByVal strPrevElementID As String, ByVal objElementType As ucSpecificationEditor.ElementTypes, ByVal bSkipUpdateEditorBindings As Boolean, ByVal replaceIfExists As Boolean)

    ''' <summary>The kind of editor the manager serves, set by its InitFor… call.</summary>
    Private m_objEditorType As ucSpecificationEditor.EditorTypes

End Class

''' <summary>Names of the page XML that the managers read.</summary>
Friend NotInheritable Class clsMagiC
    ''' <summary>The attribute that names a property (Pr) of the page XML.</summary>
    Public Const sN As String = "id"
End Class
