Imports System.Collections.Generic

Imports jp.co.systembase.report.component
''' <summary>
''' Undoable removal of the content at Index from a group, tagged "grc". Commit keeps a copy of the
''' removed desc so that Revert can rebuild it at the same position.
''' </summary>
Public Class ModifyGroupRemoveContent : Inherits ModifyTransactionUnit : Implements IModify
	Public GroupPicker As GroupPicker
	Public Index As Integer
	''' <summary>
	''' Filled only by Commit; FromDesc leaves it Nothing, so Revert needs a prior Commit on the
	''' same instance.
	''' </summary>
	Public ContentDesc As Hashtable


	Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent

		Dim groupNode As UGroupNode = GroupPicker.GetNode(tree)
		Dim cn As New ContentNodes(groupNode, Index)
		cn.Remove()

	End Sub

	Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent

		Dim groupNode As UGroupNode = GroupPicker.GetNode(tree)
		' Nodes are built from the content design that Revert restored at Index, loaded, and then
		' inserted at that position.
		Dim cns As ContentNodes = groupNode.CreateContentNodes(Index)
		cns.Load()
		cns.InsertTo(groupNode, Index)

	End Sub

	Private Sub New()
	End Sub

	Public Sub New(ByVal groupDesign As GroupDesign, ByVal index As Integer)

		GroupPicker = New GroupPicker(groupDesign)
		Me.Index = index

	End Sub

	Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
		Dim contentDesign as ContentDesign = groupDesign.ContentDesigns(Index)
		' A clone is taken before removal so the restored content does not depend on the removed
		' object.
		ContentDesc = DesignerUtil.CloneDesc(contentDesign.Desc)

		groupDesign.Desc("contents").Remove(contentDesign.Desc)

		groupDesign.ContentDesigns.Remove(contentDesign)

	End Sub

	Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)

		Dim contentDesign as New ContentDesign(ContentDesc, groupDesign)
		' Inserts at the same Index in both lists to restore the original order.
		groupDesign.Desc("contents").Insert(Index, contentDesign.Desc)

		groupDesign.ContentDesigns.Insert(Index, contentDesign)

	End Sub

	Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
		GroupPicker.GetNode(controller.ComponentTree).Expand()
		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
		controller.SelectGroup(groupDesign)
		' Assumes the group still has a content at index 0 after the removal.
		controller.UpdateAlternativeContent(groupDesign.ContentDesigns(0))
	End Sub

	Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
		controller.SelectContent(groupDesign.ContentDesigns(Index))
	End Sub

    Public Overrides Function ToDesc() As System.Collections.Hashtable
        Return New Hashtable() From { _
            {"t", "grc"}, _
            {"g", GroupPicker.Indexes}, _
            {"i", Index} _
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyGroupRemoveContent
        Return New ModifyGroupRemoveContent() With { _
            .GroupPicker = Designer.GroupPicker.FromDesc(d("g")), _
            .Index = d("i") _
        }
    End Function

	Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty

	End Sub

	Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty

	End Sub

End Class
