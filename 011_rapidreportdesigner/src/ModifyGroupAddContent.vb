Imports jp.co.systembase.report.component
''' <summary>
''' Undoable edit that appends one new content to a group. Commit and Revert change the design
''' model, the Component methods mirror that change in the tree, and ToDesc/FromDesc serialize it as
''' tag "gac" plus the group's index path.
''' </summary>
Public Class ModifyGroupAddContent : Inherits ModifyTransactionUnit : Implements IModify

	''' <summary>
	''' Holds the group's index path and resolves it again against the current design or tree on
	''' each call, instead of keeping an object reference.
	''' </summary>
	Public GroupPicker As GroupPicker

	Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent

		Dim groupNode As UGroupNode = GroupPicker.GetNode(tree)

		' The current count is used as the new nodes' index, so they are appended after the
		' existing ones, e.g. count 3 gives index 3.
		Dim contentCount = groupNode.GetContentCount()
		Dim cns = groupNode.CreateContentNodes(contentCount)
		cns.AddTo(groupNode)

		' Loading happens after the nodes are attached to the group node.
		cns.Load()

	End Sub

	Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent

		Dim groupNode As UGroupNode = GroupPicker.GetNode(tree)

		' This is the index of the last content; for example, 4 contents gives index 3, the one
		' added by Commit.
		Dim contentCount = groupNode.GetContentCount() - 1
		Dim cns As New ContentNodes(groupNode, contentCount)
		cns.Remove()

	End Sub

	''' <summary>
	''' Used only by FromDesc, which fills GroupPicker itself.
	''' </summary>
	Private Sub New()
	End Sub

	Public Sub New(ByVal groupDesign As GroupDesign)

		GroupPicker = New GroupPicker(groupDesign)

	End Sub

	Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit

		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
		Dim contentDesign As New ContentDesign( _
			DesignerUtil.GetInitialContentDesc(), _
			groupDesign _
		)
		' The raw "contents" list and ContentDesigns are changed together so they stay parallel,
		' and Revert removes the content from both.
		groupDesign.Desc("contents").Add(contentDesign.Desc)
		groupDesign.ContentDesigns.Add(contentDesign)

    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert

		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)

		' Assumes the added content is still last when undoing.
		Dim last As Integer = groupDesign.ContentDesigns.Count - 1

		Dim contentDesign As ContentDesign = groupDesign.ContentDesigns(last)
		groupDesign.Desc("contents").Remove(contentDesign.Desc)

		groupDesign.ContentDesigns.Remove(contentDesign)

	End Sub

	Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit

		' While editing, only the group is expanded; otherwise the new last content is selected.
		If controller.Editing() Then
			GroupPicker.GetNode(controller.ComponentTree).Expand()
		Else
			Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
			Dim last As Integer = groupDesign.ContentDesigns.Count - 1
			controller.SelectContent(groupDesign.ContentDesigns(last))
		End If

	End Sub

	Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert

		GroupPicker.GetNode(controller.ComponentTree).Expand()

		controller.SelectGroup(GroupPicker.Get(controller.Env.ReportDesign))

    End Sub

    Public Overrides Function ToDesc() As System.Collections.Hashtable

        Return New Hashtable() From { _
            {"t", "gac"}, _
            {"g", GroupPicker.Indexes} _
        }

    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyGroupAddContent

        Return New ModifyGroupAddContent() With { _
            .GroupPicker = Designer.GroupPicker.FromDesc(d("g")) _
        }

    End Function

	Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty

	End Sub

	Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty

	End Sub

End Class
