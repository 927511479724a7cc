Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Tree node for one GroupDesign. Its children are the content nodes of the group, each followed
''' by the nodes of its sub contents (see ContentNodes).
''' </summary>
Public Class UGroupNode
    Inherits UComponentNode

    ''' <summary>
    ''' Design of the group this node shows; every change to it goes through a Commit.
    ''' </summary>
    Public GroupDesign As GroupDesign
    ''' <summary>
    ''' The menu items are created once per node and used again in every menu that GetContextMenu
    ''' builds; their clicks are wired by Handles.
    ''' </summary>
    Public WithEvents UAddContent As New ToolStripMenuItem("コンテントを追加")
    Public WithEvents UAscend As New ToolStripMenuItem("上の階層へ移動")
    Public WithEvents URemoveGroup As New ToolStripMenuItem("削除")
    Public WithEvents UEditComment As New ToolStripMenuItem("コメント編集")

    Public Sub New(ByVal groupDesign As GroupDesign)
        Me.GroupDesign = groupDesign
    End Sub

    Public Sub Load()
        For Each contentDesign As ContentDesign In Me.GroupDesign.ContentDesigns
            ' Each content brings its own node and the nodes of its sub contents. The nodes are
            ' added to this node before they load.
            Dim cns As New ContentNodes(contentDesign)
            cns.AddTo(Me)
            cns.Load()
        Next
    End Sub

    Public Sub UpdateAppearance()
        ' An Id is shown when there is one; otherwise a placeholder in Japanese or English, as the
        ' Translate setting says.
        If Me.GroupDesign.Id IsNot Nothing Then
            Me.Text = Me.GroupDesign.Id
        ElseIf Me.GetComponentTree().Controller.Env.DesignerSetting.Translate Then
            Me.Text = "(グループ)"
        Else
            Me.Text = "(Group)"
        End If
        Dim commented As Boolean = Me.GroupDesign.Desc.ContainsKey("comment")
        ' Groups that are crosstab parts get their own pair of images.
        If Me.GroupDesign.CrosstabPartType <> Report.ECrosstabPartType.NONE Then
            Me.ImageKey = If(commented, "crosstab_group_commented", "crosstab_group")
        Else
            Me.ImageKey = If(commented, "group_commented", "group")
        End If
        ' The selected image is kept the same, so the icon does not change when the node is
        ' selected.
        Me.SelectedImageKey = Me.ImageKey
        ' Every child here is a content node, sub content nodes included, so the cast in For Each
        ' holds.
        For Each n As UContentNode In Me.Nodes
            n.UpdateAppearance()
        Next
    End Sub

    ''' <summary>The number of contents, not counting sub contents.</summary>
    Public Function GetContentCount() As Integer
        Dim n As Integer = 0
        For Each c As UContentNode In Me.Nodes
            ' Sub content nodes sit among the children but are not counted; with children [A, A's
            ' sub, B] the count is 2.
            If c.ContentDesign.BaseContentDesign Is Nothing Then
                n += 1
            End If
        Next
        Return n
    End Function

    ''' <summary>The node position of content index; the position after the last content for the count.</summary>
    Public Function GetContentNodeIndex(ByVal index As Integer) As Integer
        ' Only non-sub nodes are counted. With children [A, A's sub, B], index 1 gives node
        ' position 2, and index 2 (the count) gives 3, the position after the last content. Any
        ' higher index also gives Nodes.Count.
        Dim n As Integer = 0
        For i As Integer = 0 To Me.Nodes.Count - 1
            If CType(Me.Nodes(i), UContentNode).ContentDesign.BaseContentDesign Is Nothing Then
                If n = index Then
                    Return i
                End If
                n += 1
            End If
        Next
        Return Me.Nodes.Count
    End Function

    Public Function GetContentNode(ByVal index As Integer) As UContentNode
        ' The index must be below GetContentCount; otherwise the position is Nodes.Count and
        ' Nodes() throws.
        Return CType(Me.Nodes(GetContentNodeIndex(index)), UContentNode)
    End Function

    Public Function CreateContentNodes(ByVal index As Integer) As ContentNodes
        ' The index counts in GroupDesign.ContentDesigns, where sub contents are not listed, not
        ' in the node positions.
        Return New ContentNodes(Me.GroupDesign.ContentDesigns(index))
    End Function

    ''' <summary>Nothing when the group belongs to a content.</summary>
    Public Function GetParentReportNode() As UReportNode
        Return TryCast(Me.Parent, UReportNode)
    End Function

    ''' <summary>Nothing when the group is the report's.</summary>
    Public Function GetParentContentNode() As UContentNode
        Return TryCast(Me.Parent, UContentNode)
    End Function

    Public Sub AddContent()
        ' Indexes in these methods count in GroupDesign.ContentDesigns.
        Me.GetComponentTree().Commit(New ModifyGroupAddContent(Me.GroupDesign))
    End Sub

    Public Sub MoveContent(ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Me.GetComponentTree().Commit(New ModifyGroupMoveContent(Me.GroupDesign, fromIndex, toIndex))
    End Sub

    Public Sub RemoveContent(ByVal index As Integer)
        Me.GetComponentTree().Commit(New ModifyGroupRemoveContent(Me.GroupDesign, index))
    End Sub

    Public Sub RemoveContentPreserve(ByVal index As Integer)
        Me.GetComponentTree().Commit(New ModifyGroupRemoveContentPreserve(Me.GroupDesign, index))
    End Sub

    Public Sub Ascend()
        Me.GetComponentTree().Commit(New ModifyGroupAscend(Me.GroupDesign))
    End Sub

    ''' <summary>Removes the group from its content, with the group's contents.</summary>
    Public Sub RemoveGroup()
        ' The report's group has no parent content, so Delete and the menu do nothing for it.
        Dim contentNode As UContentNode = GetParentContentNode()
        If contentNode IsNot Nothing Then
            contentNode.RemoveGroup()
        End If
    End Sub

    Public Overrides Function GetContextMenu() As ContextMenuStrip
        Dim contextMenu As New ContextMenuStrip()
        contextMenu.Items.Add(Me.UAddContent)
        ' Only a group inside a content can move up one level, in place of the group that holds that content.
        Dim contentNode As UContentNode = GetParentContentNode()
        ' A group inside a sub content is not offered the move up.
        If contentNode IsNot Nothing AndAlso contentNode.ContentDesign.BaseContentDesign Is Nothing Then
            contextMenu.Items.Add(Me.UAscend)
        End If
        ' Removal is offered only where RemoveGroup can act, that is for a group inside a content.
        If contentNode IsNot Nothing Then
            contextMenu.Items.Add(New ToolStripSeparator)
            contextMenu.Items.Add(Me.URemoveGroup)
        End If
        contextMenu.Items.Add(New ToolStripSeparator)
        contextMenu.Items.Add(Me.UEditComment)
        Return contextMenu
    End Function

    Public Overrides Sub KeyDown(ByVal e As KeyEventArgs)
        ' Only Delete is handled; other keys do nothing on a group node.
        If e.KeyCode = Keys.Delete Then
            RemoveGroup()
        End If
    End Sub

    Private Sub UAddContent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UAddContent.Click
        AddContent()
    End Sub

    Private Sub UAscend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UAscend.Click
        Ascend()
    End Sub

    Private Sub URemoveGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles URemoveGroup.Click
        RemoveGroup()
    End Sub

    Private Sub UEditComment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UEditComment.Click
        ' The controller edits the comment; UpdateAppearance then decides between the plain and
        ' the commented image.
        Me.GetComponentTree().Controller.EditComment(Me.GroupDesign)
    End Sub

End Class
