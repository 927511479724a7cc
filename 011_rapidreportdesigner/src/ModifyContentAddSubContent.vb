' Appends one new sub-content to a content design as an undoable edit. Commit and Revert change
' the model and keep the "sub" ArrayList in the content's Desc and the typed SubContentDesigns
' list in the same length and order. CommitComponent and RevertComponent make the same change to
' the component tree, and AfterCommit and AfterRevert move the selection. Every undo removes the
' last entry, so it relies on the matching commit having appended at the end.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Collections
Imports System.Windows.Forms
Imports jp.co.systembase.report
Imports jp.co.systembase.report.Report
Imports jp.co.systembase.report.component
Imports VB = Microsoft.VisualBasic

Public Class ModifyContentAddSubContent
    Inherits ModifyTransactionUnit
    Implements IModify

    Public ContentPicker As ContentPicker
    ''' <summary>
    ''' Layout handed to DesignerUtil.GetInitialContentDesc when Commit builds the new sub-content;
    ''' ToDesc does not store it, so it is Nothing after FromDesc or the one-argument constructor.
    ''' </summary>
    Public Layout As Hashtable

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
        Dim cn As New ContentNodes(Me.ContentPicker.GetNode(tree))
        ' The new node goes at index n, the current count, so it lands last; with two sub nodes it
        ' is created for index 2, matching the append in Commit.
        Dim n As Integer = cn.SubContentNodes.Count
        cn.InsertSub(n, cn.CreateSubNode(n))
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
        Dim cn As New ContentNodes(Me.ContentPicker.GetNode(tree))
        ' Removes the last sub node, undoing the append; with three sub nodes n is 2.
        Dim n As Integer = cn.SubContentNodes.Count - 1
        cn.RemoveSub(n)
    End Sub

    ''' <summary>
    ''' Used only by FromDesc, which sets ContentPicker itself.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign)
        Me.New(contentDesign, Nothing)
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign, ByVal layout As Hashtable)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Me.Layout = layout
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        Dim subContentDesign As New ContentDesign(DesignerUtil.GetInitialContentDesc(Me.Layout), contentDesign.ParentGroupDesign, contentDesign)
        ' For a first sub-content the "sub" key and the list are created together; Revert deletes
        ' both when the count falls back to zero, so they are both present or both absent.
        If (contentDesign.SubContentDesigns Is Nothing) Then
            contentDesign.Desc.Add("sub", New ArrayList())
            contentDesign.SubContentDesigns = New List(Of ContentDesign)
        End If
        contentDesign.Desc.Item("sub").Add(subContentDesign.Desc)
        contentDesign.SubContentDesigns.Add(subContentDesign)
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim rd As ReportDesign = controller.Env.ReportDesign
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(rd)
        Dim n As Integer = contentDesign.SubContentDesigns.Count - 1
        contentDesign.Desc.Item("sub").RemoveAt(n)
        contentDesign.SubContentDesigns.RemoveAt(n)
        ' Restores the empty shape that Commit tests for: no "sub" key and a Nothing list.
        If (contentDesign.SubContentDesigns.Count = 0) Then
            contentDesign.Desc.Remove("sub")
            contentDesign.SubContentDesigns = Nothing
        End If
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        ' The new sub-content, the last in the list, is selected only when the component tree is
        ' not being edited.
        If (Not controller.ComponentTree.Editing) Then
            Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
            Dim n As Integer = contentDesign.SubContentDesigns.Count - 1
            controller.SelectContent(contentDesign.SubContentDesigns(n))
        End If
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        controller.SelectContent(Me.ContentPicker.Get(controller.Env.ReportDesign))
    End Sub

    Public Overrides Function ToDesc() As Hashtable Implements IModify.ToDesc
        Return New Hashtable From {
            {"t", "cas"},
            {"c", Me.ContentPicker.Indexes}
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyContentAddSubContent
        Dim ins As New ModifyContentAddSubContent()
        ins.ContentPicker = ContentPicker.FromDesc(d.Item("c"))
        Return ins
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

End Class
