' Provides a "..." button that opens a color editor for a color field in the same record, and a
' caption cell that paints that field's color as a swatch. Both locate the color field by a key
' passed to the constructor, and the swatch converts the stored text through
' GdiRenderUtil.GetColor each time it is drawn.
Imports systembase.table.UTable
Imports jp.co.systembase.report.renderer.gdi
Imports systembase.common

Public Class ColorButtonFieldProvider
    Inherits systembase.table.CButtonFieldProvider
    ''' <summary>
    ''' Shared by all instances: the button icon is built on first use by _GetButtonImage and reused
    ''' afterwards.
    ''' </summary>
    Private Shared _buttonImage As Image = Nothing
    Public colorFieldKey As String

    Public Sub New(ByVal key As String)
        MyBase.New(Nothing, "...", _GetButtonImage)
        Me.colorFieldKey = key
    End Sub

    Public Overrides Sub FieldInitialize(ByVal field As systembase.table.UTable.CField)
        'イベントハンドラを設定する
        AddHandler field.ButtonClick, AddressOf _ColorButtonClick

        MyBase.FieldInitialize(field)
    End Sub

    Private Sub _ColorButtonClick(ByVal sender As Object)
        Dim field As CField = sender
        ' The key is read from the provider attached to the clicked field's description, and the
        ' field it names is the one handed to the editor.
        Dim colorField As CField = field.Record.Fields(DirectCast(field.Desc.Provider, ColorButtonFieldProvider).colorFieldKey)
        Dim table As UPropertyTable = colorField.Table '親テーブル
        ' The editor is placed by the button's on-screen rectangle, found in the table's render
        ' cache, and opened with Show, so this handler returns at once.
        Dim form As New FmEditColor(colorField, table.RectangleToScreen(table.RenderCache.FindField(field).Rect))
        form.Show()
    End Sub

    Private Shared Function _GetButtonImage() As Image
        If _buttonImage Is Nothing Then
            ' The icon is 11x11: a black border on pixels 0 and 10 around a 3x3 grid of 3-pixel
            ' color cells covering pixels 1 to 9.
            _buttonImage = New Bitmap(11, 11)
            Dim g As Graphics = Graphics.FromImage(_buttonImage)
            g.DrawRectangle(Pens.Black, 0, 0, 10, 10)
            Dim colors() As Color = { _
                Color.Crimson, Color.HotPink, Color.Pink, _
                Color.Lavender, Color.RoyalBlue, Color.Navy, _
                Color.DarkGreen, Color.MediumAquamarine, Color.Aquamarine _
            }
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    ' Colors are taken row by row: cell (i, j) uses colors(i * 3 + j) at x = 1 + j
                    ' * 3, y = 1 + i * 3, so i = 1, j = 2 is Navy drawn at (7, 4).
                    Using brush As New SolidBrush(colors(i * 3 + j))
                        g.FillRectangle(brush, 1 + j * 3, 1 + i * 3, 3, 3)
                    End Using
                Next
            Next
        End If
        Return _buttonImage
    End Function

End Class

Public Class ColorIndicateFieldProvider
    Inherits systembase.table.CCaptionFieldProvider
    Private colorFieldKey As Object

    Public Sub New(ByVal key As Object)
        Me.colorFieldKey = key
    End Sub

    Protected Overrides Sub renderForeground(ByVal g As Graphics _
        , ByVal field As CField, ByVal s As CDynamicSetting, ByVal rect As Rectangle, ByVal alter As Boolean)
        Dim colorValue As String = DirectCast(field.Record.Fields(Me.colorFieldKey), systembase.table.UTable.CField).Value
        Dim indicateColor As Color = GdiRenderUtil.GetColor(colorValue)
        ' When GetColor returns Color.Empty the cell is drawn white with a gray diagonal, the same
        ' empty mark the thumbnail cell uses.
        If indicateColor = Color.Empty Then
            g.FillRectangle(Brushes.White, rect)
            g.DrawLine(Pens.Gray, rect.Left, rect.Top, rect.Right, rect.Bottom)
        Else
            Using brush As New SolidBrush(indicateColor)
                g.FillRectangle(brush, rect)
            End Using
        End If
    End Sub
End Class
