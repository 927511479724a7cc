' Moves a content's group to another content as an undoable edit. Commit detaches the group from
' the source content by deleting its "group" key and setting GroupDesign to Nothing. It then
' builds a new GroupDesign over the same desc hashtable, with the target content as parent, and
' installs it there; Revert makes the same move back. The tree methods move the matching group
' node and carry its saved node status across. AfterCommit and AfterRevert expand the receiving
' content node and select the moved group.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Collections
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports jp.co.systembase.report
Imports jp.co.systembase.report.Report
Imports jp.co.systembase.report.component
Imports VB = Microsoft.VisualBasic

Public Class ModifyCrossContentMoveGroup
    Inherits ModifyTransactionUnit
    Implements IModify

    Public FromContentPicker As ContentPicker
    Public ToContentPicker As ContentPicker

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim fn As UContentNode = Me.FromContentPicker.GetNode(tree)
        Dim tn As UContentNode = Me.ToContentPicker.GetNode(tree)
        ' The node is built from the target's GroupDesign at call time, so it shows the moved
        ' group only once Commit has installed it there.
        Dim gn As New UGroupNode(tn.ContentDesign.GroupDesign)
        ' Status is captured from the source's group node before its children are cleared, then
        ' applied to the new node so the moved group keeps that state.
        Dim ctx As New NodeStatus(fn.GetGroupNode())
        fn.Nodes.Clear()
        tn.Nodes.Add(gn)
        gn.Load()
        ctx.Apply(gn)
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim fn As UContentNode = Me.FromContentPicker.GetNode(tree)
        Dim tn As UContentNode = Me.ToContentPicker.GetNode(tree)
        Dim gn As New UGroupNode(fn.ContentDesign.GroupDesign)
        Dim ctx As New NodeStatus(tn.GetGroupNode())
        tn.Nodes.Clear()
        fn.Nodes.Add(gn)
        gn.Load()
        ctx.Apply(gn)
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal fromContentDesign As ContentDesign, ByVal toContentDesign As ContentDesign)
        Me.FromContentPicker = New ContentPicker(fromContentDesign)
        Me.ToContentPicker = New ContentPicker(toContentDesign)
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim fromContentDesign As ContentDesign = Me.FromContentPicker.Get(rd)
        Dim toContentDesign As ContentDesign = Me.ToContentPicker.Get(rd)
        Dim groupDesign As GroupDesign = fromContentDesign.GroupDesign
        fromContentDesign.Desc.Remove("group")
        fromContentDesign.GroupDesign = Nothing
        ' The desc hashtable is reused, not cloned; only the GroupDesign object is rebuilt, with
        ' the target content as parent and the report design taken from the target's parent group.
        Dim tgroupDesign As New GroupDesign(groupDesign.Desc, toContentDesign.ParentGroupDesign.ReportDesign, toContentDesign)
        ' Hashtable.Add needs the target to have no "group" key; Revert needs the same of the
        ' source, which Commit left without one.
        toContentDesign.Desc.Add("group", tgroupDesign.Desc)
        toContentDesign.GroupDesign = tgroupDesign
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim fromContentDesign As ContentDesign = Me.FromContentPicker.Get(rd)
        Dim toContentDesign As ContentDesign = Me.ToContentPicker.Get(rd)
        Dim groupDesign As GroupDesign = toContentDesign.GroupDesign
        toContentDesign.Desc.Remove("group")
        toContentDesign.GroupDesign = Nothing
        Dim tgroupDesign As New GroupDesign(groupDesign.Desc, fromContentDesign.ParentGroupDesign.ReportDesign, fromContentDesign)
        fromContentDesign.Desc.Add("group", tgroupDesign.Desc)
        fromContentDesign.GroupDesign = tgroupDesign
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim tn As UContentNode = Me.ToContentPicker.GetNode(controller.ComponentTree)
        ' Expanding the target node shows the group node added by CommitComponent before it is
        ' selected.
        tn.Expand()
        Dim contentDesign As ContentDesign = Me.ToContentPicker.Get(controller.Env.ReportDesign)
        controller.SelectGroup(contentDesign.GroupDesign)
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim fn As UContentNode = Me.FromContentPicker.GetNode(controller.ComponentTree)
        fn.Expand()
        Dim contentDesign As ContentDesign = Me.FromContentPicker.Get(controller.Env.ReportDesign)
        controller.SelectGroup(contentDesign.GroupDesign)
    End Sub

    Public Overrides Function ToDesc() As Hashtable Implements IModify.ToDesc
        ' Serialized as tag "ccmg", with the source picker's indexes under "fr" and the target's
        ' under "to".
        Return New Hashtable From {
            {"t", "ccmg"},
            {"fr", Me.FromContentPicker.Indexes},
            {"to", Me.ToContentPicker.Indexes}
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyCrossContentMoveGroup
        Dim ins As New ModifyCrossContentMoveGroup()
        ins.FromContentPicker = ContentPicker.FromDesc(d.Item("fr"))
        ins.ToContentPicker = ContentPicker.FromDesc(d.Item("to"))
        Return ins
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
