' Undoable replacement of the whole report description. Commit stores the current Desc, passed
' through CloneDesc, as BackUp; installs the CloneDesc result of the new Desc; and rebuilds the
' design and the alternative content map. Revert does the same from BackUp. Both after-hooks
' reload the full component tree, empty the property table and select the report.
Imports jp.co.systembase.report.component

Public Class ModifyEntire
    Inherits ModifyTransactionUnit
    Implements IModify

    Public Desc As Hashtable

    ''' <summary>
    ''' Set only by Commit and not written by ToDesc, so Revert needs an earlier Commit on the same
    ''' instance.
    ''' </summary>
    Public BackUp As Hashtable = Nothing

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
    End Sub


    Private Sub New()
    End Sub

    Public Sub New(ByVal desc As Hashtable)
        Me.Desc = desc
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim design As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
        BackUp = DesignerUtil.CloneDesc(design.Desc)
        design.Desc = DesignerUtil.CloneDesc(Me.Desc)
        ' After Desc is assigned, these three calls run so that the design objects and the
        ' alternative content map are rebuilt from the new description.
        design.LoadDesc()
        design.LoadSubDesc()
        controller.Env.CreateAlternativeContentMap()
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim design As jp.co.systembase.report.ReportDesign = controller.Env.ReportDesign
        design.Desc = DesignerUtil.CloneDesc(Me.BackUp)
        design.LoadDesc()
        design.LoadSubDesc()
        controller.Env.CreateAlternativeContentMap()
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        ' The tree is reloaded as a whole and the property table emptied, instead of single nodes
        ' being updated, to match the whole-report change.
        controller.ComponentTree.Load()
        controller.PropertyTable.Properties = Nothing
        controller.SelectReport()
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        controller.ComponentTree.Load()
        controller.PropertyTable.Properties = Nothing
        controller.SelectReport()
    End Sub

    Public Overrides Function ToDesc() As Hashtable
        Dim desc As Hashtable = New Hashtable
        desc.Add("t", "e")
        desc.Add("d", Me.Desc)
        Return desc
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyEntire
        Dim entire As ModifyEntire = New ModifyEntire
        entire.Desc = d("d")
        Return entire
    End Function


    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.CommitProperty
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements rapidreport.designer.IModify.RevertProperty
    End Sub

End Class
