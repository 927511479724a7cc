''' <summary>
''' Shows what start-up loaded (settings, extensions) and the errors it met.
''' </summary>
Public Class FmStartupLog
    Inherits Form

    Public Sub New(ByVal env As Environment)
        Dim txt As New TextBox() With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False}
        Dim errors As String = env.StartupLog.GetError()
        txt.Text = If(String.IsNullOrEmpty(errors), "", "---------- エラー ----------" & vbCrLf & errors & vbCrLf) &
            "---------- ログ ----------" & vbCrLf & env.StartupLog.GetMessage()
        DialogLayout.SetUp(Me, "起動ログ", 560, 400, txt, DialogLayout.NewButton("閉じる", Sub() Me.Close()))
    End Sub

End Class
