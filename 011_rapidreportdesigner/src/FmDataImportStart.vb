''' <summary>
''' First step of a data import: from a CSV file (Shift_JIS), from the clipboard (tab separated),
''' or from a database (the next steps, FmDataImportDB and FmDataImportDBFetch).
''' </summary>
Public Class FmDataImportStart
    Inherits Form

    Public DataImport As DataImportBase

    Public Sub New(ByVal dataImport As DataImportBase)
        Me.DataImport = dataImport
        ' Closing the window by any other way ends the import.
        dataImport.Step = DataImportBase.EStep.CANCEL
        Dim body As New FlowLayoutPanel() With {.FlowDirection = FlowDirection.TopDown, .Padding = New Padding(12)}
        For Each b As Button In {
            DialogLayout.NewButton("CSVファイルから取込", Sub() If dataImport.ImportFromFile() Then Me.Close()),
            DialogLayout.NewButton("クリップボードから取込", Sub() If dataImport.ImportFromClipboard() Then Me.Close()),
            DialogLayout.NewButton("データベースから取込", AddressOf _Db)}
            b.Width = 220
            body.Controls.Add(b)
        Next
        DialogLayout.SetUp(Me, "データ取込 " & dataImport.GetTitle(), 260, 150, body, DialogLayout.NewButton("キャンセル", Sub() Me.Close()))
    End Sub

    Private Sub _Db(ByVal sender As Object, ByVal e As EventArgs)
        DataImport.Step = DataImportBase.EStep.DB_QUERY
        Me.Close()
    End Sub

End Class
