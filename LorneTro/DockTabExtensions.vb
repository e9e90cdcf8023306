Imports System.Runtime.CompilerServices
Imports DevComponents.DotNetBar

''' <summary>
''' What DocumentTabManager asks of a document tab: whether the editor it hosts is read-only, and
''' running a change to the tab on the thread that owns its control.
''' </summary>
Public Module DockTabExtensions

    <Extension()>
    Public Function IsReadOnly(ByVal tab As DockContainerItem) As Boolean
        Dim editor As QuataLix.ucSpecificationEditor = TryCast(tab.Control, QuataLix.ucSpecificationEditor)
        Return editor IsNot Nothing AndAlso editor.IsReadOnly
    End Function

    <Extension()>
    Public Sub Invoke(ByVal tab As DockContainerItem, ByVal method As MethodInvoker)
        Dim host As Control = tab.Control
        If host IsNot Nothing AndAlso host.IsHandleCreated AndAlso host.InvokeRequired Then
            host.Invoke(method)
        Else
            method()
        End If
    End Sub

End Module
