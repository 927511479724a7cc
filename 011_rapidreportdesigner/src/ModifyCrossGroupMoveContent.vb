' Moves one content from a source group to the end of another group, in both the report design and
' the component tree, and can undo the move. Commit edits the design first and records what the
' tree handlers need. When the move leaves the source group empty, the group is detached from its
' parent content and a clone of its desc is kept. Revert, CommitComponent and RevertComponent
' branch on that state. Commit must run before the other handlers, since they read
' AfterGroupPicker and GroupDesc, which only Commit sets.
Imports System.Collections.Generic

Imports jp.co.systembase.report.component


Public Class ModifyCrossGroupMoveContent : Inherits ModifyTransactionUnit : Implements IModify

    Public FromGroupPicker As GroupPicker
    Public FromIndex As Integer
    Public ToGroupPicker As GroupPicker
    ''' <summary>
    ''' Built by Commit after the source group may have been detached, so it locates the target
    ''' group in the changed design. Every handler except Commit uses it instead of ToGroupPicker.
    ''' </summary>
    Public AfterGroupPicker As GroupPicker
    ''' <summary>
    ''' Set only when the move empties the source group. It then holds a clone of that group's desc
    ''' with "contents" removed, and is used to rebuild the group on revert. Nothing means the
    ''' source group still exists.
    ''' </summary>
    Public GroupDesc As Hashtable = Nothing

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim fromGroup As UGroupNode = FromGroupPicker.GetNode(tree)
        Dim contentNodes As New ContentNodes(fromGroup, FromIndex)
        ' The node status is captured before the old nodes are removed, then applied to the nodes
        ' rebuilt under the target group.
        Dim cst As New ContentNodesStatus(contentNodes)
        ' If Commit dropped the source group, the whole group node is removed, not only the
        ' content's nodes.
        If (GroupDesc IsNot Nothing) Then
            contentNodes.GetGroupNode.Remove()
        Else
            contentNodes.Remove()
        End If

        ' Commit appended the moved content, so it is the last ContentDesign of the target group.
        Dim toGroup As UGroupNode = AfterGroupPicker.GetNode(tree)
        Dim index As Integer = toGroup.GroupDesign.ContentDesigns.Count - 1
        Dim newContentNodes As New ContentNodes(toGroup.GroupDesign.ContentDesigns(index))
        newContentNodes.AddTo(toGroup)
        newContentNodes.Load()
        cst.Apply(newContentNodes)
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim toGroup As UGroupNode = AfterGroupPicker.GetNode(tree)
        ' Revert has already removed the design but the node is still in the tree, so Count is its
        ' position. For example, a target with 2 contents grows to 3 on commit; after Revert,
        ' Count is 2 and the moved node sits at index 2.
        Dim index As Integer = toGroup.GroupDesign.ContentDesigns.Count
        Dim contentNodes As New ContentNodes(toGroup, index)
        Dim cst As New ContentNodesStatus(contentNodes)
        contentNodes.Remove()

        Dim fromGroup As UGroupNode
        ' Revert has rebuilt the source GroupDesign, so a fresh group node is attached under the
        ' parent content before the content is reinserted.
        If (GroupDesc IsNot Nothing) Then
            Dim fromContent As UContentNode = (New ContentPicker(FromGroupPicker)).GetNode(tree)
            fromGroup = New UGroupNode(fromContent.ContentDesign.GroupDesign)
            fromContent.Nodes.Add(fromGroup)
        Else
            fromGroup = FromGroupPicker.GetNode(tree)
        End If
        ' In the rebuilt-group case the group had exactly one content, so FromIndex is 0 there.
        Dim newContentNodes As New ContentNodes(fromGroup.GroupDesign.ContentDesigns(FromIndex))
        newContentNodes.InsertTo(fromGroup, FromIndex)
        newContentNodes.Load()
        cst.Apply(newContentNodes)
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal fromGroupDesign As GroupDesign, ByVal fromIndex As Integer, ByVal toGroupDesign As GroupDesign)
        Me.FromGroupPicker = New GroupPicker(fromGroupDesign)
        Me.FromIndex = fromIndex
        Me.ToGroupPicker = New GroupPicker(toGroupDesign)
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit

        Dim fromGroupDesign As GroupDesign = FromGroupPicker.Get(controller.Env.ReportDesign)
        Dim toGroupDesign As GroupDesign = ToGroupPicker.Get(controller.Env.ReportDesign)

        ' The desc list and ContentDesigns are edited together to keep them parallel. The same
        ' desc is then wrapped in a new ContentDesign whose parent is the target group.
        Dim contentDesign As ContentDesign = fromGroupDesign.ContentDesigns(FromIndex)
        fromGroupDesign.Desc("contents").Remove(contentDesign.Desc)
        fromGroupDesign.ContentDesigns.Remove(contentDesign)
        Dim newContentDesign As ContentDesign = New ContentDesign(contentDesign.Desc, toGroupDesign)
        toGroupDesign.Desc("contents").Add(newContentDesign.Desc)
        toGroupDesign.ContentDesigns.Add(newContentDesign)

        ' An emptied source group is unhooked from its parent content, and its remaining desc is
        ' cloned into GroupDesc.
        If (fromGroupDesign.ContentDesigns.Count() = 0) Then
            fromGroupDesign.Desc.Remove("contents")
            fromGroupDesign.ParentContentDesign.Desc.Remove("group")
            fromGroupDesign.ParentContentDesign.GroupDesign = Nothing
            GroupDesc = DesignerUtil.CloneDesc(fromGroupDesign.Desc)
        End If

        AfterGroupPicker = New GroupPicker(toGroupDesign)
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert

        Dim toGroupDesign As GroupDesign = AfterGroupPicker.Get(controller.Env.ReportDesign)
        ' The moved content is the last one in the target, because Commit appended it.
        Dim contentDesign As ContentDesign = toGroupDesign.ContentDesigns(toGroupDesign.ContentDesigns.Count - 1)
        toGroupDesign.Desc("contents").Remove(contentDesign.Desc)
        toGroupDesign.ContentDesigns.Remove(contentDesign)

        If (GroupDesc IsNot Nothing) Then

            Dim fromContent As ContentDesign = (New ContentPicker(FromGroupPicker)).Get(controller.Env.ReportDesign)
            ' Cloning again leaves GroupDesc intact, so the move can be committed and reverted
            ' repeatedly.
            Dim newGroupDesc As Hashtable = DesignerUtil.CloneDesc(GroupDesc)
            newGroupDesc.Add("contents", New ArrayList())
            newGroupDesc("contents").Add(contentDesign.Desc)
            fromContent.Desc.Add("group", newGroupDesc)
            fromContent.GroupDesign = New GroupDesign(newGroupDesc, fromContent.GetReportDesign(), fromContent)

        Else

            Dim fromGroupDesign As GroupDesign = FromGroupPicker.Get(controller.Env.ReportDesign)
            Dim newContentDesign As ContentDesign = New ContentDesign(contentDesign.Desc, fromGroupDesign)
            ' The surviving source group gets a new ContentDesign back at its old position, in
            ' both lists.
            fromGroupDesign.Desc("contents").Insert(FromIndex, newContentDesign.Desc)
            fromGroupDesign.ContentDesigns.Insert(FromIndex, newContentDesign)
        End If
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        AfterGroupPicker.GetNode(controller.ComponentTree).Expand()
        Dim groupDesign As GroupDesign = AfterGroupPicker.Get(controller.Env.ReportDesign)
        controller.SelectContent(groupDesign.ContentDesigns(groupDesign.ContentDesigns.Count - 1))
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        FromGroupPicker.GetNode(controller.ComponentTree).Expand()
        Dim groupDesign As GroupDesign = FromGroupPicker.Get(controller.Env.ReportDesign)
        controller.SelectContent(groupDesign.ContentDesigns(FromIndex))
    End Sub

    ''' <summary>
    ''' Only the constructor inputs are stored. GroupDesc and AfterGroupPicker are recomputed by
    ''' Commit, so a modify restored through FromDesc must be committed before it is reverted.
    ''' </summary>
    Public Overrides Function ToDesc() As System.Collections.Hashtable
        Return New Hashtable() From { _
            {"t", "cgmc"}, _
            {"fr", FromGroupPicker.Indexes}, _
            {"fri", FromIndex}, _
            {"to", ToGroupPicker.Indexes} _
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyCrossGroupMoveContent
        Return New ModifyCrossGroupMoveContent() With { _
            .FromGroupPicker = GroupPicker.FromDesc(d("fr")), _
            .FromIndex = d("fri"), _
            .ToGroupPicker = GroupPicker.FromDesc(d("to")) _
        }
    End Function


    ''' <summary>
    ''' This move changes nothing shown in the property table.
    ''' </summary>
    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
