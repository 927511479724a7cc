' Applies one inner modify to a set of elements inside a single content, and once more to a desc
' merged from those elements. Elements are tracked by their positions in the content's "elements"
' list, so the pickers and indexes resolve against whatever design is current. Commit and Revert
' walk the elements in the same order, each call with its own baggage table. The After handlers
' reselect the elements before delegating, and property updates reach the inner modify only when
' the table shows exactly these elements.
Imports System.Linq
Imports System.Collections
Imports System.Collections.Generic

Imports jp.co.systembase.report
Imports jp.co.systembase.report.component


Public Class ModifyElements : Inherits ModifyTransactionUnit : Implements IModify

    Public ContentPicker As ContentPicker
    ''' <summary>
    ''' Positions in the content desc's "elements" list. These must stay valid between commit and
    ''' revert, because elements are looked up by position each time.
    ''' </summary>
    Public Indexes As List(Of Integer)
    Public InnerModify As IInnerModify
    ''' <summary>
    ''' Baggage for the merged-desc call. Baggages holds one table per entry of Indexes, in the same
    ''' order.
    ''' </summary>
    Public RootBaggage As Hashtable = New Hashtable()
    Public Baggages As List(Of Hashtable)

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign, ByVal elementDescs As List(Of Hashtable), ByVal innerModify As IInnerModify)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Me.InnerModify = innerModify
        Me.Indexes = New List(Of Integer)()
        Me.Baggages = New List(Of Hashtable)()
        For Each elementDesc As Hashtable In elementDescs
            ' An element not present in the list would be recorded as -1.
            Me.Indexes.Add(contentDesign.Desc("elements").IndexOf(elementDesc))
            Me.Baggages.Add(New Hashtable())
        Next
    End Sub

    Public Function GetElementDescs(ByVal reportDesign As ReportDesign) As List(Of Hashtable)
        Dim list As List(Of Hashtable) = New List(Of Hashtable)()
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(reportDesign)
        For Each e As Integer In Me.Indexes
            list.Add(contentDesign.Desc("elements")(e))
        Next
        Return list
    End Function

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        ' The merged desc is obtained from the current elements before the per-element loop runs.
        Dim desc As Hashtable = controller.GetMergedDesc(Me.GetElementDescs(controller.Env.ReportDesign))
        For i = 0 To Me.Indexes.Count - 1
            ' Each element is paired with the baggage at the same position, so commit and revert
            ' of one element share one table.
            Me.InnerModify.Commit(contentDesign.GetReportDesign(), contentDesign.Desc("elements")(Me.Indexes(i)), Me.Baggages(i))
        Next
        ' The merged desc is handled last, with RootBaggage.
        Me.InnerModify.Commit(contentDesign.GetReportDesign(), desc, Me.RootBaggage)
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        Dim desc As Hashtable = controller.GetMergedDesc(Me.GetElementDescs(controller.Env.ReportDesign))
        For i = 0 To Me.Indexes.Count - 1
            Me.InnerModify.Revert(contentDesign.GetReportDesign(), contentDesign.Desc("elements")(Me.Indexes(i)), Me.Baggages(i))
        Next
        ' Revert keeps the same order as Commit: the elements first, then the merged desc.
        Me.InnerModify.Revert(contentDesign.GetReportDesign(), desc, Me.RootBaggage)
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        Dim descs As List(Of Hashtable) = New List(Of Hashtable)()
        For Each e As Integer In Me.Indexes
            descs.Add(contentDesign.Desc("elements")(e))
        Next
        ' The elements are selected in the controller before the inner modify's own after-step
        ' runs.
        controller.SelectElements(contentDesign, descs)
        Me.InnerModify.AfterCommit(controller)
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        Dim descs As List(Of Hashtable) = New List(Of Hashtable)()
        For Each e As Integer In Me.Indexes
            descs.Add(contentDesign.Desc("elements")(e))
        Next
        controller.SelectElements(contentDesign, descs)
        Me.InnerModify.AfterRevert(controller)
    End Sub

    ''' <summary>
    ''' The baggage tables are not serialized; FromDesc gives each element a new empty table.
    ''' </summary>
    Public Overrides Function ToDesc() As Hashtable
        Dim d As Hashtable = New Hashtable()
        d("t") = "es"
        d("c") = Me.ContentPicker.Indexes
        d("in") = Me.InnerModify.ToDesc()
        ' The index list is copied into an ArrayList for the desc.
        Dim index As ArrayList = New ArrayList()
        For Each i As Integer In Me.Indexes
            index.Add(i)
        Next
        d("i") = index
        Return d
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyElements
        Dim m As ModifyElements = New ModifyElements()
        m.ContentPicker = ContentPicker.FromDesc(d("c"))
        m.InnerModify = DescToModify.GetInnerModify(d("in"))
        m.Indexes = New List(Of Integer)()
        m.Baggages = New List(Of Hashtable)()
        For Each i As Integer In d("i")
            m.Indexes.Add(i)
            m.Baggages.Add(New Hashtable())
        Next
        Return m
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
        ' Forwarded only when the table shows ElementsProperties whose descs match this modify's
        ' elements.
        If (TypeOf table.Properties Is ElementsProperties) AndAlso _
                CType(table.Properties, ElementsProperties).DescsEq(GetElementDescs(table.Controller.Env.ReportDesign)) Then
            Me.InnerModify.CommitProperty(table, RootBaggage)
        End If
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
        If (TypeOf table.Properties Is ElementsProperties) AndAlso _
                CType(table.Properties, ElementsProperties).DescsEq(GetElementDescs(table.Controller.Env.ReportDesign)) Then
            Me.InnerModify.RevertProperty(table, RootBaggage)
        End If
    End Sub

End Class
