' Wraps a content's existing group inside a newly created outer group as an undoable edit. Commit
' builds an initial group desc, nests the old group desc under its first content and installs the
' result on the content; Revert rebuilds the group from that first content's inner group, dropping
' the outer level. The tree methods rebuild the content's node to match and carry saved node
' status between the outer and inner levels. The horizontal direction of the parent group is
' captured at construction and serialized with the edit.
Imports System.Linq
Imports System.Web
Imports System.Collections
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports jp.co.systembase.report
Imports jp.co.systembase.report.Report
Imports jp.co.systembase.report.component
Imports VB = Microsoft.VisualBasic

Public Class ModifyContentInsertGroup
    Inherits ModifyTransactionUnit
    Implements IModify

    Public ContentPicker As ContentPicker
    ''' <summary>
    ''' Either "h", when the parent group's layout is horizontal at construction, or Nothing; Commit
    ''' uses it to give the new group a horizontal layout.
    ''' </summary>
    Public Direction As String = Nothing

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim cn As UContentNode = Me.ContentPicker.GetNode(tree)
        ' The group node is built from the content's GroupDesign as it stands at call time, so the
        ' tree matches the model only once Commit has installed the outer group.
        Dim gn As New UGroupNode(cn.ContentDesign.GroupDesign)
        Dim ctx As New NodeStatus(cn)
        cn.Nodes.Clear()
        cn.Nodes.Add(gn)
        gn.Load()
        ' Status saved from the content node goes to the first content of the new group, the node
        ' that now holds the old group, so that level keeps its earlier state.
        ctx.Apply(cn.GetGroupNode().GetContentNode(0))
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim cn As UContentNode = Me.ContentPicker.GetNode(tree)
        Dim gn As New UGroupNode(cn.ContentDesign.GroupDesign)
        ' Reverse of CommitComponent: status is read from the inner content node before the
        ' children are cleared and is applied back to the outer content node.
        Dim ctx As New NodeStatus(cn.GetGroupNode().GetContentNode(0))
        cn.Nodes.Clear()
        cn.Nodes.Add(gn)
        gn.Load()
        ctx.Apply(cn)
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign)
        Me.ContentPicker = New ContentPicker(contentDesign)
        If ((contentDesign.ParentGroupDesign.Layout.Direction = Report.EDirection.HORIZONTAL)) Then
            Me.Direction = "h"
        End If
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        Dim gdesc As Hashtable = DesignerUtil.GetInitialGroupDesc()
        If (Me.Direction = "h") Then
            Dim ldesc As New Hashtable From {
                {"direction", "horizontal"}
            }
            gdesc.Add("layout", ldesc)
        End If
        ' Indexing contents(0) needs the initial group desc to hold at least one content; that
        ' content is marked as aggregate source and receives the old group desc as its nested
        ' group.
        gdesc.Item("contents")(0)("aggregate_src") = True
        gdesc.Item("contents")(0).Add("group", contentDesign.GroupDesign.Desc)
        Dim groupDesign As New GroupDesign(gdesc, rd, contentDesign)
        ' Desc and GroupDesign are replaced together so the serialized desc and the object model
        ' agree.
        contentDesign.Desc.Item("group") = groupDesign.Desc
        contentDesign.GroupDesign = groupDesign
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        ' Rebuilds the group from the desc of the group nested in the outer group's first content,
        ' with this content as parent, which removes the level Commit added.
        Dim groupDesign As New GroupDesign(contentDesign.GroupDesign.ContentDesigns(0).GroupDesign.Desc, rd, contentDesign)
        contentDesign.Desc.Item("group") = groupDesign.Desc
        contentDesign.GroupDesign = groupDesign
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim cn As UContentNode = Me.ContentPicker.GetNode(controller.ComponentTree)
        cn.Expand()
        cn.GetGroupNode().Expand()
        ' Selection moves to the new outer group only when the controller is not editing; the
        ' expansion above happens in either case.
        If (Not controller.Editing()) Then
            Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
            controller.SelectGroup(contentDesign.GroupDesign)
        End If
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Me.ContentPicker.GetNode(controller.ComponentTree).Expand()
        controller.SelectContent(Me.ContentPicker.Get(controller.Env.ReportDesign))
    End Sub

    Public Overrides Function ToDesc() As Hashtable Implements IModify.ToDesc
        Dim d As New Hashtable()

        d.Item("t") = "cig"
        d.Item("c") = Me.ContentPicker.Indexes
        ' "dr" is written only for a horizontal edit; FromDesc leaves Direction Nothing when the
        ' key is absent, so both cases round-trip.
        If (Not (Me.Direction Is Nothing)) Then
            d.Item("dr") = Me.Direction
        End If

        Return d
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyContentInsertGroup
        Dim ins As New ModifyContentInsertGroup()

        ins.ContentPicker = ContentPicker.FromDesc(d.Item("c"))
        If (d.ContainsKey("dr")) Then
            ins.Direction = d.Item("dr")
        End If

        Return ins
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
