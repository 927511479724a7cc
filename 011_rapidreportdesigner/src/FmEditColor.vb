Imports systembase.table.UTable

''' <summary>
''' A colour palette opened beside a colour property; a pick sets the property and commits it. "その他"
''' opens the colour dialog for any colour, written as "#rrggbb".
''' </summary>
Public Class FmEditColor
    Inherits Form

    ''' <summary>
    ''' The 24 names are .NET known colour names that Color.FromName resolves; laid out 8 per row
    ''' they fill three rows, and the "その他" button takes a fourth.
    ''' </summary>
    Private Shared ReadOnly Colors() As String = {
        "black", "gray", "silver", "white", "red", "maroon", "crimson", "hotpink",
        "pink", "orange", "yellow", "olive", "lime", "green", "darkgreen", "aqua",
        "teal", "blue", "navy", "royalblue", "lavender", "purple", "fuchsia", "brown"}
    Private ColorField As CField

    Public Sub New(ByVal colorField As CField, ByVal buttonRect As Rectangle)
        Me.ColorField = colorField
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.Manual
        Me.Text = "色"
        Dim body As New FlowLayoutPanel() With {.Dock = DockStyle.Fill, .Padding = New Padding(2)}
        For Each name As String In Colors
            ' Tag carries the colour name, which _Pick writes to the property as is, e.g.
            ' "royalblue".
            Dim b As New Button() With {.Width = 22, .Height = 22, .BackColor = Color.FromName(name), .FlatStyle = FlatStyle.Flat, .Tag = name}
            AddHandler b.Click, Sub(s, e) _Pick(CStr(CType(s, Button).Tag))
            body.Controls.Add(b)
        Next
        Dim other As New Button() With {.Text = "その他...", .Width = 90}
        AddHandler other.Click, AddressOf _Other
        body.Controls.Add(other)
        ' Each 22-pixel button plus its default 3-pixel margin on both sides takes 28 pixels, so 8
        ' columns by 4 rows plus 2 pixels of padding on each side give 228 x 116.
        Me.ClientSize = New Size(8 * 28 + 4, 4 * 28 + 4)
        ' With a manual start position, this is a screen point, so the palette opens just right of
        ' the property's button with its top level with it.
        Me.Location = New Point(buttonRect.Right, buttonRect.Top)
        Me.Controls.Add(body)
        AddHandler Me.Deactivate, Sub() Me.Close()
    End Sub

    Private Sub _Other(ByVal sender As Object, ByVal e As EventArgs)
        Using d As New ColorDialog()
            If d.ShowDialog(Me) = DialogResult.OK Then
                ' Each channel becomes two lowercase hex digits and alpha is dropped: R 255, G
                ' 128, B 0 gives "#ff8000".
                _Pick("#" & d.Color.R.ToString("x2") & d.Color.G.ToString("x2") & d.Color.B.ToString("x2"))
            End If
        End Using
    End Sub

    Private Sub _Pick(ByVal value As String)
        Dim properties As Properties = MPropertyUtil.GetProperties(ColorField)
        ' The value goes in under the field's key, and the commit of that key's modify transaction
        ' applies it before the palette closes.
        properties(ColorField.Key) = value
        properties.PropertyTable.Commit(properties.GetModifyTransaction(ColorField.Key))
        Me.Close()
    End Sub

End Class
