''' <summary>
''' Tells that a newer version than the running one is published.
''' </summary>
Public Class FmUpdate
    Inherits Form

    Public Sub New(ByVal currentVersion As String, ByVal latestVersion As String, ByVal controller As Controller)
        Dim lbl As New Label() With {.Padding = New Padding(12),
            .Text = "新しいバージョンが公開されています。" & vbCrLf & vbCrLf & "現在のバージョン: " & currentVersion & vbCrLf & "最新のバージョン: " & latestVersion.Trim()}
        DialogLayout.SetUp(Me, "バージョンの確認", 340, 140, lbl, DialogLayout.NewButton("閉じる", Sub() Me.Close()))
    End Sub

End Class
