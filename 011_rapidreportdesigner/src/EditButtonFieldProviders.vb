Imports systembase.table.UTable

''' <summary>
''' The "..." button beside a property value. A click opens the value's editor dialog; when the
''' dialog gives a result, the value is set and committed like a value typed into the field.
''' </summary>
Public MustInherit Class EditButtonFieldProvider
    Inherits systembase.table.CButtonFieldProvider

    ''' <summary>
    ''' Name of the property this button edits; the value is read from and written to the field's
    ''' Properties under this key.
    ''' </summary>
    Public Key As String

    Protected Sub New(ByVal key As String)
        ' The button's caption is "...".
        MyBase.New(Nothing, "...", Nothing)
        Me.Key = key
    End Sub

    Public Overrides Sub FieldInitialize(ByVal field As systembase.table.UTable.CField)
        ' Each field using this provider gets its own click handler, added before the base
        ' initialization runs.
        AddHandler field.ButtonClick, AddressOf _ButtonClick
        MyBase.FieldInitialize(field)
    End Sub

    Private Sub _ButtonClick(ByVal sender As Object)
        Dim field As CField = sender
        Dim properties As Properties = MPropertyUtil.GetProperties(field)
        ' The editor is shown inside the controller's dialog block, which is disposed when editing
        ' ends whether or not a value was given.
        Using properties.PropertyTable.Controller.DialogBlock
            Dim ok As Boolean = False
            Dim value As Object = Edit(properties(Key), ok)
            ' A cancelled editor leaves the property and the table untouched; a given value is
            ' stored and committed through the transaction Properties builds for this key.
            If ok Then
                properties(Key) = value
                properties.PropertyTable.Commit(properties.GetModifyTransaction(Key))
            End If
        End Using
    End Sub

    ''' <summary>Shows the editor for the value; ok tells whether it gave a new one.</summary>
    Protected MustOverride Function Edit(ByVal value As Object, ByRef ok As Boolean) As Object

End Class

Public Class TextButtonFieldProvider : Inherits EditButtonFieldProvider
    Private _Context As EditContext
    Private _ImeControl As Boolean
    Public Sub New(ByVal key As String, ByVal context As EditContext, ByVal imeControl As Boolean)
        MyBase.New(key)
        _Context = context
        _ImeControl = imeControl
    End Sub
    Protected Overrides Function Edit(ByVal value As Object, ByRef ok As Boolean) As Object
        Dim frm As New FrmEditText(CStr(value), _ImeControl, _Context)
        frm.ShowDialog()
        ' A Nothing Result counts as cancel; otherwise the result's Text is the new value.
        ok = frm.Result IsNot Nothing
        Return If(ok, frm.Result.Text, Nothing)
    End Function
End Class

Public Class CommentButtonFieldProvider : Inherits EditButtonFieldProvider
    Private _ImeControl As Boolean
    Public Sub New(ByVal key As String, ByVal imeControl As Boolean)
        MyBase.New(key)
        _ImeControl = imeControl
    End Sub
    Protected Overrides Function Edit(ByVal value As Object, ByRef ok As Boolean) As Object
        Dim frm As New FrmEditComment(CStr(value), _ImeControl)
        frm.ShowDialog()
        ' Same rule as the text editor, giving the edited comment.
        ok = frm.Result IsNot Nothing
        Return If(ok, frm.Result.Comment, Nothing)
    End Function
End Class

Public Class KeysButtonFieldProvider : Inherits EditButtonFieldProvider
    Private _Caption As String
    Private _Context As EditContext
    Public Sub New(ByVal key As String, ByVal caption As String, ByVal context As EditContext)
        MyBase.New(key)
        _Caption = caption
        _Context = context
    End Sub
    ''' <summary>The keys are a list; a value typed as text ("a,b") is read as one.</summary>
    Protected Overrides Function Edit(ByVal value As Object, ByRef ok As Boolean) As Object
        ' An ArrayList value goes to the editor as it is; any other value is read through
        ' StrToArray first.
        Dim keys As ArrayList = If(TypeOf value Is ArrayList, value, MPropertyUtil.StrToArray(CStr(value)))
        Dim frm As New FrmEditKeys(keys, _Caption, _Context)
        frm.ShowDialog()
        ok = frm.Result IsNot Nothing
        ' The new value is always the list from the form, so keys that were typed as text come
        ' back stored as a list.
        Return If(ok, frm.Result.Keys, Nothing)
    End Function
End Class

Public Class ExpButtonFieldProvider : Inherits EditButtonFieldProvider
    Private _Context As EditContext
    Public Sub New(ByVal key As String, ByVal context As EditContext)
        MyBase.New(key)
        _Context = context
    End Sub
    Protected Overrides Function Edit(ByVal value As Object, ByRef ok As Boolean) As Object
        ' The expression is passed to the form as text together with the edit context.
        Dim frm As New FrmEditExp(CStr(value), _Context)
        frm.ShowDialog()
        ok = frm.Result IsNot Nothing
        Return If(ok, frm.Result.Exp, Nothing)
    End Function
End Class
