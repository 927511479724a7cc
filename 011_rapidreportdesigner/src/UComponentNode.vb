''' <summary>
''' Base for component tree nodes: subclasses supply their context menu and key handling,
''' GetComponentTree casts the owning view, and Select only sets the selection when it actually
''' changes.
''' </summary>
Public MustInherit Class UComponentNode : Inherits TreeNode

	Protected Sub New()

	End Sub

	Public MustOverride Function GetContextMenu() As ContextMenuStrip

	Public MustOverride Sub KeyDown(ByVal e As KeyEventArgs)

	Public Function GetComponentTree() As UComponentTree
		Return CType(TreeView, UComponentTree)
	End Function

	Public Shadows Sub [Select]()
		If TreeView.SelectedNode IsNot Me Then
			TreeView.SelectedNode = Me
		End If
	End Sub
End Class
