Imports jp.co.systembase.report.component
''' <summary>
''' Undoable edit that wraps the whole root group inside a new root group's first content, and
''' unwraps it again on Revert. It is serialized as tag "rig" with no parameters because it always
''' acts on the report's root.
''' </summary>
Public Class ModifyReportInsertGroup : Inherits ModifyTransactionUnit : Implements IModify

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim reportNode As UReportNode = tree.GetReportNode()
        Dim groupNode As UGroupNode = New UGroupNode(reportNode.ReportDesign.GroupDesign)
        ' The old root node's status is saved before the swap and reapplied to the same group now
        ' nested under content 0, so its tree state is kept.
        Dim groupNodeStatus As NodeStatus = New NodeStatus(reportNode.GetGroupNode())
        ' Assumes the root group node is at Nodes(0) of the report node.
        reportNode.Nodes.RemoveAt(0)
        reportNode.Nodes.Insert(0, groupNode)
        groupNode.Load()
        groupNodeStatus.Apply(groupNode.GetContentNode(0).GetGroupNode())
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim reportNode As UReportNode = tree.GetReportNode()
        ' The node is built from the report's current GroupDesign, so it shows whichever root
        ' Commit or Revert installed.
        Dim groupNode As UGroupNode = New UGroupNode(reportNode.ReportDesign.GroupDesign)
        Dim groupNodeStatus As NodeStatus = New NodeStatus(reportNode.GetGroupNode().GetContentNode(0).GetGroupNode())
        reportNode.Nodes.RemoveAt(0)
        reportNode.Nodes.Insert(0, groupNode)
        groupNode.Load()
        groupNodeStatus.Apply(groupNode)
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
		Dim reportDesign As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
		Dim groupDesc As Hashtable = DesignerUtil.GetInitialGroupDesc()
        ' Only the first content of the new group is flagged as aggregate_src and holds the old
        ' root's desc as its "group".
        groupDesc("contents")(0)("aggregate_src") = True
		groupDesc("contents")(0).Add("group", reportDesign.GroupDesign.Desc)
		Dim groupDesign As New GroupDesign(groupDesc, reportDesign, Nothing)
        ' Both the raw desc and the GroupDesign object are replaced so they keep pointing at the
        ' same root.
        reportDesign.Desc("group") = groupDesign.Desc
		reportDesign.GroupDesign = groupDesign
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
		Dim reportDesign As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
		' Rebuilds the root from the group nested in content 0, which assumes that content still
		' holds the group wrapped by Commit.
		Dim groupDesign As New GroupDesign(reportDesign.GroupDesign.ContentDesigns(0).GroupDesign.Desc, reportDesign, Nothing)
        reportDesign.Desc("group") = groupDesign.Desc
		reportDesign.GroupDesign = groupDesign
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim reportNode As UReportNode = controller.ComponentTree.GetReportNode()
        reportNode.Expand()
        reportNode.GetGroupNode().Expand()
        ' Expands down to the first content so the nested old root is visible.
        reportNode.GetGroupNode().GetContentNode(0).Expand()
		' While editing, the tree is only expanded and the selection is left unchanged.
		If Not controller.Editing Then
			controller.SelectGroup(controller.Env.ReportDesign.GroupDesign)
		End If
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        controller.ComponentTree.GetReportNode().Expand()
        controller.SelectReport()
    End Sub

    Public Overrides Function ToDesc() As System.Collections.Hashtable
        Return New Hashtable() From { _
            {"t", "rig"} _
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyReportInsertGroup
        Return New ModifyReportInsertGroup()
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub
End Class
