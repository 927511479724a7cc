' Deletes one sub-content of a content design as an undoable edit. Commit keeps a cloned copy of
' the removed sub-content's desc and removes it at Index from both the Desc "sub" ArrayList and
' the SubContentDesigns list. When the list empties, Commit drops both. Revert rebuilds a
' ContentDesign from the copy and reinserts it at the same index, recreating the list first if
' needed. Selection returns to the parent content in both directions.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Collections
Imports System.Windows.Forms
Imports jp.co.systembase.report
Imports jp.co.systembase.report.Report
Imports jp.co.systembase.report.component
Imports VB = Microsoft.VisualBasic

Public Class ModifyContentRemoveSubContent
    Inherits ModifyTransactionUnit
    Implements IModify

    Public ContentPicker As ContentPicker
    Public Index As Integer
    ''' <summary>
    ''' Desc of the removed sub-content, copied by Commit; ToDesc does not store it, so it is filled
    ''' only after Commit runs.
    ''' </summary>
    Public SubContentDesc As Hashtable

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim cn As New ContentNodes(Me.ContentPicker.GetNode(tree))
        ' The node returned by RemoveSub is discarded; RevertComponent builds a new one with
        ' CreateSubNode.
        cn.RemoveSub(Me.Index)
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim cn As New ContentNodes(Me.ContentPicker.GetNode(tree))
        cn.InsertSub(Me.Index, cn.CreateSubNode(Me.Index))
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign, ByVal index As Integer)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Me.Index = index
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        Me.SubContentDesc = DesignerUtil.CloneDesc(contentDesign.SubContentDesigns(Me.Index).Desc)
        contentDesign.Desc.Item("sub").RemoveAt(Me.Index)
        contentDesign.SubContentDesigns.RemoveAt(Me.Index)
        ' When the last sub-content goes, the "sub" key and the list are dropped together; with
        ' one sub-content and Index 0, the content ends with neither.
        If (contentDesign.SubContentDesigns.Count = 0) Then
            contentDesign.Desc.Remove("sub")
            contentDesign.SubContentDesigns = Nothing
        End If
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        Dim subContentDesign As New ContentDesign(Me.SubContentDesc, contentDesign.ParentGroupDesign, contentDesign)
        ' Recreates the key and list that Commit dropped, so undoing the removal of a sole
        ' sub-content works.
        If (contentDesign.SubContentDesigns Is Nothing) Then
            contentDesign.Desc.Add("sub", New ArrayList())
            contentDesign.SubContentDesigns = New List(Of ContentDesign)
        End If
        ' Inserting at the old index restores the original order, provided the sibling list has
        ' not changed since Commit.
        contentDesign.Desc.Item("sub").Insert(Me.Index, subContentDesign.Desc)
        contentDesign.SubContentDesigns.Insert(Me.Index, subContentDesign)
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        controller.SelectContent(Me.ContentPicker.Get(controller.Env.ReportDesign))
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        controller.SelectContent(Me.ContentPicker.Get(controller.Env.ReportDesign))
    End Sub

    Public Overrides Function ToDesc() As Hashtable Implements IModify.ToDesc
        Return New Hashtable From {
            {"t", "crs"},
            {"c", Me.ContentPicker.Indexes},
            {"i", Me.Index}
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyContentRemoveSubContent
        Dim ins As New ModifyContentRemoveSubContent()
        ins.ContentPicker = ContentPicker.FromDesc(d.Item("c"))
        ins.Index = d.Item("i")
        Return ins
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
