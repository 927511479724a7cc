' Undoable edit that gives a content a new group, built from a stored group description or from
' the initial group description. Commit creates the GroupDesign and puts its Desc under the
' content's group key. CommitComponent then adds and loads a matching UGroupNode under the
' content's node. Revert and RevertComponent undo the design side and the tree side. The
' ContentPicker finds the content afresh by its indexes in the current report design.
Imports jp.co.systembase.report.component

Public Class ModifyContentAddGroup
    Inherits ModifyTransactionUnit
    Implements IModify

    Public ContentPicker As ContentPicker

    Public GroupDesc As Hashtable = Nothing

    ''' <summary>
    ''' Holds h when the new group must be horizontal. It is set only when no GroupDesc is given.
    ''' </summary>
    Public Direction As String = Nothing

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim contentNode As UContentNode = Me.ContentPicker.GetNode(tree)
        Dim groupNode As UGroupNode = New UGroupNode(contentNode.ContentDesign.GroupDesign)
        ' The node is built from contentNode.ContentDesign.GroupDesign, so Commit must already
        ' have assigned the new group design.
        contentNode.Nodes.Add(groupNode)
        groupNode.Load()
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim contentNode As UContentNode = Me.ContentPicker.GetNode(tree)
        ' Removes all child nodes of the content node, not only the group node added by
        ' CommitComponent.
        contentNode.Nodes.Clear()
    End Sub


    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign)
        Me.New(contentDesign, Nothing)
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign, ByVal groupDesc As Hashtable)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Me.GroupDesc = groupDesc
        ' Without an explicit description, a content that sits in a horizontal group records h, so
        ' its new group is also laid out horizontally.
        If Me.GroupDesc Is Nothing AndAlso contentDesign.ParentGroupDesign.Layout.Direction = jp.co.systembase.report.Report.EDirection.HORIZONTAL Then
            Me.Direction = "h"
        End If
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim design As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(design)
        Dim desc As Hashtable
        If Me.GroupDesc IsNot Nothing Then
            desc = DesignerUtil.CloneHash(Me.GroupDesc)
        Else
            desc = DesignerUtil.GetInitialGroupDesc()
            If Me.Direction = "h" Then
                Dim layout As Hashtable = New Hashtable
                layout.Add("direction", "horizontal")
                desc.Add("layout", layout)
            End If
        End If
        Dim groupDesign As GroupDesign = New GroupDesign(desc, design, contentDesign)
        ' Hashtable.Add throws if the key already exists, so the content must not already have a
        ' group key.
        contentDesign.Desc.Add("group", groupDesign.Desc)
        contentDesign.GroupDesign = groupDesign
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim design As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(design)
        contentDesign.Desc.Remove("group")
        contentDesign.GroupDesign = Nothing
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        ' While the controller reports editing, the content's tree node is expanded instead of the
        ' new group being selected.
        If controller.Editing() Then
            Dim contentNode As UContentNode = Me.ContentPicker.GetNode(controller.ComponentTree)
            contentNode.Expand()
        Else
            Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
            controller.SelectGroup(contentDesign.GroupDesign)
        End If
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        controller.SelectContent(contentDesign)
    End Sub

    Public Overrides Function ToDesc() As Hashtable
        Dim hash As Hashtable = New Hashtable
        hash.Add("t", "cag")
        hash.Add("c", Me.ContentPicker.Indexes)
        ' The optional d and dr keys are written only when set, and FromDesc restores each one
        ' only if it is present.
        If Not Me.GroupDesc Is Nothing Then hash.Add("d", Me.GroupDesc)
        If Not Me.Direction Is Nothing Then hash.Add("dr", Me.Direction)
        Return hash
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyContentAddGroup
        Dim modify As ModifyContentAddGroup = New ModifyContentAddGroup
        modify.ContentPicker = ContentPicker.FromDesc(d("c"))
        If d.ContainsKey("d") Then modify.GroupDesc = d("d")
        If d.ContainsKey("dr") Then modify.Direction = d("dr")
        Return modify
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.RevertProperty
    End Sub
End Class
