' Supplies three field providers for a property table that edit an element's image: a "..." button
' that loads a picture file, a clear button that empties it, and a thumbnail cell that draws it.
' The two buttons write to a sibling field of the same record, found by the key given to their
' constructor, and then pass the decoded image, or Nothing, to the element's properties through
' CommitImage. The thumbnail does not read that field; it asks the report design for the image
' using the element description and its own key. Each button provider attaches its click handler
' in FieldInitialize before the base initialization runs.
Imports systembase.table.UTable

Public Class CImageButtonFieldProvider
    Inherits systembase.table.CButtonFieldProvider
    Private imageFieldKey As String

    ''' <summary>
    ''' The key names the sibling field in the same record that holds the Base64 image text, not the
    ''' button field itself.
    ''' </summary>
    Public Sub New(ByVal key As String)
        MyBase.New("...")
        Me.imageFieldKey = key
    End Sub

    Public Overrides Sub FieldInitialize(ByVal field As systembase.table.UTable.CField)
        'ボタンをクリックした場合のイベントハンドラを設定する
        AddHandler field.ButtonClick, AddressOf _ImageButtonClick

        MyBase.FieldInitialize(field)
    End Sub

    Private Sub _ImageButtonClick(ByVal sender As Object)
        Dim field As CField = sender
        Dim table As UPropertyTable = field.Table '親テーブル
        Dim properties As ElementProperties = MPropertyUtil.GetProperties(field)

        Dim _dialog As New OpenFileDialog
        ' The whole dialog interaction runs inside the scope returned by the controller's
        ' DialogBlock, which is disposed on every exit from this block, whether or not a file is
        ' chosen.
        Using table.Controller.DialogBlock
            _dialog.AddExtension = True
            _dialog.Filter = "画像(*.bmp;*.jpeg;*.gif;*.png)|*.bmp;*.jpg;*.jpeg;*.gif;*.png|すべてのファイル(*.*)|*.*"
            ' The dialog opens in the folder remembered from the last successful load, which is
            ' updated only after the load below completes.
            _dialog.InitialDirectory = properties.PropertyTable.Controller.Env.ImageDirectory

            If _dialog.ShowDialog = DialogResult.OK Then
                Try
                    Using stream As New System.IO.FileStream(_dialog.FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                        ' The buffer is sized to the whole file; Length - 1 is the upper bound
                        ' because VB array bounds are inclusive, so a 10-byte file gives indexes 0
                        ' to 9.
                        Dim bin(stream.Length - 1) As Byte
                        stream.Read(bin, 0, stream.Length)
                        ' The field keeps the picture as Base64 text, and the decoded image is
                        ' committed separately under the same key. It is decoded first, so a file
                        ' that is not an image leaves the field as it was.
                        Dim img As Image = Image.FromStream(New System.IO.MemoryStream(bin, 0, bin.Length))
                        DirectCast(field.Record.Fields(Me.imageFieldKey), systembase.common.CInputField).Value = Convert.ToBase64String(bin)
                        properties.CommitImage(Me.imageFieldKey, img)
                    End Using
                    'なにもかちゃん完了したら、ディレクトリを更新する
                    properties.PropertyTable.Controller.Env.ImageDirectory = System.IO.Path.GetDirectoryName(_dialog.FileName)
                Catch ex As Exception
                    ' Any exception from opening, reading, decoding or committing lands here, and
                    ' since the directory update comes after the Using, the remembered folder
                    ' stays as it was.
                    MessageBox.Show(_dialog.FileName + "を読み込むことができませんでした" + vbNewLine + "(画像サイズが大きすぎる可能性があります)", "確認")
                End Try
            End If
        End Using
        _dialog = Nothing
    End Sub
End Class

Public Class CImageClearButtonFieldProvider
    Inherits systembase.table.CButtonFieldProvider
    Private imageFieldKey As String

    ''' <summary>
    ''' Takes the same key as the load button, naming the field that this provider empties.
    ''' </summary>
    Public Sub New(ByVal key As String)
        MyBase.New("ｸﾘｱ")
        Me.imageFieldKey = key
    End Sub

    Public Overrides Sub FieldInitialize(ByVal field As systembase.table.UTable.CField)
        'ボタンをクリックした場合のイベントハンドラを設定する
        AddHandler field.ButtonClick, AddressOf _ImageClearButtonClick

        MyBase.FieldInitialize(field)
    End Sub

    Private Sub _ImageClearButtonClick(ByVal sender As Object)
        Dim field As CField = sender
        Dim imageField As systembase.common.CInputField = field.Record.Fields(Me.imageFieldKey)
        If imageField.IsNull(Nothing) Then
            Return '既に値が入っていないなら何もしない
        Else
            ' The text value is cleared first, then CommitImage receives Nothing so the committed
            ' image matches the now empty field.
            imageField.Value = Nothing
            Dim properties As ElementProperties = MPropertyUtil.GetProperties(field)
            properties.CommitImage(Me.imageFieldKey, Nothing)
        End If
    End Sub
End Class

Public Class CImageThumbnailFieldProvider
    Inherits systembase.table.CFieldProvider
    Private imageFieldKey As Object

    ''' <summary>
    ''' レポートデザインのイメージテーブルを検索する時のキーを指定します。
    ''' </summary>
    ''' <param name="key">イメージテーブルの検索キーとなる値を取得するカラムの名前</param>
    Public Sub New(ByVal key As Object)
        MyBase.new()
        Me.imageFieldKey = key
    End Sub

    ''' <summary>
    ''' フィールドの内容を描画します。
    ''' </summary>
    ''' <param name="g">描画オブジェクト</param>
    ''' <param name="field">描画するフィールドのモデル</param>
    ''' <param name="s">フィールドの動的設定</param>
    ''' <param name="rect">描画エリア</param>
    ''' <param name="alter">行が交互色変更の対象である場合、true。</param>
    Protected Overrides Sub renderForeground(ByVal g As System.Drawing.Graphics _
        , ByVal field As systembase.table.UTable.CField _
        , ByVal s As systembase.table.UTable.CDynamicSetting _
        , ByVal rect As System.Drawing.Rectangle _
        , ByVal alter As Boolean)
        Dim table As UPropertyTable = field.Table '親テーブル
        Dim properties As ElementProperties = MPropertyUtil.GetProperties(field)
        'PropertyがNULLの場合もあるので要注意
        Dim thumbImage As Image = table.Controller.Env.ReportDesign.GetImage(properties.Desc, Me.imageFieldKey)
        If thumbImage IsNot Nothing Then
            '画面出力用に縮小する
            Dim ratio As Double = Math.Min(1, Math.Min(rect.Width / thumbImage.Width, rect.Height / thumbImage.Height))
            Dim width As Integer = thumbImage.Width * ratio
            Dim height As Integer = thumbImage.Height * ratio
            ' The leftover space is split evenly to centre the image; in the example x = rect.X +
            ' 0 and y = rect.Y + (50 - 10) / 2 = rect.Y + 20.
            Dim x As Integer = rect.X + (rect.Width - width) / 2
            Dim y As Integer = rect.Y + (rect.Height - height) / 2

            g.DrawImage(thumbImage, x, y, width, height)
        Else
            ' With no image found, a gray diagonal from top-left to bottom-right marks the empty
            ' cell.
            g.DrawLine(Pens.Gray, rect.Left, rect.Top, rect.Right, rect.Bottom)
        End If
    End Sub

End Class
