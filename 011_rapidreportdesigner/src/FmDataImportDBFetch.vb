' A dialog in which the user chooses which columns of a database query to import, optionally
' renames them by case conversion, caps the row count, then runs the query through OLE DB or ODBC
' and passes the column names and stringified rows to DataImport.Store. Load fills the grid from
' DbSetting.SchemaTable. From then on the grid's fetch, col_name, col_name_org and col_type fields
' are the shared state read by validation, column-list building and row reading. The importer
' constructor presets Step to CANCEL; within this form, only the back button changes Step, to
' DB_QUERY.
Imports systembase.table
Imports systembase.common.Style

Public Class FmDataImportDBFetch

    ''' <summary>
    ''' Must be assigned before the form loads, because Load reads GetTitle and DbSetting from it at
    ''' once; the parameterless constructor leaves it Nothing.
    ''' </summary>
    Public DataImport As DataImportBase

    ''' <summary>
    ''' Last accepted row cap, used to restore the text box when invalid input is entered and
    ''' compared against the row count in both fetch loops.
    ''' </summary>
    Private _MaxRecordCount As Integer

    Public Sub New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Sub New(ByVal importer As DataImportBase)

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.DataImport = importer

        ' 次の処理へ遷移しない
        DataImport.Step = DataImportBase.EStep.CANCEL
    End Sub

    Private Sub FmFetchData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' タイトル設定
        Me.Text = "データベースから取得(列定義) " & DataImport.GetTitle()

        '------------------------------
        ' コンボボックス初期化
        '------------------------------
        '列名変換 コンボボックス
        CmbTransColNames.Items.Add("変換しない")
        CmbTransColNames.Items.Add("全て小文字")
        CmbTransColNames.Items.Add("全て大文字")
        CmbTransColNames.Items.Add("キャメルケース(先頭小文字)")
        CmbTransColNames.Items.Add("キャメルケース(先頭大文字)")
        ' The fetch mode comes from the index, not the text: CmbTransColNames_SelectedIndexChanged
        ' maps indexes 1 to 4 to these entries in this order, so reordering or inserting items
        ' changes the mapping. Setting index 0 here runs that handler while the grid is still
        ' empty.
        CmbTransColNames.SelectedIndex = 0

        '-----------------------------
        ' レコード数上限初期化
        '-----------------------------
        Me.TxtMaxRecordCount.Text = 200
        ' The text box and the field must start equal, since invalid input reverts the box to this
        ' field.
        _MaxRecordCount = 200

        '-----------------------------
        ' テーブル レイアウト初期化
        '-----------------------------
        '入力 テーブルデータ
        Dim input As New UInputTable.InputRecordProvider

        'テーブル レイアウト生成
        Dim b As New CLayoutBuilder

        'NO
        input.AddField("no", New CCaptionFieldProvider("No", True), b.Next).Setting.HorizontalAlignment = UTable.EHAlign.CENTER

        '取得
        input.AddField("fetch", New CCheckFieldProvider("取得"), b.Next).Setting.HorizontalAlignment = UTable.EHAlign.CENTER

        '列名
        input.AddField("col_name", New CFieldProvider("列名"), b.Next)

        '型
        input.AddField("col_type_name", New CFieldProvider("型"), b.Next)

        '列名(変換前)
        input.AddField("col_name_org", New CFieldProvider())

        '列型
        input.AddField("col_type", New CFieldProvider())

        b = Nothing

        TblCols.Content.SetRecordProvider(input)

        ' キャプション生成
        TblCols.CreateCaption()

        ' 行幅設定
        TblCols.Cols.SetSize(30, 40, 300, 200)

        ' ヘッダー設定
        TblCols.HeaderContent.Setting = MStyle.GetTableSetting("_table_header")
        TblCols.HeaderContent.BorderSetting = MStyle.GetTableBorderSetting("_table_header_border")

        '-----------------------------
        ' デフォルト表示
        '-----------------------------
        Dim list As New List(Of String)
        Dim row As DataRow
        ' The schema table can list a ColumnName more than once; only its first occurrence becomes
        ' a grid row. Every row starts checked, with its shown name equal to the original.
        For Each row In DataImport.DbSetting.SchemaTable.Rows
            If list.Contains(row("ColumnName")) = False Then
                Dim record As UTable.CRecord = TblCols.Content.AddRecord

                record.Fields!fetch.Value = True
                record.Fields!col_name.Value = row!ColumnName
                record.Fields!col_name_org.Value = row!ColumnName
                ' DataType holds a Type object: its Name is shown, while the Type itself is kept
                ' for _RegularizeColValue to branch on.
                record.Fields!col_type_name.Value = row!DataType.Name
                record.Fields!col_type.Value = row!DataType

                ' リストへ追加
                list.Add(row!ColumnName)
            End If
        Next

    End Sub

    '-----------------------------
    ' テーブル レイアウト更新時
    '-----------------------------
    Private Sub TblCols_LayoutUpdating(ByVal table As UTable) Handles TblCols.LayoutUpdating
        'No の更新
        Dim num As Integer = 1
        Dim record As UTable.CRecord
        ' Renumbers every row on each layout update, so three rows always read 1, 2, 3 in their
        ' current order.
        For Each record In TblCols.Content.Records
            record.Fields!no.Value = num
            num += 1
        Next
    End Sub

    '-----------------------------
    ' [列名変換] 選択済みインデックス変更後
    '-----------------------------
    Private Sub CmbTransColNames_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbTransColNames.SelectedIndexChanged
        Using TblCols.RenderBlock()
            Dim record As UTable.CRecord
            For Each record In TblCols.Content.Records
                ' Each conversion starts from col_name_org, so switching modes never compounds,
                ' and whatever col_name held before is replaced.
                Select Case CmbTransColNames.SelectedIndex
                    Case 1
                        record.Fields!col_name.Value = record.Fields!col_name_org.Value.toLower()
                    Case 2
                        record.Fields!col_name.Value = record.Fields!col_name_org.Value.toUpper()
                    Case 3
                        record.Fields!col_name.Value = _TransToLowerCamelCase(record.Fields!col_name_org.Value)
                    Case 4
                        record.Fields!col_name.Value = _TransToUpperCamelCase(record.Fields!col_name_org.Value)
                    Case Else
                        record.Fields!col_name.Value = record.Fields!col_name_org.Value
                End Select
            Next
        End Using
    End Sub

    '-----------------------------
    ' レコード数上限 数値入力チェック
    '-----------------------------
    Private Sub TxtMaxRecordCount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMaxRecordCount.Validated
        ' Runs only after focus leaves the box; text that is not numeric, or whose number does not
        ' fit an Integer (e.g. "9e9"), reverts to the last accepted value.
        If IsNumeric(TxtMaxRecordCount.Text) = False OrElse Math.Abs(CDbl(TxtMaxRecordCount.Text)) > Integer.MaxValue Then
            TxtMaxRecordCount.Text = _MaxRecordCount
            Exit Sub
        End If

        ' The text is converted implicitly to Integer, so "12.7" becomes 13. Zero and negative
        ' values are accepted too; the fetch loops test for equality only after adding a row, so
        ' such a cap never matches and every row is read.
        _MaxRecordCount = TxtMaxRecordCount.Text
    End Sub

    '-----------------------------
    ' キャメルケース(先頭小文字)
    '-----------------------------
    Private Function _TransToLowerCamelCase(ByVal v As String) As String
        ' _ で分解する
        Dim parts() As String = v.Split("_"c)
        ' Starting as Nothing marks that no part has been taken yet. The first non-empty part is
        ' lowercased and later ones capitalized: "user_ID_no" gives "userIdNo". Empty parts from
        ' doubled or leading underscores are skipped, so "__a" gives "a", and an empty or
        ' all-underscore name returns Nothing.
        Dim value As String = Nothing

        For Each part As String In parts
            If part.Length > 0 Then
                If value Is Nothing Then
                    value = part.ToLower()
                Else
                    value = value & part.Substring(0, 1).ToUpper()
                    If part.Length > 1 Then
                        value = value & part.Substring(1).ToLower()
                    End If
                End If
            End If
        Next

        Return value
    End Function

    '-----------------------------
    ' キャメルケース(先頭大文字)
    '-----------------------------
    Private Function _TransToUpperCamelCase(ByVal v As String) As String
        ' _ で分解する
        Dim parts() As String = v.Split("_"c)
        ' Concatenating onto Nothing acts as an empty string, so every non-empty part is
        ' capitalized: "user_ID_no" gives "UserIdNo". An empty or all-underscore name returns
        ' Nothing.
        Dim value As String = Nothing

        For Each part As String In parts
            If part.Length > 0 Then
                value = value & part.Substring(0, 1).ToUpper()
                If part.Length > 1 Then
                    value = value & part.Substring(1).ToLower()
                End If
            End If
        Next

        Return value
    End Function

    '-----------------------------
    ' 列定義のみ取得
    '-----------------------------
    Private Sub ChkOnlySchema_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkOnlySchema.CheckedChanged
        ' In schema-only mode no rows are read, so the cap has no effect and is disabled.
        TxtMaxRecordCount.Enabled = Not ChkOnlySchema.Checked
    End Sub

    '-----------------------------
    ' データ取得クリック
    '-----------------------------
    Private Sub BtnFetchData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExecute.Click

        ' 入力チェック
        If _validate() = False Then
            ' When duplicate names are found, no query runs and the form stays open.
            Exit Sub
        End If

        ' 種別判定
        Select Case DataImport.DbSetting.ProviderType
            Case DataImportBase.EProviderType.OLE
                ' OLE
                _FetchDataOle()
            Case DataImportBase.EProviderType.ODBC
                ' ODBC
                _FetchDataOdbc()
        End Select
    End Sub

    '-----------------------------
    ' 入力チェック
    '-----------------------------
    Private Function _validate() As Boolean
        ' Compares each pair of checked rows once. Unchecked rows are skipped because they are not
        ' exported. After "all lowercase", for example, "Name" and "NAME" both become "name" and
        ' are rejected if both are checked.
        For i As Integer = 0 To TblCols.Content.Records.Count - 2
            Dim orgRecord As UTable.CRecord = TblCols.Content.Records(i)
            If orgRecord.Fields!fetch.Value Then
                For ii As Integer = i + 1 To TblCols.Content.Records.Count - 1
                    Dim targetRecord As UTable.CRecord = TblCols.Content.Records(ii)
                    If targetRecord.Fields!fetch.Value And orgRecord.Fields!col_name.Value = targetRecord.Fields!col_name.Value Then
                        MessageBox.Show("列名が重複しているため、データ取得できません", "確認")
                        Return False
                    End If
                Next
            End If
        Next

        Return True
    End Function

    '-----------------------------
    ' DB情報取得(OLE)
    '-----------------------------
    Private Sub _FetchDataOle()
        ' The inner Finally restores the cursor whether or not an error occurs. The outer Catch
        ' reports any failure, including one thrown by Store, and leaves the form open without
        ' closing it.
        Try
            Try

                Dim count As Integer = 0
                Me.Cursor = Cursors.WaitCursor

                ' 取得結果
                Dim value As New Hashtable
                ' The column list and each data row use the same checked filter and the same grid
                ' order, so item i of each row belongs to cols(i).
                value("cols") = _CreateCols()
                value("data") = New ArrayList

                ' 取得フラグ
                If ChkOnlySchema.Checked = False Then
                    ' コネクションプール リリース
                    System.Data.OleDb.OleDbConnection.ReleaseObjectPool()

                    ' データベース取得
                    Using con As New Data.OleDb.OleDbConnection()
                        ' コネクション文字列
                        con.ConnectionString = DataImport.DbSetting.ConString

                        ' データベース接続
                        con.Open()

                        ' クエリ実行
                        Dim command As New Data.OleDb.OleDbCommand()
                        command.Connection = con
                        command.CommandText = DataImport.DbSetting.Query

                        ' データ取得
                        Using reader As IDataReader = command.ExecuteReader()
                            Do While reader.Read()
                                ' 列データ生成
                                Dim colsData As New ArrayList
                                For Each targetRecord As UTable.CRecord In TblCols.Content.Records
                                    If Not targetRecord.Fields!fetch.Value Then
                                        Continue For
                                    End If
                                    ' The reader is indexed by the original source name, because
                                    ' the converted col_name may not exist in the result set; the
                                    ' stored Type chooses the conversion.
                                    colsData.Add(_RegularizeColValue(reader(CStr(targetRecord.Fields!col_name_org.Value)), targetRecord.Fields!col_type.Value))
                                Next

                                ' 列データ設定
                                value("data").Add(colsData)

                                ' レコードカウント
                                count += 1

                                ' レコード数上限
                                If value("data").Count = _MaxRecordCount Then
                                    Exit Do
                                End If
                            Loop
                        End Using
                    End Using

                End If

                ' 保存
                DataImport.Store(value)

                ' 情報表示
                MessageBox.Show(count & "件取得しました", "確認")

                ' Closing here leaves Step untouched by this form.
                Me.Close()

            Finally
                Me.Cursor = Cursors.Default
            End Try
        Catch ex As Exception
            MessageBox.Show("エラーが発生しました" & vbCrLf & ex.Message)
        End Try
    End Sub

    '-----------------------------
    ' DB情報取得(ODBC)
    '-----------------------------
    Private Sub _FetchDataOdbc()
        ' Mirrors _FetchDataOle line for line, except for the ODBC connection and command classes;
        ' the two must match for both providers to give the same Store input.
        Try
            Try

                Dim count As Integer = 0
                Me.Cursor = Cursors.WaitCursor

                ' 取得結果
                Dim value As New Hashtable
                value("cols") = _CreateCols()
                value("data") = New ArrayList

                ' 取得フラグ
                If ChkOnlySchema.Checked = False Then
                    ' コネクションプール リリース
                    System.Data.Odbc.OdbcConnection.ReleaseObjectPool()

                    ' データベース取得
                    Using con As New Data.Odbc.OdbcConnection()
                        ' コネクション文字列
                        con.ConnectionString = DataImport.DbSetting.ConString

                        ' データベース接続
                        con.Open()

                        ' クエリ実行
                        Dim command As New Data.Odbc.OdbcCommand()
                        command.Connection = con
                        command.CommandText = DataImport.DbSetting.Query

                        ' データ取得
                        Using reader As IDataReader = command.ExecuteReader()
                            Do While reader.Read()
                                ' 列データ生成
                                Dim colsData As New ArrayList
                                For Each targetRecord As UTable.CRecord In TblCols.Content.Records
                                    If Not targetRecord.Fields!fetch.Value Then
                                        Continue For
                                    End If
                                    colsData.Add(_RegularizeColValue(reader(CStr(targetRecord.Fields!col_name_org.Value)), targetRecord.Fields!col_type.Value))
                                Next

                                ' 列データ設定
                                value("data").Add(colsData)

                                ' レコードカウント
                                count += 1

                                ' レコード数上限
                                If value("data").Count = _MaxRecordCount Then
                                    Exit Do
                                End If
                            Loop
                        End Using
                    End Using

                End If

                ' 保存
                DataImport.Store(value)

                ' 情報表示
                MessageBox.Show(count & "件取得しました", "確認")

                Me.Close()

            Finally
                Me.Cursor = Cursors.Default
            End Try
        Catch ex As Exception
            MessageBox.Show("エラーが発生しました" & vbCrLf & ex.Message)
        End Try
    End Sub

    '-----------------------------
    ' テーブル列定義生成
    '-----------------------------
    Private Function _CreateCols() As ArrayList
        ' Holds the possibly converted display names of checked rows in grid order, which matches
        ' the value order in _FetchDataOle and _FetchDataOdbc.
        Dim value As New ArrayList
        For Each targetRecord As UTable.CRecord In TblCols.Content.Records
            If Not targetRecord.Fields!fetch.Value Then
                Continue For
            End If
            value.Add(targetRecord.Fields!col_name.Value)
        Next

        Return value
    End Function

    '-----------------------------
    ' 値 正規化
    '-----------------------------
    Private Function _RegularizeColValue(ByVal value As Object, ByVal colType As Type) As String
        ' Any conversion exception returns Nothing, the same as a database null, so an
        ' unconvertible value becomes an empty entry rather than stopping the fetch.
        Try
            ' ナル チェック
            If value Is Nothing OrElse value Is System.DBNull.Value Then
                Return Nothing
            End If

            Dim s As String
            If colType Is GetType(String) Then
                ' 文字列

                ' 改行文字の正規化
                s = PreviewDataUtil.RegularizeCRLF(CType(value, String))

                ' 数値判定
                If IsNumeric(s) Then
                    ' 0始まりなどの桁数ゼロの数値形式文字列判定
                    Return "'" & s
                End If

                Return s

            ElseIf colType Is GetType(Boolean) Then
                ' 真偽

                ' 数値変換
                If CBool(value) Then
                    ' The Integer result is converted to the String return type, giving "1" or
                    ' "0".
                    Return 1
                Else
                    Return 0
                End If

            ElseIf colType Is GetType(DateTime) Then
                ' 日付

                Dim d As DateTime = CType(value, DateTime)

                ' Only an exact midnight (zero hours, minutes, seconds and milliseconds) drops the
                ' time; one millisecond later the full form is used. The "/" in the format is
                ' replaced by the current culture's date separator.
                If d.Hour = 0 And d.Minute = 0 And d.Second = 0 And d.Millisecond = 0 Then
                    Return d.ToString("yyyy/MM/dd")
                Else
                    Return d.ToString("yyyy/MM/dd HH:mm:ss")
                End If

            ElseIf colType Is GetType(Byte()) Then
                ' バイナリ

                Return Nothing

            Else
                ' All other types, numbers included, use their default ToString, so the formatting
                ' follows the current culture.
                Return value.ToString()
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '-----------------------------
    ' [戻る]クリック
    '-----------------------------
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        ' Overrides the CANCEL preset by the constructor, so closing by this button alone signals
        ' a return to the query step.
        DataImport.Step = DataImportBase.EStep.DB_QUERY
        Me.Close()
    End Sub
End Class
