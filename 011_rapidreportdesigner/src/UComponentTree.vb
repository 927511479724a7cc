Imports jp.co.systembase.report.component

''' <summary>
''' The component tree: report, groups, contents and sub contents. Selecting a node selects the
''' component in the controller, a right click opens the node's menu, keys go to the selected
''' node, and a content (or a group) dragged onto another group (or a content without a group)
''' moves there.
''' </summary>
Public Class UComponentTree
    Inherits TreeView

    ''' <summary>
    ''' The tree hands its edits to this controller through Commit and tells it which node the user
    ''' selected; OnAfterSelect ignores selection events while it is Nothing.
    ''' </summary>
    Public Controller As Controller
    ''' <summary>True while a node's label is edited.</summary>
    Public Editing As Boolean = False
    ''' <summary>
    ''' True only inside _Select, so that a selection the controller asked for is not sent back to
    ''' the controller by OnAfterSelect.
    ''' </summary>
    Private _Selecting As Boolean = False

    Public Sub New()
        ' The selected node stays highlighted while the focus is elsewhere, so the tree still
        ' shows what the rest of the designer has selected.
        Me.HideSelection = False
        ' Each kind of node has a plain image and a "_commented" image; the nodes'
        ' UpdateAppearance picks the second one when the design's desc has a "comment" key.
        Me.ImageList = New ImageList()
        With Me.ImageList.Images
            .Add("report", My.Resources.Report_Image)
            .Add("report_commented", My.Resources.Report_Commented_Image)
            .Add("group", My.Resources.Group_Image)
            .Add("group_commented", My.Resources.Group_Commented_Image)
            .Add("crosstab_group", My.Resources.CrosstabGroup_Image)
            .Add("crosstab_group_commented", My.Resources.CrosstabGroup_Commented_Image)
            .Add("content", My.Resources.Content_Image)
            .Add("content_commented", My.Resources.Content_Commented_Image)
            .Add("aggsrc_content", My.Resources.AggSrcContent_Image)
            .Add("aggsrc_content_commented", My.Resources.AggSrcContent_Commented_Image)
            .Add("sub_content", My.Resources.SubContent_Image)
            .Add("sub_content_commented", My.Resources.SubContent_Commented_Image)
            .Add("sub_content_bg", My.Resources.SubContentBg_Image)
            .Add("sub_content_bg_commented", My.Resources.SubContentBg_Commented_Image)
        End With
    End Sub

    ''' <summary>Builds the tree again from the current report design.</summary>
    Public Sub Load()
        ' Drawing is suspended while the whole tree is rebuilt, and the Finally turns it back on
        ' even if loading throws.
        Me.BeginUpdate()
        Try
            Me.Nodes.Clear()
            ' The report node is the only root, which GetReportNode relies on when it reads
            ' Nodes(0).
            Dim reportNode As New UReportNode(Controller.Env.ReportDesign)
            Me.Nodes.Add(reportNode)
            reportNode.Load()
            ' Appearance is set only after every node is in the tree, because the nodes read the
            ' designer setting through GetComponentTree().
            UpdateAppearance()
            reportNode.Expand()
            ' The report's group is expanded too, so the first level of contents shows right after
            ' a load.
            reportNode.GetGroupNode().Expand()
        Finally
            Me.EndUpdate()
        End Try
    End Sub

    Public Function GetReportNode() As UReportNode
        ' Throws on an empty tree, which is why UpdateAppearance checks the node count first.
        Return CType(Me.Nodes(0), UReportNode)
    End Function

    Public Sub UpdateAppearance()
        If Me.Nodes.Count > 0 Then
            GetReportNode().UpdateAppearance()
        End If
    End Sub

    ''' <summary>
    ''' Nodes do not change the design themselves; they build a modify object and pass it here.
    ''' </summary>
    Public Sub Commit(ByVal trans As IModifyTransaction)
        Controller.Commit(trans)
    End Sub

    ''' <summary>
    ''' The Finally clears the flag even when Select throws, so later user selections still reach
    ''' the controller.
    ''' </summary>
    Private Sub _Select(ByVal node As UComponentNode)
        _Selecting = True
        Try
            node.Select()
        Finally
            _Selecting = False
        End Try
    End Sub

    Public Sub SelectReport()
        _Select(GetReportNode())
    End Sub

    Public Sub SelectGroup(ByVal groupDesign As GroupDesign)
        _Select(New GroupPicker(groupDesign).GetNode(Me))
    End Sub

    Public Sub SelectContent(ByVal contentDesign As ContentDesign)
        _Select(New ContentPicker(contentDesign).GetNode(Me))
    End Sub

    Protected Overrides Sub OnAfterSelect(ByVal e As TreeViewEventArgs)
        MyBase.OnAfterSelect(e)
        ' Returns early for a selection made through _Select, before a controller is set, and
        ' while the controller reports Processing.
        If _Selecting OrElse Controller Is Nothing OrElse Controller.Processing Then Return
        ' Only report, group and content nodes map to a controller selection; any other node
        ' selects nothing there.
        If TypeOf e.Node Is UReportNode Then
            Controller.SelectReport()
        ElseIf TypeOf e.Node Is UGroupNode Then
            Controller.SelectGroup(CType(e.Node, UGroupNode).GroupDesign)
        ElseIf TypeOf e.Node Is UContentNode Then
            Controller.SelectContent(CType(e.Node, UContentNode).ContentDesign)
        End If
    End Sub

    Protected Overrides Sub OnNodeMouseClick(ByVal e As TreeNodeMouseClickEventArgs)
        MyBase.OnNodeMouseClick(e)
        If e.Button = MouseButtons.Right AndAlso TypeOf e.Node Is UComponentNode Then
            ' The clicked node becomes the selection first, so the menu acts on the node the
            ' controller has selected; this selection does reach the controller because _Selecting
            ' is False.
            Me.SelectedNode = e.Node
            CType(e.Node, UComponentNode).GetContextMenu().Show(Me, e.Location)
        End If
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        MyBase.OnKeyDown(e)
        ' The node decides what a key does; for example, Delete on a group node removes that
        ' group.
        If TypeOf Me.SelectedNode Is UComponentNode Then
            CType(Me.SelectedNode, UComponentNode).KeyDown(e)
        End If
    End Sub

    Protected Overrides Sub OnBeforeLabelEdit(ByVal e As NodeLabelEditEventArgs)
        MyBase.OnBeforeLabelEdit(e)
        ' Editing stays False when a handler has already cancelled the edit.
        Editing = Not e.CancelEdit
    End Sub

    Protected Overrides Sub OnAfterLabelEdit(ByVal e As NodeLabelEditEventArgs)
        MyBase.OnAfterLabelEdit(e)
        Editing = False
    End Sub

    Protected Overrides Sub OnItemDrag(ByVal e As ItemDragEventArgs)
        MyBase.OnItemDrag(e)
        ' Sub contents (those with a BaseContentDesign) and the report node cannot be dragged. The
        ' report's own group can start a drag, but _DropTarget never accepts it because it has no
        ' parent content.
        If TypeOf e.Item Is UGroupNode OrElse
            (TypeOf e.Item Is UContentNode AndAlso CType(e.Item, UContentNode).ContentDesign.BaseContentDesign Is Nothing) Then
            DoDragDrop(e.Item, DragDropEffects.Move)
        End If
    End Sub

    ''' <summary>The node under the pointer that the dragged node can move to, or Nothing.</summary>
    Private Function _DropTarget(ByVal e As DragEventArgs) As TreeNode
        ' The drag event gives screen coordinates, so they are converted to the tree's client
        ' coordinates before the hit test.
        Dim target As TreeNode = GetNodeAt(PointToClient(New Point(e.X, e.Y)))
        If e.Data.GetDataPresent(GetType(UContentNode)) Then
            Dim source As UContentNode = e.Data.GetData(GetType(UContentNode))
            ' A content may go to any group but its own, and not to a group nested under the
            ' dragged content itself.
            If TypeOf target Is UGroupNode AndAlso target IsNot source.Parent AndAlso Not _IsInside(target, source) Then
                Return target
            End If
        ElseIf e.Data.GetDataPresent(GetType(UGroupNode)) Then
            Dim source As UGroupNode = e.Data.GetData(GetType(UGroupNode))
            ' A group may move only from one content to another content that has no group yet, and
            ' not into a content nested inside the dragged group.
            If TypeOf target Is UContentNode AndAlso source.GetParentContentNode() IsNot Nothing AndAlso
                CType(target, UContentNode).ContentDesign.GroupDesign Is Nothing AndAlso Not _IsInside(target, source) Then
                Return target
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' The test is inclusive: a node counts as inside itself, which also rules out dropping a node
    ''' onto itself.
    ''' </summary>
    Private Shared Function _IsInside(ByVal node As TreeNode, ByVal ancestor As TreeNode) As Boolean
        Dim n As TreeNode = node
        Do While n IsNot Nothing
            If n Is ancestor Then Return True
            n = n.Parent
        Loop
        Return False
    End Function

    Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
        MyBase.OnDragOver(e)
        ' With None the pointer shows that a drop is not allowed there, and no drop follows.
        e.Effect = If(_DropTarget(e) IsNot Nothing, DragDropEffects.Move, DragDropEffects.None)
    End Sub

    Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
        MyBase.OnDragDrop(e)
        ' The target is worked out again from the drop point rather than kept from the last
        ' drag-over.
        Dim target As TreeNode = _DropTarget(e)
        If target Is Nothing Then Return
        If TypeOf target Is UGroupNode Then
            Dim source As UContentNode = e.Data.GetData(GetType(UContentNode))
            ' The content leaves the group that holds its design.
            Dim fromGroup As GroupDesign = source.ContentDesign.ParentGroupDesign
            ' A group keeps at least one content.
            If fromGroup.ContentDesigns.Count > 1 Then
                ' The index is the content's position in that group; dragging the second of three
                ' contents passes 1. A group's only content is not moved, and nothing tells the
                ' user.
                Commit(New ModifyCrossGroupMoveContent(fromGroup, fromGroup.ContentDesigns.IndexOf(source.ContentDesign), CType(target, UGroupNode).GroupDesign))
            End If
        Else
            ' Here the target is a content node, so the dragged item is a group node.
            Dim source As UGroupNode = e.Data.GetData(GetType(UGroupNode))
            ' The group moves from the content that holds it to the target content, which has no
            ' group.
            Commit(New ModifyCrossContentMoveGroup(source.GroupDesign.ParentContentDesign, CType(target, UContentNode).ContentDesign))
        End If
    End Sub

End Class
