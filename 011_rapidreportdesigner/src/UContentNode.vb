' A tree node in the report designer that shows one content design, either a top-level content
' inside a group or a sub content attached to a base content. It builds its own label, icon and
' right-click menu from that design's state. Menu clicks and the Delete key become modify objects
' committed through GetComponentTree, or calls on the parent UGroupNode for moves and removals.
' None of the shown methods change ContentDesign directly. Load and UpdateAppearance both treat
' the node's single child, when present, as the UGroupNode for the content's group.
Imports jp.co.systembase.report.component

Public Class UContentNode
    Inherits UComponentNode

    ''' <summary>
    ''' Every label, icon and menu decision below is read from this design; the constructor sets it.
    ''' </summary>
    Public ContentDesign As ContentDesign
    ''' <summary>
    ''' The menu items are created once per node and wired through WithEvents, so each menu
    ''' GetContextMenu builds reuses these instances and clicks reach the Handles methods below.
    ''' </summary>
    Public WithEvents UAddGroup As New ToolStripMenuItem("グループを追加")
    Public WithEvents UInsertGroup As New ToolStripMenuItem("グループを挿入")
    Public WithEvents UAddSubContent As New ToolStripMenuItem("サブコンテントを追加")
    Public WithEvents URemove As New ToolStripMenuItem("削除")
    Public WithEvents URemovePreserve As New ToolStripMenuItem("削除 (子孫のコンテントを残す)")
    Public WithEvents UMovePrev As New ToolStripMenuItem("前へ移動")
    Public WithEvents UMoveNext As New ToolStripMenuItem("次へ移動")
    Public WithEvents URemoveSubContent As New ToolStripMenuItem("削除")
    Public WithEvents UMoveSubContentPrev As New ToolStripMenuItem("前へ移動")
    Public WithEvents UMoveSubContentNext As New ToolStripMenuItem("次へ移動")
    Public WithEvents UAddCrosstab As New ToolStripMenuItem("クロス集計表を追加")
    Public WithEvents UEditElements As New ToolStripMenuItem("要素の直接編集")
    Public WithEvents UEditComment As New ToolStripMenuItem("コメント編集")

    Public Sub New(ByVal contentDesign As ContentDesign)
        Me.ContentDesign = contentDesign
    End Sub

    ''' <summary>
    ''' When the design has a group, exactly one UGroupNode is added, and it is attached to Nodes
    ''' before its own Load runs.
    ''' </summary>
    Public Sub Load()
        If (Me.ContentDesign.GroupDesign IsNot Nothing) Then
            Dim groupNode As New UGroupNode(Me.ContentDesign.GroupDesign)
            Me.Nodes.Add(groupNode)
            groupNode.Load()
        End If
    End Sub

    ''' <summary>
    ''' Label priority is Caption, then Id, then a placeholder whose language follows
    ''' DesignerSetting.Translate; for example, a Caption of Nothing with Id "c1" shows "c1".
    ''' </summary>
    Public Sub UpdateAppearance()

        '名前
        If (Me.ContentDesign.Caption IsNot Nothing) Then
            Me.Text = Me.ContentDesign.Caption
        ElseIf (Me.ContentDesign.Id IsNot Nothing) Then
            Me.Text = Me.ContentDesign.Id
        Else
            If (Me.GetComponentTree().Controller.Env.DesignerSetting.Translate) Then
                If (Me.ContentDesign.BaseContentDesign Is Nothing) Then
                    Me.Text = "(コンテント)"
                Else
                    Me.Text = "(サブコンテント)"
                End If
            Else
                If (Me.ContentDesign.BaseContentDesign Is Nothing) Then
                    Me.Text = "(Content)"
                Else
                    Me.Text = "(Sub Content)"
                End If
            End If
        End If
        ' A "comment" key in Desc switches whichever icon is chosen below to its _commented
        ' variant.
        Dim commented As Boolean = Me.ContentDesign.Desc.ContainsKey("comment")

        'アイコン
        If (Me.ContentDesign.BaseContentDesign Is Nothing) Then
            If (Me.ContentDesign.AggregateSrc) Then
                If (commented) Then
                    Me.ImageKey = "aggsrc_content_commented"
                Else
                    Me.ImageKey = "aggsrc_content"
                End If
            Else
                If (commented) Then
                    Me.ImageKey = "content_commented"
                Else
                    Me.ImageKey = "content"
                End If
            End If
        Else
            If (Not Me.ContentDesign.Background) Then
                If (commented) Then
                    Me.ImageKey = "sub_content_commented"
                Else
                    Me.ImageKey = "sub_content"
                End If
            Else
                If (commented) Then
                    Me.ImageKey = "sub_content_bg_commented"
                Else
                    Me.ImageKey = "sub_content_bg"
                End If
            End If
        End If
        ' The selected icon is kept identical so selecting the node does not change its picture.
        Me.SelectedImageKey = Me.ImageKey

        ' The single child is cast to UGroupNode, which relies on Load being the only thing that
        ' adds children here.
        If (Me.Nodes.Count = 1) Then
            CType(Me.Nodes(0), UGroupNode).UpdateAppearance()
        End If

    End Sub

    Public Overrides Function GetContextMenu() As ContextMenuStrip
        Dim contextMenu As ContextMenuStrip = New ContextMenuStrip()
        ' Add is offered when there is no group and insert when one exists; the click handlers
        ' repeat the same test.
        If (Me.ContentDesign.GroupDesign Is Nothing) Then
            contextMenu.Items.Add((Me.UAddGroup))
        Else
            contextMenu.Items.Add((Me.UInsertGroup))
        End If
        If (Me.ContentDesign.BaseContentDesign Is Nothing) Then
            ' ParentGroupDesign is dereferenced without a check, so a top-level content must
            ' belong to a group here.
            Dim parentGroup As GroupDesign = Me.ContentDesign.ParentGroupDesign
            contextMenu.Items.Add(Me.UAddSubContent)
            ' The flag keeps a single separator ahead of the two remove items, whichever of them
            ' appear.
            Dim addedSeparator As Boolean = False
            ' Plain removal is offered only while the group holds more than one content, the same
            ' guard _Remove applies, so this menu cannot remove a group's last content.
            If 1 < parentGroup.ContentDesigns.Count Then
                If (Not addedSeparator) Then
                    contextMenu.Items.Add(New ToolStripSeparator)
                    addedSeparator = True
                End If
                contextMenu.Items.Add(Me.URemove)
            End If
            ' Removal that keeps descendant contents makes sense only when this content has its
            ' own group.
            If (Not Me.ContentDesign.GroupDesign Is Nothing) Then
                If (Not addedSeparator) Then
                    contextMenu.Items.Add(New ToolStripSeparator)
                    addedSeparator = True
                End If
                contextMenu.Items.Add(Me.URemovePreserve)
            End If
            ' With three contents, index 0 shows only "next", index 2 only "prev", and index 1
            ' both.
            Dim length As Integer = parentGroup.ContentDesigns.Count
            If 1 < length Then
                contextMenu.Items.Add(New ToolStripSeparator)
                If 0 < parentGroup.ContentDesigns.IndexOf(Me.ContentDesign) Then
                    contextMenu.Items.Add(Me.UMovePrev)
                End If
                If parentGroup.ContentDesigns.IndexOf(Me.ContentDesign) < length - 1 Then
                    contextMenu.Items.Add(Me.UMoveNext)
                End If
            End If
        Else
            ' A sub content can always be removed; its moves depend on its position in the base
            ' content's SubContentDesigns.
            contextMenu.Items.Add(New ToolStripSeparator)
            contextMenu.Items.Add(Me.URemoveSubContent)
            Dim baseContent As ContentDesign = Me.ContentDesign.BaseContentDesign
            Dim length As Integer = baseContent.SubContentDesigns.Count
            If 1 < length Then
                contextMenu.Items.Add(New ToolStripSeparator)
                If 0 < baseContent.SubContentDesigns.IndexOf(Me.ContentDesign) Then
                    contextMenu.Items.Add(Me.UMoveSubContentPrev)
                End If
                If baseContent.SubContentDesigns.IndexOf(Me.ContentDesign) < length - 1 Then
                    contextMenu.Items.Add(Me.UMoveSubContentNext)
                End If
            End If

        End If
        ' A crosstab is offered only on a content without a group, because AddCrosstab commits an
        ' add-group modification.
        If (Me.ContentDesign.GroupDesign Is Nothing) Then
            contextMenu.Items.Add(New ToolStripSeparator)
            contextMenu.Items.Add(Me.UAddCrosstab)
        End If
        contextMenu.Items.Add(New ToolStripSeparator)
        contextMenu.Items.Add(Me.UEditElements)
        contextMenu.Items.Add(Me.UEditComment)
        Return contextMenu
    End Function

    ''' <summary>
    ''' Handlers repeat the menu's guard, so a click never adds a second group or inserts above a
    ''' missing one.
    ''' </summary>
    Private Sub UAddGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UAddGroup.Click
        If (Me.ContentDesign.GroupDesign Is Nothing) Then
            Me.AddGroup()
        End If
    End Sub

    Private Sub UAddCrosstab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UAddCrosstab.Click
        If (Me.ContentDesign.GroupDesign Is Nothing) Then
            Me.AddCrosstab()
        End If
    End Sub

    Private Sub UInsertGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UInsertGroup.Click
        If (Me.ContentDesign.GroupDesign IsNot Nothing) Then
            Me.InsertGroup()
        End If
    End Sub

    Private Sub UAddSubContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UAddSubContent.Click
        Me.AddSubContent()
    End Sub

    Private Sub URemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles URemove.Click
        Me._Remove()
    End Sub

    Private Sub URemovePreserve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles URemovePreserve.Click
        Me._RemovePreserve()
    End Sub

    ''' <summary>
    ''' Moves are done by index through the parent group node, bounded by the same limits that
    ''' decided whether the item was shown.
    ''' </summary>
    Private Sub UMoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UMoveNext.Click
        Dim groupNode As UGroupNode = Me.GetParentGroupNode()
        Dim index As Integer = groupNode.GroupDesign.ContentDesigns.IndexOf(Me.ContentDesign)
        If (index < groupNode.GroupDesign.ContentDesigns.Count - 1) Then
            groupNode.MoveContent(index, index + 1)
        End If
    End Sub

    Private Sub UMovePrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UMovePrev.Click
        Dim groupNode As UGroupNode = Me.GetParentGroupNode()
        Dim index As Integer = groupNode.GroupDesign.ContentDesigns.IndexOf(Me.ContentDesign)
        If (0 < index) Then
            groupNode.MoveContent(index, index - 1)
        End If
    End Sub

    Private Sub USubRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles URemoveSubContent.Click
        Me.RemoveSubContent()
    End Sub

    Private Sub USubMovePrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UMoveSubContentPrev.Click
        ' toIndex starts as the current index and becomes the target; for example, position 2
        ' moves to 1. MoveSubContent reads the current position itself through GetSubIndex.
        Dim toIndex As Integer = Me.ContentDesign.BaseContentDesign.SubContentDesigns.IndexOf(Me.ContentDesign)
        If (0 < toIndex) Then
            Me.MoveSubContent(toIndex - 1)
        End If
    End Sub

    Private Sub USubMoveNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UMoveSubContentNext.Click
        Dim baseContent As ContentDesign = Me.ContentDesign.BaseContentDesign
        Dim fromIndex As Integer = baseContent.SubContentDesigns.IndexOf(Me.ContentDesign)
        If (fromIndex < baseContent.SubContentDesigns.Count - 1) Then
            Me.MoveSubContent(fromIndex + 1)
        End If
    End Sub

    Private Sub UEditElements_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UEditElements.Click
        Me.GetComponentTree().Controller.EditElements(Me.ContentDesign)
    End Sub

    Private Sub UEditComment_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UEditComment.Click
        Me.GetComponentTree().Controller.EditComment(Me.ContentDesign)
    End Sub

    ''' <summary>
    ''' On a top-level content, Delete with exactly Shift removes it together with its descendants,
    ''' while any other modifier state takes the preserving path. On a sub content, Delete removes
    ''' it whatever the modifiers.
    ''' </summary>
    Public Overrides Sub [KeyDown](ByVal e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Delete
                If (Me.ContentDesign.BaseContentDesign Is Nothing) Then
                    If (e.Modifiers = Keys.Shift) Then
                        Me._Remove()
                    Else
                        Me._RemovePreserve()
                    End If
                Else
                    Me.RemoveSubContent()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Does nothing when this is the only content in its parent group. The index is looked up in
    ''' the parent node's GroupDesign, which is expected to be the same list as ParentGroupDesign.
    ''' </summary>
    Private Sub _Remove()
        If 1 < Me.ContentDesign.ParentGroupDesign.ContentDesigns.Count Then
            Dim groupNode As UGroupNode = Me.GetParentGroupNode()
            groupNode.RemoveContent(groupNode.GroupDesign.ContentDesigns.IndexOf(Me.ContentDesign))
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when the content has no group of its own; the parent group node does the
    ''' removal by index.
    ''' </summary>
    Private Sub _RemovePreserve()
        If (Not Me.ContentDesign.GroupDesign Is Nothing) Then
            Dim groupNode As UGroupNode = Me.GetParentGroupNode()
            groupNode.RemoveContentPreserve(groupNode.GroupDesign.ContentDesigns.IndexOf(Me.ContentDesign))
        End If
    End Sub

    ''' <summary>
    ''' CType throws if the parent is not a UGroupNode, so this is only meaningful for content nodes
    ''' placed under a group node.
    ''' </summary>
    Public Function GetParentGroupNode() As UGroupNode
        Return CType(Me.Parent, UGroupNode)
    End Function

    Public Function GetGroupNode() As UGroupNode
        ' Valid only after Load has added the group node; with no children, Nodes(0) throws.
        Return CType(Me.Nodes(0), UGroupNode)
    End Function

    Public Sub AddGroup()
        ' If no content in the parent group is yet the aggregate source, this content is flagged
        ' aggregate_src in the same transaction that adds the group, so both changes are committed
        ' together.
        Dim modity As New ModifyTransaction
        If (Me.ContentDesign.ParentGroupDesign.GetAggregateSrcContentDesign() Is Nothing) Then
            modity.Modifies.Add(New ModifyContent(Me.ContentDesign, New Modify("aggregate_src", True)))
        End If
        modity.Modifies.Add(New ModifyContentAddGroup(Me.ContentDesign))
        Me.GetComponentTree.Commit(modity)
    End Sub

    Public Sub AddCrosstab()
        ' A Result of Nothing from the dialog means nothing is committed; Using disposes the form
        ' after it closes.
        Using fmAddCrosstab As New FmAddCrosstab(Me.GetComponentTree().Controller, Me.ContentDesign)
            fmAddCrosstab.ShowDialog()
            If (fmAddCrosstab.Result IsNot Nothing) Then
                Me.GetComponentTree.Commit(New ModifyContentAddGroup(Me.ContentDesign, CrosstabUtil.CreateDesc(fmAddCrosstab.Result)))
            End If
        End Using
    End Sub

    Public Sub InsertGroup()
        Me.GetComponentTree.Commit(New ModifyContentInsertGroup(Me.ContentDesign))
    End Sub

    Public Sub RemoveGroup()
        Me.GetComponentTree.Commit(New ModifyContentRemoveGroup(Me.ContentDesign))
    End Sub

    Public Sub AddSubContent()
        Me.GetComponentTree.Commit(New ModifyContentAddSubContent(Me.ContentDesign))
    End Sub

    Public Sub RemoveSubContent()
        ' The sub content is identified to the modification by its base content and its index
        ' there, not by reference.
        Me.GetComponentTree.Commit(New ModifyContentRemoveSubContent(Me.ContentDesign.BaseContentDesign, Me.ContentDesign.GetSubIndex))
    End Sub

    Public Sub MoveSubContent(ByVal toIndex As Integer)
        ' toIndex is the target position within the base content's SubContentDesigns.
        Me.GetComponentTree.Commit(New ModifyContentMoveSubContent(Me.ContentDesign.BaseContentDesign, Me.ContentDesign.GetSubIndex, toIndex))
    End Sub

End Class
