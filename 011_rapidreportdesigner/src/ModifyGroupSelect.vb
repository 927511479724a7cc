Imports jp.co.systembase.report.component

''' <summary>
''' Changes no data: it selects the group again after commit and after revert, so that an edit made
''' from the group's designer leaves the group selected.
''' </summary>
Public Class ModifyGroupSelect
    Implements IModify

    ''' <summary>
    ''' Kept as an index path so AfterCommit and AfterRevert find the group in whatever ReportDesign
    ''' the controller holds by then.
    ''' </summary>
    Public GroupPicker As GroupPicker

    ''' <summary>
    ''' Used only by FromDesc, which fills GroupPicker right after.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(ByVal groupDesign As GroupDesign)
        Me.GroupPicker = New GroupPicker(groupDesign)
    End Sub

    ''' <summary>
    ''' The data steps below are all empty; the class acts only through AfterCommit and AfterRevert.
    ''' </summary>
    Public Sub Commit(ByVal controller As Controller) Implements IModify.Commit
    End Sub
    Public Sub Revert(ByVal controller As Controller) Implements IModify.Revert
    End Sub
    Public Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
    End Sub
    Public Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
    End Sub
    Public Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub
    Public Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub

    Public Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
        ' Selection happens after commit, once the rebuilt design exists to look the group up in.
        controller.SelectGroup(Me.GroupPicker.Get(controller.Env.ReportDesign))
    End Sub

    Public Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
        controller.SelectGroup(Me.GroupPicker.Get(controller.Env.ReportDesign))
    End Sub

    Public Function ToDesc() As Hashtable Implements IModify.ToDesc
        ' "gc" tags the type; "g" holds the picker's own Indexes list, not a copy of it.
        Return New Hashtable() From {{"t", "gc"}, {"g", Me.GroupPicker.Indexes}}
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyGroupSelect
        ' GroupPicker.FromDesc copies the list, so the restored picker does not share it with d.
        Return New ModifyGroupSelect() With {.GroupPicker = GroupPicker.FromDesc(d("g"))}
    End Function

End Class
