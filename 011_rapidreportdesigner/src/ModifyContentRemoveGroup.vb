' Removes the group from a content design as an undoable edit. Commit keeps a cloned copy of the
' group desc in GroupDesc, then deletes the "group" key and sets GroupDesign to Nothing. Revert
' rebuilds a GroupDesign from that copy and puts it back. The tree methods clear or rebuild the
' content node's children, and the selection moves between the content and the restored group.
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

Public Class ModifyContentRemoveGroup
    Inherits ModifyTransactionUnit
    Implements IModify

    Public ContentPicker As ContentPicker
    ''' <summary>
    ''' Copy of the removed group's desc, filled by Commit; ToDesc does not store it, so an instance
    ''' from FromDesc holds it only after its own Commit has run.
    ''' </summary>
    Public GroupDesc As Hashtable

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Me.ContentPicker.GetNode(tree).Nodes.Clear()
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim cn As UContentNode = Me.ContentPicker.GetNode(tree)
        ' The node is built from the content's GroupDesign at call time, so it shows the restored
        ' group only after Revert has run.
        Dim gn As New UGroupNode(cn.ContentDesign.GroupDesign)
        cn.Nodes.Add(gn)
        gn.Load()
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign)
        Me.ContentPicker = New ContentPicker(contentDesign)
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        Me.GroupDesc = DesignerUtil.CloneDesc(contentDesign.GroupDesign.Desc)
        contentDesign.Desc.Remove("group")
        contentDesign.GroupDesign = Nothing
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        ' The stored copy is cloned again, so the restored group does not share a desc with
        ' GroupDesc.
        Dim groupDesign As New GroupDesign(DesignerUtil.CloneDesc(Me.GroupDesc), contentDesign.ParentGroupDesign.ReportDesign, contentDesign)
        ' Hashtable.Add requires the "group" key to be absent, which holds after Commit removed
        ' it.
        contentDesign.Desc.Add("group", groupDesign.Desc)
        contentDesign.GroupDesign = groupDesign
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        controller.SelectContent(Me.ContentPicker.Get(controller.Env.ReportDesign))
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        controller.SelectGroup(contentDesign.GroupDesign)
    End Sub

    Public Overrides Function ToDesc() As Hashtable Implements IModify.ToDesc
        Return New Hashtable From {
            {"t", "crg"},
            {"c", Me.ContentPicker.Indexes}
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyContentRemoveGroup
        Dim ins As New ModifyContentRemoveGroup()
        ins.ContentPicker = ContentPicker.FromDesc(d.Item("c"))
        Return ins
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
