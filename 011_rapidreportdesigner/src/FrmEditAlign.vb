''' <summary>
''' Sets an element's horizontal and vertical alignment.
''' </summary>
Public Class FrmEditAlign
    Inherits Form

    ''' <summary>
    ''' Stays Nothing unless OK is pressed.
    ''' </summary>
    Public Result As ResultClass = Nothing

    Public Class ResultClass
        Public HAlign As String
        Public VAlign As String
        Public Sub New(ByVal hAlign As String, ByVal vAlign As String)
            Me.HAlign = hAlign
            Me.VAlign = vAlign
        End Sub
    End Class

    ''' <summary>
    ''' Index 0 (Nothing) stands for "(なし)"; each index matches the combo item at the same position.
    ''' </summary>
    Private Shared ReadOnly HValues() As String = {Nothing, "left", "center", "right"}
    Private Shared ReadOnly VValues() As String = {Nothing, "top", "center", "bottom"}
    Private CmbH As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
    Private CmbV As New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}

    Public Sub New(ByVal elementDesc As Hashtable)
        CmbH.Items.AddRange(New String() {"(なし)", "左", "中央", "右"})
        CmbV.Items.AddRange(New String() {"(なし)", "上", "中央", "下"})
        ' A missing "halign" reads as Nothing, which IndexOf finds at index 0; an unknown value
        ' gives -1, which Math.Max also turns into 0.
        CmbH.SelectedIndex = Math.Max(0, Array.IndexOf(HValues, elementDesc("halign")))
        CmbV.SelectedIndex = Math.Max(0, Array.IndexOf(VValues, elementDesc("valign")))
        Dim body As New TableLayoutPanel() With {.ColumnCount = 2, .Padding = New Padding(8)}
        body.Controls.Add(New Label() With {.Text = "横位置", .AutoSize = True})
        body.Controls.Add(CmbH)
        body.Controls.Add(New Label() With {.Text = "縦位置", .AutoSize = True})
        body.Controls.Add(CmbV)
        DialogLayout.SetUp(Me, "配置", 280, 120, body,
            DialogLayout.NewButton("OK", AddressOf _Ok),
            DialogLayout.NewButton("キャンセル", Sub() Me.Close()))
    End Sub

    Private Sub _Ok(ByVal sender As Object, ByVal e As EventArgs)
        ' Maps the selected indexes back to values, e.g. "中央" at index 2 of CmbH gives "center",
        ' and "(なし)" gives Nothing.
        Me.Result = New ResultClass(HValues(CmbH.SelectedIndex), VValues(CmbV.SelectedIndex))
        Me.Close()
    End Sub

End Class
