Imports System.Collections.Generic

Imports jp.co.systembase.report.component
''' <summary>
''' Undoable removal of a content that keeps that content's sub-group contents by moving them into
''' the parent group at its position, tagged "grcp". For example, contents [A,B,C] with B at Index 1
''' holding [x,y] become [A,x,y,C], and Revert rebuilds [A,B,C].
''' </summary>
Public Class ModifyGroupRemoveContentPreserve : Inherits ModifyTransactionUnit : Implements IModify

	Public GroupPicker As GroupPicker
	Public Index As Integer
	''' <summary>
	''' The removed content's desc without its "group" entry, plus a copy of the nested group desc
	''' without its "contents"; Revert refills those contents.
	''' </summary>
	Public ContentDesc As Hashtable
	''' <summary>
	''' Number of moved sub-contents, set only by Commit, so FromDesc leaves it 0 until Commit runs.
	''' </summary>
	Public PreservedContentCount As Integer


	Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent

		Dim groupNode As UGroupNode = GroupPicker.GetNode(tree)

		Dim cn As New ContentNodes(groupNode, Index)
		Dim ns As New List(Of ContentNodesStatus)
		' Each moved content's node status is read from the removed content's inner group before
		' the nodes are removed.
		For i As Integer = 0 To PreservedContentCount - 1
			ns.Add(New ContentNodesStatus( _
				New ContentNodes( _
					cn.ContentNode.GetGroupNode(), _
					i _
				) _
			))
		Next
		cn.Remove()

		For i As Integer = 0 To PreservedContentCount - 1
			Dim cns As New ContentNodes( _
				groupNode.GroupDesign.ContentDesigns(Index + i) _
			)
			' Each promoted content gets new nodes at Index+i, and after loading it receives the
			' status it had while nested.
			cns.InsertTo(groupNode, Index + i)
			cns.Load()
			ns(i).Apply(cns)
		Next

	End Sub

	Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent

		Dim groupNode As UGroupNode = GroupPicker.GetNode(tree)

		Dim ns As New List(Of ContentNodesStatus)
		' Each Remove shifts the next moved node to Index, so Index is read every time and
		' statuses are gathered in their original order.
		For i As Integer = 0 To PreservedContentCount - 1
			Dim cn As New ContentNodes(groupNode, Index)
			ns.Add(New ContentNodesStatus(cn))
			cn.Remove()
		Next

		Dim cns As New ContentNodes( _
			groupNode.GroupDesign.ContentDesigns(Index) _
		)
		cns.InsertTo(groupNode, Index)
		cns.Load()

		' The saved statuses are applied to the children of the rebuilt content's inner group,
		' which is where the moved contents now live.
		Dim newGroupNode As UGroupNode = cns.ContentNode.GetGroupNode()
		For i As Integer = 0 To PreservedContentCount - 1
			ns(i).Apply( _
				New ContentNodes(newGroupNode, i) _
			)
		Next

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
		' Hashtable.Add below would fail on an existing key, so both clones must leave out the key
		' added afterwards.
		ContentDesc = DesignerUtil.CloneHash(contentDesign.Desc, "group")
		ContentDesc.Add( _
			"group", _
			DesignerUtil.CloneHash(contentDesign.GroupDesign.Desc, "contents") _
		)
		PreservedContentCount = contentDesign.GroupDesign.ContentDesigns.Count

		groupDesign.Desc("contents").Remove(contentDesign.Desc)

		groupDesign.ContentDesigns.Remove(contentDesign)

		' The offset grows by one per sub-content, so the moved contents keep their order starting
		' at Index.
		Dim offset As Integer = Index
		For Each subContentDesign In contentDesign.GroupDesign.ContentDesigns
			Dim newSubContentDesign As New ContentDesign( _
				subContentDesign.Desc, _
				groupDesign _
			)
			groupDesign.Desc("contents").Insert(offset, newSubContentDesign.Desc)
			groupDesign.ContentDesigns.Insert(offset, newSubContentDesign)
			offset += 1
		Next

	End Sub

	Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert

		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)

		' The cloned desc is filled here, so the stored ContentDesc stays reusable for a later
		' Revert.
		Dim d As Hashtable = DesignerUtil.CloneDesc(ContentDesc)

		d("group").Add( _
			"contents", _
			new ArrayList() _
		)
		' Each removal shifts the next moved content to Index, so reading Index
		' PreservedContentCount times collects them in order.
		For i As Integer = 0 To PreservedContentCount - 1
			Dim contentDesign As ContentDesign = groupDesign.ContentDesigns(Index)
			groupDesign.Desc("contents").Remove(contentDesign.Desc)
			groupDesign.ContentDesigns.Remove(contentDesign)
			d("group")("contents").Add(contentDesign.Desc)
		Next

		Dim newContentDesign As New ContentDesign(d, groupDesign)
		groupDesign.Desc("contents").Insert(Index, newContentDesign.Desc)
		groupDesign.ContentDesigns.Insert(Index, newContentDesign)

	End Sub

	Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit

		GroupPicker.GetNode(controller.ComponentTree).Expand()

		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
		controller.SelectGroup(groupDesign)

	End Sub

	Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert

		Dim groupNode As UGroupNode = GroupPicker.GetNode(controller.ComponentTree)

		groupNode.Expand()
		' Expands down to the restored content's inner group so the moved contents are visible
		' again.
		groupNode.GetContentNode(Index).Expand()
		groupNode.GetContentNode(Index).GetGroupNode().Expand()

		Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
		controller.SelectGroup(groupDesign)

    End Sub

    Public Overrides Function ToDesc() As System.Collections.Hashtable
        Return New Hashtable() From { _
            {"t", "grcp"}, _
            {"g", GroupPicker.Indexes}, _
            {"i", Index} _
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyGroupRemoveContentPreserve

        Return New ModifyGroupRemoveContentPreserve() With { _
            .GroupPicker = Designer.GroupPicker.FromDesc(d("g")), _
            .Index = d("i") _
        }

    End Function

	Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty

	End Sub

	Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty

	End Sub
End Class
