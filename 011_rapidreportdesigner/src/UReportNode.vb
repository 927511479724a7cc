Imports jp.co.systembase.report

''' <summary>
''' Root node of the component tree, for the ReportDesign. Its only child is the report's group
''' node.
''' </summary>
Public Class UReportNode
    Inherits UComponentNode

    ''' <summary>
    ''' Design of the whole report; its group becomes this node's only child.
    ''' </summary>
    Public ReportDesign As ReportDesign
    ''' <summary>
    ''' Created once per node and reused by every menu that GetContextMenu builds.
    ''' </summary>
    Public WithEvents UInsertGroup As New ToolStripMenuItem("グループを挿入")
    Public WithEvents UEditComment As New ToolStripMenuItem("コメント編集")

    Public Sub New(ByVal reportDesign As ReportDesign)
        Me.ReportDesign = reportDesign
    End Sub

    Public Sub Load()
        ' GetGroupNode relies on this being the only child, at Nodes(0).
        Dim groupNode As New UGroupNode(Me.ReportDesign.GroupDesign)
        Me.Nodes.Add(groupNode)
        groupNode.Load()
    End Sub

    Public Function GetGroupNode() As UGroupNode
        Return CType(Me.Nodes(0), UGroupNode)
    End Function

    Public Sub UpdateAppearance()
        ' The caption comes first, then the Id, then a placeholder in the language that Translate
        ' selects.
        If Me.ReportDesign.Caption IsNot Nothing Then
            Me.Text = Me.ReportDesign.Caption
        ElseIf Me.ReportDesign.Id IsNot Nothing Then
            Me.Text = Me.ReportDesign.Id
        ElseIf Me.GetComponentTree().Controller.Env.DesignerSetting.Translate Then
            Me.Text = "(レポート)"
        Else
            Me.Text = "(Report)"
        End If
        Me.ImageKey = If(Me.ReportDesign.Desc.ContainsKey("comment"), "report_commented", "report")
        Me.SelectedImageKey = Me.ImageKey
        ' Before Load there is no group node, so only this node's own appearance is set.
        If Me.Nodes.Count = 1 Then
            GetGroupNode().UpdateAppearance()
        End If
    End Sub

    Public Overrides Function GetContextMenu() As ContextMenuStrip
        Dim contextMenu As New ContextMenuStrip()
        contextMenu.Items.Add(Me.UInsertGroup)
        contextMenu.Items.Add(New ToolStripSeparator)
        contextMenu.Items.Add(Me.UEditComment)
        Return contextMenu
    End Function

    ''' <summary>
    ''' The report node takes no keys, so Delete does nothing on the root.
    ''' </summary>
    Public Overrides Sub KeyDown(ByVal e As KeyEventArgs)
    End Sub

    Private Sub UInsertGroup_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UInsertGroup.Click
        ' The insert goes through Commit, like every other edit in the tree.
        Me.GetComponentTree().Commit(New ModifyReportInsertGroup())
    End Sub

    Private Sub UEditComment_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UEditComment.Click
        Me.GetComponentTree().Controller.EditComment(Me.ReportDesign)
    End Sub

End Class
