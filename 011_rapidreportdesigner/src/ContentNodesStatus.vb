''' <summary>
''' Captures a NodeStatus for the main content node and, when sub nodes exist, one per sub node in
''' list order; Apply restores them by index, so the target's sub node list needs at least as many
''' entries, in the same order.
''' </summary>
Public Class ContentNodesStatus

	Public NodeStatus As NodeStatus
	Public SubNodesStatus As List(Of NodeStatus) = Nothing

	Public Sub New(contentNodes As ContentNodes)
		NodeStatus = New NodeStatus(contentNodes.ContentNode)
		If contentNodes.SubContentNodes IsNot Nothing Then
			SubNodesStatus = New List(Of NodeStatus)
			Dim n As UContentNode
			For Each n In contentNodes.SubContentNodes
				SubNodesStatus.Add(New NodeStatus(n))
			Next
		End If
	End Sub

	Public Sub Apply(contentNodes As ContentNodes)
		NodeStatus.Apply(contentNodes.ContentNode)
		If SubNodesStatus IsNot Nothing Then
			For i As Integer = 0 To SubNodesStatus.Count - 1
				SubNodesStatus(i).Apply(contentNodes.SubContentNodes(i))
			Next
		End If
	End Sub
End Class
