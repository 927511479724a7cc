' Reorders one content within a single group, both in the design and in the component tree. Commit
' removes the content at FromIndex and inserts it at ToIndex; Revert does the opposite. Each move
' edits the group's desc list and its ContentDesigns together so they stay parallel. The same
' ContentDesign object is reused because its parent group does not change.
Imports System.Collections.Generic

Imports jp.co.systembase.report.component


Public Class ModifyGroupMoveContent : Inherits ModifyTransactionUnit : Implements IModify

    Public GroupPicker As GroupPicker
    Public FromIndex As Integer
    ''' <summary>
    ''' Interpreted after the removal. For example, with [A,B,C], FromIndex 0 and ToIndex 2, A is
    ''' removed giving [B,C], then inserted at 2 giving [B,C,A].
    ''' </summary>
    Public ToIndex As Integer

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim fromGroup As UGroupNode = GroupPicker.GetNode(tree)
        ' The tree nodes are moved the same way as the design, so positions in the tree match
        ' positions in ContentDesigns.
        Dim contentNodes As New ContentNodes(fromGroup, FromIndex)
        contentNodes.Remove()
        contentNodes.InsertTo(fromGroup, ToIndex)
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim fromGroup As UGroupNode = GroupPicker.GetNode(tree)
        ' The content now sits at ToIndex. Removing it there and inserting it at FromIndex undoes
        ' the move.
        Dim contentNodes As New ContentNodes(fromGroup, ToIndex)
        contentNodes.Remove()
        contentNodes.InsertTo(fromGroup, FromIndex)
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal groupDesign As GroupDesign, ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Me.GroupPicker = New GroupPicker(groupDesign)
        Me.FromIndex = fromIndex
        Me.ToIndex = toIndex
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
        Dim contentDesign As ContentDesign = groupDesign.ContentDesigns(FromIndex)
        ' The desc is removed by value from the "contents" list, then reinserted at ToIndex
        ' alongside the ContentDesign.
        groupDesign.Desc("contents").Remove(contentDesign.Desc)
        groupDesign.ContentDesigns.Remove(contentDesign)
        groupDesign.Desc("contents").Insert(ToIndex, contentDesign.Desc)
        groupDesign.ContentDesigns.Insert(ToIndex, contentDesign)
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
        ' Undoing the example: A at index 2 is removed, giving [B,C], then inserted at 0, giving
        ' [A,B,C].
        Dim contentDesign As ContentDesign = groupDesign.ContentDesigns(ToIndex)
        groupDesign.Desc("contents").Remove(contentDesign.Desc)
        groupDesign.ContentDesigns.Remove(contentDesign)
        groupDesign.Desc("contents").Insert(FromIndex, contentDesign.Desc)
        groupDesign.ContentDesigns.Insert(FromIndex, contentDesign)
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
        ' The moved content is selected at its new position.
        controller.SelectContent(groupDesign.ContentDesigns(ToIndex))
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim groupDesign As GroupDesign = GroupPicker.Get(controller.Env.ReportDesign)
        controller.SelectContent(groupDesign.ContentDesigns(FromIndex))
    End Sub

    ''' <summary>
    ''' Every field is serialized, so FromDesc rebuilds a fully usable modify.
    ''' </summary>
    Public Overrides Function ToDesc() As System.Collections.Hashtable
        Return New Hashtable() From { _
            {"t", "gmc"}, _
            {"g", GroupPicker.Indexes}, _
            {"fr", FromIndex}, _
            {"to", ToIndex} _
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyGroupMoveContent
        Return New ModifyGroupMoveContent() With { _
            .GroupPicker = GroupPicker.FromDesc(d("g")), _
            .FromIndex = d("fr"), _
            .ToIndex = d("to") _
        }
    End Function


    ''' <summary>
    ''' Reordering changes nothing shown in the property table.
    ''' </summary>
    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
