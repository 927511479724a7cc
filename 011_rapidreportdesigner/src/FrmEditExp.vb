''' <summary>
''' Edits an expression, with the help on the fields, methods and operators of its context; a
''' double click in the help inserts the item at the caret.
''' </summary>
Public Class FrmEditExp
    Inherits Form

    Public Result As ResultClass = Nothing

    Public Class ResultClass
        Public Exp As String
        Public Sub New(ByVal exp As String)
            ' An empty expression is stored as Nothing, which removes it.
            If Not String.IsNullOrEmpty(exp) Then
                Me.Exp = exp
            End If
        End Sub
    End Class

    Protected TxtExp As New TextBox() With {.Multiline = True, .ScrollBars = ScrollBars.Vertical, .Height = 80, .Dock = DockStyle.Top}
    Protected Body As New Panel()

    Public Sub New(ByVal exp As String, ByVal context As EditContext)
        TxtExp.Text = exp
        Body.Controls.Add(New EditExp() With {.TxtExp = TxtExp, .Context = context, .Dock = DockStyle.Fill})
        Body.Controls.Add(TxtExp)
        DialogLayout.SetUp(Me, "式の編集", 640, 480, Body,
            DialogLayout.NewButton("OK", AddressOf BtnOK_Click),
            DialogLayout.NewButton("キャンセル", Sub() Me.Close()))
        Me.AcceptButton = Nothing
    End Sub

    Protected Overridable Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Result = New ResultClass(TxtExp.Text)
        Me.Close()
    End Sub

End Class

''' <summary>
''' Edits an expression together with its mock, the text that the designer shows in its place.
''' </summary>
Public Class FrmEditExpWithMock
    Inherits FrmEditExp

    Public Shadows Result As ResultClass = Nothing

    Public Shadows Class ResultClass
        Public Exp As String
        Public Mock As String
        Public Sub New(ByVal exp As String, ByVal mock As String)
            If Not String.IsNullOrEmpty(exp) Then Me.Exp = exp
            If Not String.IsNullOrEmpty(mock) Then Me.Mock = mock
        End Sub
    End Class

    Private TxtMock As New TextBox() With {.Dock = DockStyle.Top}

    Public Sub New(ByVal exp As String, ByVal mock As String, ByVal context As EditContext)
        MyBase.New(exp, context)
        TxtMock.Text = mock
        Body.Controls.Add(TxtMock)
        Body.Controls.Add(New Label() With {.Text = "表示例 (mock)", .Dock = DockStyle.Top, .Height = 18})
    End Sub

    Protected Overrides Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Result = New ResultClass(TxtExp.Text, TxtMock.Text)
        Me.Close()
    End Sub

End Class
