' Extension methods on the AdvTree control report whether the collapse and expand commands would
' change anything, based on the selected node and on which nodes are expanded. They only read the
' tree and never change it. CanExpandAllNodes hands the work to a recursive helper that walks the
' node hierarchy depth-first.
Imports DevComponents.AdvTree

Module AdvancedTreeViewExtensionMethods

    <Runtime.CompilerServices.Extension()> _
    Public Function CanCollapseNode(ByVal objTreeView As AdvTree) As Boolean
        ' With nothing selected, or with the selected node already collapsed, there is nothing to
        ' collapse.
        If objTreeView.SelectedNode Is Nothing OrElse objTreeView.SelectedNode.Expanded = False Then
            Return False
        Else
            Return True
        End If
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function CanCollapseAllNodes(ByVal objTreeView As AdvTree) As Boolean
        If objTreeView.Nodes.Count = 0 Then
            Return False
        ElseIf objTreeView.SelectedNode IsNot Nothing AndAlso objTreeView.SelectedNode.Parent IsNot Nothing Then
            'Allow collapseall if a child node is selected
            Return True
        Else
            ' Only the top-level nodes are checked here; if none of them is expanded, collapsing
            ' all would have no effect.
            For Each objNode As Node In objTreeView.Nodes
                If objNode.Expanded = True Then Return True
            Next
            Return False
        End If
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function CanExpandNode(ByVal objTreeView As AdvTree) As Boolean
        If objTreeView.SelectedNode Is Nothing OrElse objTreeView.SelectedNode.Expanded = True Then
            Return False
        ElseIf objTreeView.SelectedNode.ExpandVisibility = eNodeExpandVisibility.Visible Then
            Return True
        ElseIf objTreeView.SelectedNode.Nodes.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    <Runtime.CompilerServices.Extension()> _
    Public Function CanExpandAllNodes(ByVal objTreeView As AdvTree) As Boolean
        Return CanExpandSomething(objTreeView.Nodes)
    End Function

    ''' <summary>
    ''' Returns True at the first collapsed node found at any depth, including a collapsed node with
    ''' no children, and only descends into expanded nodes that have children.
    ''' </summary>
    Private Function CanExpandSomething(ByVal objNodes As NodeCollection) As Boolean
        For Each objNode As Node In objNodes
            If objNode.Expanded = False Then
                Return True
            ElseIf objNode.Nodes.Count > 0 AndAlso CanExpandSomething(objNode.Nodes) Then
                Return True
            End If
        Next
        Return False
    End Function

End Module
