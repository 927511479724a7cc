''' <summary>
''' The designer's own settings (Env.DesignerSetting): the unit and margins of a new report, and
''' the switches. OK keeps them, and they are saved with save.json on exit.
''' </summary>
Public Class FmSetting
    Inherits Form

    Public Controller As Controller
    ''' <summary>
    ''' The combo's items are this array in the same order, so an index maps straight between the
    ''' two in New and _Ok.
    ''' </summary>
    Private Shared ReadOnly Units() As String = {"point", "mm", "inch"}
    Private CmbUnit As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList}
    ''' <summary>
    ''' Four boxes: 0 top, 1 bottom, 2 left, 3 right, the same order in New and _Ok.
    ''' </summary>
    Private NumMargins(3) As NumericUpDown
    Private Checks As New Dictionary(Of String, CheckBox)

    Public Sub New(ByVal controller As Controller)
        Me.Controller = controller
        Dim s As Environment.DesignerSettingClass = controller.Env.DesignerSetting
        Dim body As New TableLayoutPanel() With {.ColumnCount = 2, .Padding = New Padding(8), .AutoScroll = True}
        CmbUnit.Items.AddRange(Units)
        ' A ScaleUnit not in the list gives IndexOf -1, which Math.Max turns into 0, "point"; so
        ' SelectedIndex is never -1 when _Ok reads it.
        CmbUnit.SelectedIndex = Math.Max(0, Array.IndexOf(Units, s.ScaleUnit))
        body.Controls.Add(New Label() With {.Text = "新規レポートの単位", .AutoSize = True})
        body.Controls.Add(CmbUnit)
        Dim margins() As Single = {s.MarginTop, s.MarginBottom, s.MarginLeft, s.MarginRight}
        Dim names() As String = {"上余白", "下余白", "左余白", "右余白"}
        For i As Integer = 0 To 3
            ' The initializer sets Maximum before Value, so a stored margin up to 1000 is
            ' accepted; NumericUpDown throws for a Value outside 0..1000.
            NumMargins(i) = New NumericUpDown() With {.DecimalPlaces = 1, .Maximum = 1000, .Value = CDec(margins(i))}
            body.Controls.Add(New Label() With {.Text = names(i), .AutoSize = True})
            body.Controls.Add(NumMargins(i))
        Next
        ' Each key must name a public Boolean field of DesignerSettingClass, because the field is
        ' found by name through reflection both here and in _Ok.
        For Each kv As KeyValuePair(Of String, String) In New Dictionary(Of String, String) From {
            {"Translate", "日本語で表示する"}, {"ImeControl", "IMEを制御する"},
            {"IgnoreUnknownField", "不明なフィールドを無視する"}, {"PreviewDataConfirm", "プレビューデータの保存を確認する"},
            {"PreviewDataAutoSave", "プレビューデータを自動保存する"}, {"SkipVersionCheck", "バージョン確認をしない"},
            {"SkipStartupLog", "起動ログを表示しない"}, {"SkipWizard", "起動時にウィザードを表示しない"},
            {"PdfHeiseiFont", "PDFに平成フォントを使う"}, {"PreviewNoOpenOnDataLoad", "データ読込時にプレビューを開かない"}}
            Dim c As New CheckBox() With {.Text = kv.Value, .AutoSize = True,
                .Checked = CBool(GetType(Environment.DesignerSettingClass).GetField(kv.Key).GetValue(s))}
            ' Keyed by field name, so _Ok writes each box back to the field it was read from.
            Checks.Add(kv.Key, c)
            body.Controls.Add(c)
            ' The check box spans both columns, so the label-and-control pairs above keep their
            ' two-column order.
            body.SetColumnSpan(c, 2)
        Next
        DialogLayout.SetUp(Me, "設定", 360, 440, body,
            DialogLayout.NewButton("OK", AddressOf _Ok),
            DialogLayout.NewButton("キャンセル", Sub() Me.Close()))
    End Sub

    Private Sub _Ok(ByVal sender As Object, ByVal e As EventArgs)
        ' Only OK writes to the settings object; Cancel or closing the window leaves every value
        ' as it was.
        Dim s As Environment.DesignerSettingClass = Controller.Env.DesignerSetting
        s.ScaleUnit = Units(CmbUnit.SelectedIndex)
        s.MarginTop = NumMargins(0).Value
        s.MarginBottom = NumMargins(1).Value
        s.MarginLeft = NumMargins(2).Value
        s.MarginRight = NumMargins(3).Value
        For Each kv As KeyValuePair(Of String, CheckBox) In Checks
            GetType(Environment.DesignerSettingClass).GetField(kv.Key).SetValue(s, kv.Value.Checked)
        Next
        ' Called once every field has been written, so it sees all of the new values together.
        Controller.Env.UpdateSettingDesc()
        Me.Close()
    End Sub

End Class
