' Undoable edit that moves a group one level up. The group found by FromGroupPicker replaces the
' group that holds its parent content, which is either a content's group or the report's top
' group. Commit saves the replaced group's description in GroupDesc and records the moved group's
' new place in ToGroupPicker, and Revert rebuilds the saved group at that place. CommitComponent
' and RevertComponent rebuild the matching part of the tree and carry expansion state over with
' NodeStatus. They read the group designs and the ToGroupPicker that Commit sets, so the design
' step must run first.
Imports jp.co.systembase.report.component

Public Class ModifyGroupAscend
    Inherits ModifyTransactionUnit
    Implements IModify

    Public FromGroupPicker As GroupPicker
    ''' <summary>
    ''' ToGroupPicker and GroupDesc are filled by Commit and left out of ToDesc, so a modify built
    ''' by FromDesc gets them only when it is committed.
    ''' </summary>
    Public ToGroupPicker As GroupPicker = Nothing
    Public GroupDesc As Hashtable = Nothing


    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim groupNode As UGroupNode = Me.FromGroupPicker.GetNode(tree)
        ' The expansion state of the moved subtree is captured before the tree is rebuilt, then
        ' applied to the new group node by child position.
        Dim status As NodeStatus = New NodeStatus(groupNode)
        Dim parentGroupNode As UGroupNode = groupNode.GetParentContentNode().GetParentGroupNode()
        ' A parent group with no report node above it belongs to a content, so that content's
        ' child group node is replaced. Otherwise the report node's group is replaced.
        If parentGroupNode.GetParentReportNode() Is Nothing Then
            Dim contentNode As UContentNode = parentGroupNode.GetParentContentNode()
            parentGroupNode.Remove()
            Dim newGroupNode As New UGroupNode(contentNode.ContentDesign.GroupDesign)
            contentNode.Nodes.Add(newGroupNode)
            newGroupNode.Load()
            status.Apply(newGroupNode)
        Else
            Dim reportNode As UReportNode = parentGroupNode.GetParentReportNode()
            parentGroupNode.Remove()
            Dim newGroupNode As New UGroupNode(reportNode.ReportDesign.GroupDesign)
            reportNode.Nodes.Add(newGroupNode)
            newGroupNode.Load()
            status.Apply(newGroupNode)
        End If
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim groupNode As UGroupNode = Me.ToGroupPicker.GetNode(tree)
        Dim status As NodeStatus = New NodeStatus(groupNode)
        If groupNode.GetParentReportNode() Is Nothing Then
            Dim contentNode As UContentNode = groupNode.GetParentContentNode()
            contentNode.Nodes.Clear()
            Dim newGroupNode As New UGroupNode(contentNode.ContentDesign.GroupDesign)
            contentNode.Nodes.Add(newGroupNode)
            newGroupNode.Load()
            ' The state taken from the node at the new place is applied to the node that
            ' FromGroupPicker finds after the rebuild, which is the group back at its original
            ' depth.
            status.Apply(Me.FromGroupPicker.GetNode(tree))
        Else
            Dim reportNode As UReportNode = groupNode.GetParentReportNode()
            reportNode.Nodes.Clear()
            Dim newGroupNode As New UGroupNode(reportNode.ReportDesign.GroupDesign)
            reportNode.Nodes.Add(newGroupNode)
            newGroupNode.Load()
            status.Apply(Me.FromGroupPicker.GetNode(tree))
        End If
    End Sub


    Private Sub New()
    End Sub

    Public Sub New(ByVal groupDesign As GroupDesign)
        Me.FromGroupPicker = New GroupPicker(groupDesign)
    End Sub


    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim design As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
        Dim fromGroupDesign As GroupDesign = Me.FromGroupPicker.Get(design)
        ' The target is two levels up: first the moved group's parent content, then that content's
        ' parent group.
        Dim toGroupDesign As GroupDesign = fromGroupDesign.ParentContentDesign.ParentGroupDesign
        If toGroupDesign.ParentContentDesign IsNot Nothing Then
            Dim contentDesign As ContentDesign = toGroupDesign.ParentContentDesign
            Me.GroupDesc = DesignerUtil.CloneDesc(contentDesign.Desc("group"))
            ' The moved group's Desc is reused for a new GroupDesign attached to this content. The
            ' old group description saved just above is what Revert restores.
            Dim groupDesign As New GroupDesign(fromGroupDesign.Desc, fromGroupDesign.ReportDesign, contentDesign)
            contentDesign.Desc("group") = groupDesign.Desc
            contentDesign.GroupDesign = groupDesign
            Me.ToGroupPicker = New GroupPicker(groupDesign)
        Else
            Dim reportDesign As jp.co.systembase.report.ReportDesign = toGroupDesign.ReportDesign
            Me.GroupDesc = DesignerUtil.CloneDesc(reportDesign.Desc("group"))
            ' The blank_data key is dropped only when the group becomes the report's top group;
            ' the content branch keeps it.
            fromGroupDesign.Desc.Remove("blank_data")
            Dim groupDesign As New GroupDesign(fromGroupDesign.Desc, reportDesign, Nothing)
            reportDesign.Desc("group") = groupDesign.Desc
            reportDesign.GroupDesign = groupDesign
            Me.ToGroupPicker = New GroupPicker(groupDesign)
        End If
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim design As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
        Dim toGroupDesign As GroupDesign = Me.ToGroupPicker.Get(design)
        If toGroupDesign.ParentContentDesign IsNot Nothing Then
            Dim contentDesign As ContentDesign = toGroupDesign.ParentContentDesign
            Dim groupDesign As New GroupDesign(DesignerUtil.CloneDesc(Me.GroupDesc), toGroupDesign.ReportDesign, contentDesign)
            contentDesign.Desc("group") = groupDesign.Desc
            contentDesign.GroupDesign = groupDesign
        Else
            Dim reportDesign As jp.co.systembase.report.ReportDesign = toGroupDesign.ReportDesign
            Dim groupDesign As New GroupDesign(DesignerUtil.CloneDesc(Me.GroupDesc), reportDesign, Nothing)
            reportDesign.Desc("group") = groupDesign.Desc
            reportDesign.GroupDesign = groupDesign
        End If
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim groupDesign As GroupDesign = Me.ToGroupPicker.Get(controller.Env.ReportDesign)
        controller.SelectGroup(groupDesign)
    End Sub
    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        ' Selection goes through FromGroupPicker because, after Revert, the moved group sits at
        ' its original indexes again.
        Dim groupDesign As GroupDesign = Me.FromGroupPicker.Get(controller.Env.ReportDesign)
        controller.SelectGroup(groupDesign)
    End Sub

    Public Overrides Function ToDesc() As Hashtable
        Dim desc As Hashtable = New Hashtable
        desc.Add("t", "ga")
        desc.Add("g", Me.FromGroupPicker.Indexes)
        Return desc
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyGroupAscend
        Dim modify As ModifyGroupAscend = New ModifyGroupAscend
        modify.FromGroupPicker = GroupPicker.FromDesc(d("g"))
        Return modify
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.RevertProperty
    End Sub
End Class
