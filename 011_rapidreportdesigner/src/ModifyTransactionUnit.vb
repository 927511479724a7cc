''' <summary>
''' A single IModify that is also its own one-element transaction, so it can be committed and kept
''' in the undo buffer on its own. Each subclass implements the IModify members and ToDesc.
''' </summary>
Public MustInherit Class ModifyTransactionUnit
    Implements IModifyTransaction, IModify

    Private _Message As String = Nothing

    Public Function Size() As Integer Implements IModifyTransaction.Size
        Return 1
    End Function

    Public Function GetModify(ByVal i As Integer) As IModify Implements IModifyTransaction.GetModify
        Return Me
    End Function

    Public MustOverride Function ToDesc() As Hashtable Implements IModifyTransaction.ToDesc, IModify.ToDesc

    Public Property Message() As String Implements IModifyTransaction.Message
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
        End Set
    End Property

    Public Overridable Sub Commit(ByVal controller As Controller) Implements IModify.Commit
    End Sub
    Public Overridable Sub Revert(ByVal controller As Controller) Implements IModify.Revert
    End Sub
    Public Overridable Sub CommitComponent(ByVal tree As UComponentTree) Implements IModify.CommitComponent
    End Sub
    Public Overridable Sub RevertComponent(ByVal tree As UComponentTree) Implements IModify.RevertComponent
    End Sub
    Public Overridable Sub CommitProperty(ByVal table As UPropertyTable) Implements IModify.CommitProperty
    End Sub
    Public Overridable Sub RevertProperty(ByVal table As UPropertyTable) Implements IModify.RevertProperty
    End Sub
    Public Overridable Sub AfterCommit(ByVal controller As Controller) Implements IModify.AfterCommit
    End Sub
    Public Overridable Sub AfterRevert(ByVal controller As Controller) Implements IModify.AfterRevert
    End Sub

End Class
