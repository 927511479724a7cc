''' <summary>
''' Records a tree node's expanded flag and those of all its descendants, then Apply replays them by
''' child position onto another node with the same shape.
''' </summary>
Public Class NodeStatus

    Public Expanded As Boolean
    Public NodesStatus As New List(Of NodeStatus)

    Public Sub New(ByVal node As TreeNode)
        Me.Expanded = node.IsExpanded
        For Each childNode As UComponentNode In node.Nodes
            Me.NodesStatus.Add(New NodeStatus(childNode))
        Next
    End Sub

    Public Sub Apply(ByVal node As TreeNode)
        ' Apply only expands nodes; a recorded collapsed state leaves the target as it is.
        If Me.Expanded Then
            node.Expand()
        End If
        For index As Integer = 0 To Me.NodesStatus.Count - 1
            Me.NodesStatus(index).Apply(node.Nodes(index))
        Next
    End Sub

End Class
