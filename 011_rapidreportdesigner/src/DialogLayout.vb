''' <summary>
''' Builds the plain dialogs of the designer that have no designer file: a body that fills the
''' form and a row of buttons at the bottom.
''' </summary>
Public Module DialogLayout

    ''' <summary>Sets the form up as a dialog with the given buttons (the first is Accept, the last Cancel).</summary>
    Public Sub SetUp(ByVal form As Form, ByVal title As String, ByVal width As Integer, ByVal height As Integer, ByVal body As Control, ByVal ParamArray buttons() As Button)
        form.Text = title
        form.ClientSize = New Size(width, height)
        form.StartPosition = FormStartPosition.CenterScreen
        form.MinimizeBox = False
        form.MaximizeBox = False
        form.ShowInTaskbar = False
        form.KeyPreview = True
        Dim bar As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(4)}
        For i As Integer = buttons.Length - 1 To 0 Step -1
            bar.Controls.Add(buttons(i))
        Next
        If body IsNot Nothing Then
            body.Dock = DockStyle.Fill
            form.Controls.Add(body)
        End If
        form.Controls.Add(bar)
        If buttons.Length > 0 Then
            form.AcceptButton = buttons(0)
            form.CancelButton = buttons(buttons.Length - 1)
        End If
    End Sub

    Public Function NewButton(ByVal text As String, ByVal handler As EventHandler) As Button
        Dim b As New Button() With {.Text = text, .Width = 88}
        If handler IsNot Nothing Then
            AddHandler b.Click, handler
        End If
        Return b
    End Function

End Module
