''' <summary>
''' Edits the text of a text element. The text may hold expressions in braces; the expression help
''' of the element's context is shown below.
''' </summary>
Public Class FrmEditText
    Inherits Form

    Public Result As ResultClass = Nothing

    Public Class ResultClass
        Public Text As String
        Public Sub New(ByVal text As String)
            Me.Text = text
        End Sub
    End Class

    Private TxtText As New TextBox() With {.Multiline = True, .ScrollBars = ScrollBars.Both, .AcceptsReturn = True, .Height = 120, .Dock = DockStyle.Top}

    Public Sub New(ByVal text As String, ByVal imeControl As Boolean, ByVal context As EditContext)
        TxtText.Text = text
        If imeControl Then
            TxtText.ImeMode = ImeMode.On
        End If
        Dim panel As New Panel()
        panel.Controls.Add(New EditExp() With {.TxtExp = TxtText, .Context = context, .Dock = DockStyle.Fill})
        panel.Controls.Add(TxtText)
        DialogLayout.SetUp(Me, "テキストの編集", 640, 480, panel,
            DialogLayout.NewButton("OK", AddressOf _Ok),
            DialogLayout.NewButton("キャンセル", Sub() Me.Close()))
        Me.AcceptButton = Nothing
    End Sub

    Private Sub _Ok(ByVal sender As Object, ByVal e As EventArgs)
        Me.Result = New ResultClass(TxtText.Text)
        Me.Close()
    End Sub

End Class
