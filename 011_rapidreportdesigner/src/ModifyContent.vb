' Undoable edit of one content's description that hands the actual change to an IInnerModify. A
' ContentPicker finds the content again in the current report design on every call, using its
' indexes. The same Baggage table is passed to the inner modify in Commit, Revert and the property
' hooks, so it can keep what the reverse step needs. After the inner change, the content reloads
' from its Desc and is selected again; the component tree is not changed.
Imports jp.co.systembase.report.component

Public Class ModifyContent
    Inherits ModifyTransactionUnit
    Implements IModify

    Public ContentPicker As ContentPicker

    Public InnerModify As IInnerModify

    ''' <summary>
    ''' Shared scratch state for the inner modify. ToDesc does not write it, so a modify rebuilt by
    ''' FromDesc starts with an empty table.
    ''' </summary>
    Public Baggage As New Hashtable()

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
    End Sub


    Private Sub New()
    End Sub

    Public Sub New(ByVal contentDesign As ContentDesign, ByVal innerModify As IInnerModify)
        Me.ContentPicker = New ContentPicker(contentDesign)
        Me.InnerModify = innerModify
    End Sub


    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        Me.InnerModify.Commit(contentDesign.GetReportDesign, contentDesign.Desc, Me.Baggage)
        ' Reloads the content from the Desc the inner modify just changed, so the design object
        ' follows the description.
        contentDesign.LoadDesc()
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        Me.InnerModify.Revert(contentDesign.GetReportDesign, contentDesign.Desc, Me.Baggage)
        contentDesign.LoadDesc()
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        controller.SelectContent(contentDesign)
        Me.InnerModify.AfterCommit(controller)
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim contentDesign As ContentDesign = Me.ContentPicker.Get(controller.Env.ReportDesign)
        controller.SelectContent(contentDesign)
        Me.InnerModify.AfterRevert(controller)
    End Sub

    Public Overrides Function ToDesc() As Hashtable
        Dim desc As Hashtable = New Hashtable
        desc.Add("t", "c")
        ' Serialized as type tag c, the content indexes and the inner modify's own description.
        desc.Add("c", Me.ContentPicker.Indexes)
        desc.Add("in", Me.InnerModify.ToDesc)
        Return desc
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyContent
        Dim modify As ModifyContent = New ModifyContent
        modify.ContentPicker = ContentPicker.FromDesc(d("c"))
        modify.InnerModify = DescToModify.GetInnerModify(d("in"))
        Return modify
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.CommitProperty
        ' Property hooks act only when the property table shows this exact content and holds
        ' ContentProperties; any other call is ignored.
        If Me.ContentPicker.Get(table.Controller.Env.ReportDesign) IsNot table.GetSelectedContentDesign() Then Return
        If TypeOf table.Properties Is ContentProperties Then Me.InnerModify.CommitProperty(table, Me.Baggage)
    End Sub


    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.RevertProperty
        If Me.ContentPicker.Get(table.Controller.Env.ReportDesign) IsNot table.GetSelectedContentDesign() Then Return
        If TypeOf table.Properties Is ContentProperties Then Me.InnerModify.RevertProperty(table, Me.Baggage)
    End Sub

End Class
