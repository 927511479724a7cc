' Applies an inner modify to one group's desc and keeps the group design in step with it. The
' group is located by a picker, so commit and revert act on the group in the current design. After
' each change the group reloads its desc and the environment rebuilds its alternative-content map.
' One baggage table is shared by commit, revert and the property callbacks.
Imports jp.co.systembase.report.component

Public Class ModifyGroup : Inherits ModifyTransactionUnit : Implements IModify

    Public GroupPicker As GroupPicker
    Public InnerModify As IInnerModify
    ''' <summary>
    ''' One table shared by every call to the inner modify. It is not serialized, so FromDesc starts
    ''' it empty.
    ''' </summary>
    Public Baggage As Hashtable = New Hashtable()

    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
    End Sub

    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
    End Sub

    Private Sub New()
    End Sub

    Public Sub New(ByVal groupDesign As GroupDesign, ByVal innerModify As IInnerModify)
        Me.GroupPicker = New GroupPicker(groupDesign)
        Me.InnerModify = innerModify
    End Sub

    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
        Dim groupDesign As GroupDesign = Me.GroupPicker.Get(controller.Env.ReportDesign)
        ' The inner modify edits only the desc. LoadDesc then brings the GroupDesign in line with
        ' it, and after that the alternative-content map is recreated.
        Me.InnerModify.Commit(groupDesign.ReportDesign, groupDesign.Desc, Me.Baggage)
        groupDesign.LoadDesc()
        controller.Env.CreateAlternativeContentMap()
    End Sub

    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
        Dim groupDesign As GroupDesign = Me.GroupPicker.Get(controller.Env.ReportDesign)
        Me.InnerModify.Revert(groupDesign.ReportDesign, groupDesign.Desc, Me.Baggage)
        groupDesign.LoadDesc()
        controller.Env.CreateAlternativeContentMap()
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        Dim groupDesign As GroupDesign = Me.GroupPicker.Get(controller.Env.ReportDesign)
        ' The group is selected before the inner modify's own after-step runs.
        controller.SelectGroup(groupDesign)
        Me.InnerModify.AfterCommit(controller)
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        Dim groupDesign As GroupDesign = Me.GroupPicker.Get(controller.Env.ReportDesign)
        controller.SelectGroup(groupDesign)
        Me.InnerModify.AfterRevert(controller)
    End Sub

    Public Overrides Function ToDesc() As Hashtable
        Return New Hashtable() From { _
            {"t", "g"}, _
            {"c", Me.GroupPicker.Indexes}, _
            {"in", Me.InnerModify.ToDesc()} _
        }
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyGroup
        Return New ModifyGroup() With { _
            .GroupPicker = GroupPicker.FromDesc(d("c")), _
            .InnerModify = DescToModify.GetInnerModify(d("in")) _
        }
    End Function

    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
        ' A reference comparison: the property table must be showing this very GroupDesign for the
        ' change to be forwarded.
        If (Me.GroupPicker.Get(table.Controller.Env.ReportDesign) Is table.GetSelectedGroupDesign()) Then
            Me.InnerModify.CommitProperty(table, Me.Baggage)
        End If
    End Sub

    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
        If (Me.GroupPicker.Get(table.Controller.Env.ReportDesign) Is table.GetSelectedGroupDesign()) Then
            Me.InnerModify.RevertProperty(table, Me.Baggage)
        End If
    End Sub

End Class
