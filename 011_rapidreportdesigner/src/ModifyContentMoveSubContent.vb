' Moves one sub-content of a content design to another position as an undoable edit. Commit
' removes the entry at FromIndex from both the Desc "sub" ArrayList and the SubContentDesigns list
' and reinserts it at ToIndex. Revert does the same with the indexes swapped, and the tree methods
' repeat this remove-then-insert on the sub nodes.
Imports System.Linq
Imports System.Web
Imports System.Collections
Imports System.Windows.Forms
Imports jp.co.systembase.report
Imports jp.co.systembase.report.Report
Imports jp.co.systembase.report.component
Imports VB = Microsoft.VisualBasic

Public Class ModifyContentMoveSubContent
    Inherits ModifyTransactionUnit
    Implements IModify

    Public ContentPicker As ContentPicker
    ''' <summary>
    ''' Positions in the sub-content list: FromIndex before the move, ToIndex after the moved entry
    ''' has been taken out.
    ''' </summary>
    Public FromIndex As Integer
    Public ToIndex As Integer

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim cn As New ContentNodes(Me.ContentPicker.GetNode(tree))
        ' RemoveSub returns the detached node, so that same node is reinserted rather than a
        ' rebuilt one.
        Dim scn As UContentNode = cn.RemoveSub(Me.FromIndex)
        cn.InsertSub(Me.ToIndex, scn)
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim cn As New ContentNodes(Me.ContentPicker.GetNode(tree))
        Dim scn As UContentNode = cn.RemoveSub(Me.ToIndex)
        cn.InsertSub(Me.FromIndex, scn)
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign, ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Me.FromIndex = fromIndex
        Me.ToIndex = toIndex
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        ' The design is read before removal because the index no longer points to it afterwards.
        ' With subs A, B, C, from 0 and to 2: removing gives B, C and inserting at 2 gives B, C,
        ' A.
        Dim subContentDesign As ContentDesign = contentDesign.SubContentDesigns(Me.FromIndex)
        contentDesign.Desc.Item("sub").RemoveAt(Me.FromIndex)
        contentDesign.SubContentDesigns.RemoveAt(Me.FromIndex)
        contentDesign.Desc.Item("sub").Insert(Me.ToIndex, subContentDesign.Desc)
        contentDesign.SubContentDesigns.Insert(Me.ToIndex, subContentDesign)
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        ' Undoes the example in Commit: removing at 2 gives B, C and inserting at 0 restores A, B,
        ' C.
        Dim subContentDesign As ContentDesign = contentDesign.SubContentDesigns(Me.ToIndex)
        contentDesign.Desc.Item("sub").RemoveAt(Me.ToIndex)
        contentDesign.SubContentDesigns.RemoveAt(Me.ToIndex)
        contentDesign.Desc.Item("sub").Insert(Me.FromIndex, subContentDesign.Desc)
        contentDesign.SubContentDesigns.Insert(Me.FromIndex, subContentDesign)
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        ' After the move the sub-content sits at ToIndex, so that one is selected; AfterRevert
        ' selects the one back at FromIndex.
        controller.SelectContent(contentDesign.SubContentDesigns(Me.ToIndex))
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        controller.SelectContent(contentDesign.SubContentDesigns(Me.FromIndex))
    End Sub

    Public Overrides Function ToDesc() As Hashtable Implements IModify.ToDesc
        Return New Hashtable From {
            {"t", "cms"},
            {"c", Me.ContentPicker.Indexes},
            {"fr", Me.FromIndex},
            {"to", Me.ToIndex}
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyContentMoveSubContent
        Dim ins As New ModifyContentMoveSubContent()
        ins.ContentPicker = ContentPicker.FromDesc(d.Item("c"))
        ins.FromIndex = d.Item("fr")
        ins.ToIndex = d.Item("to")
        Return ins
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
