' Shows a dialog where the user picks an OLE DB or ODBC connection string and writes an SQL query.
' It hands the result back through the shared DataImport object: DbSetting holds the setting and
' Step holds the outcome. The constructor preloads any earlier setting, then clears it and sets
' Step to CANCEL, so closing the window by any route other than Next or Cancel reads as a cancel.
' Next checks the input, builds a DBSettingClass, refreshes its schema, adds the entries to
' history and sets DB_FETCH. A side table of recent queries feeds TxtQuery, and _LoadRecentFlag
' with _UndoEditQuery lets its footer button restore the last hand-typed query.
Imports systembase.table
Imports System.Data.OleDb
Imports System.IO

Public Class FmDataImportDB
    Public DataImport As DataImportBase
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    Public Sub New(ByVal dataImport As DataImportBase)
        MyBase.New()
        InitializeComponent()

        Me.DataImport = dataImport
        ' CANCEL stays in place unless Next succeeds (DB_FETCH) or the Cancel button runs (START),
        ' so closing from the title bar leaves CANCEL.
        Me.DataImport.Step = DataImportBase.EStep.CANCEL
        TblRecentQueries.KeyboardOperation.TabBehavior = CKeyboardOperation.EBehavior.LOOP_RECORD

        Text = "データベースから取得 " & Me.DataImport.GetTitle()

        Try
            If Me.DataImport.DbSetting IsNot Nothing Then
                Select Case Me.DataImport.DbSetting.ProviderType
                    Case DataImportBase.EProviderType.OLE
                        TabProvider.SelectedTab = TabOLE
                        CmbConStringOle.Text = Me.DataImport.DbSetting.ConString
                    Case DataImportBase.EProviderType.ODBC
                        TabProvider.SelectedTab = TabODBC
                        CmbConStringOdbc.Text = Me.DataImport.DbSetting.ConString
                End Select
                TxtQuery.Text = Me.DataImport.DbSetting.Query
                ' Setting TxtQuery here does not update the undo text through TextChanged, because
                ' _LoadRecentFlag starts True. That matters because the handler uses
                ' _UndoButtonField, which Load has not created yet, so the undo text is seeded by
                ' hand.
                _UndoEditQuery = Me.DataImport.DbSetting.Query
            End If
        Finally
            ' The old setting is cleared even if restoring it throws, so after the dialog
            ' DbSetting is set only when Next has built a new one.
            Me.DataImport.DbSetting = Nothing
            ' From here on, every TextChanged counts as a hand edit.
            _LoadRecentFlag = False
        End Try
        _CloseRecentQueries()
    End Sub

    Private Sub FmQuery_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The connection-string combos offer the history kept in the controller's environment.
        For Each conString As String In DataImport.Controller.Env.RecentConStringsOle
            CmbConStringOle.Items.Add(conString)
        Next

        For Each conString As String In DataImport.Controller.Env.RecentConStringsOdbc
            CmbConStringOdbc.Items.Add(conString)
        Next

        '履歴クエリテーブルのセットアップ
        Dim recentQueryProvider As UInputTable.InputRecordProvider = New UInputTable.InputRecordProvider
        With New CLayoutBuilder
            recentQueryProvider.AddField("query", New CFieldProvider, .Next)
        End With

        With New CLayoutBuilder
            Dim ftrRecord As UTable.CRecord = TblRecentQueries.FooterContent.AddRecord
            ' The undo button stays read-only until a history entry has been loaded into TxtQuery.
            _UndoButtonField = ftrRecord.AddField("undo", New CButtonFieldProvider("元に戻す"), .Next)
            _UndoButtonField.Setting.Editable = UTable.EAllow.READONLY
            ftrRecord.Rows(0).Size = 23
        End With

        With TblRecentQueries.Content
            .SetRecordProvider(recentQueryProvider)
            TblRecentQueries.DefaultGridSize.Row = 64
            TblRecentQueries.Setting.Editable = UTable.EAllow.READONLY
            Using TblRecentQueries.RenderBlock
                For Each sql As String In DataImport.Controller.Env.RecentQueries
                    Dim recentQueryRecord As UTable.CRecord = .AddRecord
                    recentQueryRecord.Fields("query").Value = sql
                Next
                ' The 240-pixel column fits inside the 264 pixels (304 - 40) that TxtQuery gives
                ' up when the history panel opens.
                TblRecentQueries.Cols.SetSize(New Integer() {240})
            End Using
        End With
    End Sub

    Private Sub BtnOleConString_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConStringOle.Click
        ' The call is late-bound through Object, and a Nothing result is treated as the user
        ' cancelling the data-link prompt.
        Dim dl As Object = (New MSDASC.DataLinks).PromptNew()
        If dl IsNot Nothing Then
            CmbConStringOle.Text = dl.ConnectionString
        End If
    End Sub

    Private Sub BtnConStringOdbc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnConStringOdbc.Click
        ' The current ODBC text is passed in so the dialog can start from it, and a Nothing Result
        ' leaves the combo unchanged.
        Dim dlg As FmConStringOdbc = New FmConStringOdbc(CmbConStringOdbc.Text)
        dlg.ShowDialog()
        If dlg.Result IsNot Nothing Then
            CmbConStringOdbc.Text = dlg.Result.ConString
        End If
    End Sub


    ''' <summary>
    ''' START is set on purpose here, which is different from the CANCEL left behind when the window
    ''' is closed any other way.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        DataImport.DbSetting = Nothing
        DataImport.Step = DataImportBase.EStep.START
        Me.Close()
    End Sub

    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click
        ' The tab index decides the provider: 0 runs the OLE path and 1 runs the ODBC path, so
        ' reordering the tabs changes which runs.
        Select Case TabProvider.SelectedIndex
            Case 0
                _ExecuteOle()
            Case 1
                _ExecuteOdbc()
        End Select
    End Sub

    ''' <summary>
    ''' Empty fields stop with a message and focus on the culprit. If UpdateSchemaTable throws, the
    ''' message is shown, the dialog stays open, history is untouched and Step keeps its value,
    ''' while DbSetting still holds the failed setting.
    ''' </summary>
    Private Sub _ExecuteOle()
        If String.IsNullOrEmpty(CmbConStringOle.Text) Then
            MessageBox.Show("接続文字列が入力されていません")
            CmbConStringOle.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(TxtQuery.Text) Then
            MessageBox.Show("SQLが入力されていません")
            TxtQuery.Focus()
            Exit Sub
        End If

        DataImport.DbSetting = New DataImportBase.DBSettingClass(DataImportBase.EProviderType.OLE, CmbConStringOle.Text, TxtQuery.Text)
        Try
            Try
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The inner Finally restores the cursor before the outer Catch shows its error
                ' box.
                DataImport.DbSetting.UpdateSchemaTable()
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
            End Try

            ' History is updated only after the schema query succeeds, so failed strings and
            ' queries are never remembered.
            DataImport.Controller.Env.AddToRecentConStringOle(DataImport.DbSetting.ConString)
            DataImport.Controller.Env.AddToRecentQuery(DataImport.DbSetting.Query)

            DataImport.Step = DataImportBase.EStep.DB_FETCH
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("エラーが発生しました" & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same as _ExecuteOle, except it uses the ODBC provider type and the ODBC history
    ''' list.
    ''' </summary>
    Private Sub _ExecuteOdbc()
        If String.IsNullOrEmpty(CmbConStringOdbc.Text) Then
            MessageBox.Show("接続文字列が入力されていません")
            CmbConStringOdbc.Focus()
            Exit Sub
        End If
        If String.IsNullOrEmpty(TxtQuery.Text) Then
            MessageBox.Show("SQLが入力されていません")
            TxtQuery.Focus()
            Exit Sub
        End If

        DataImport.DbSetting = New DataImportBase.DBSettingClass(DataImportBase.EProviderType.ODBC, CmbConStringOdbc.Text, TxtQuery.Text)
        Try
            Try
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                DataImport.DbSetting.UpdateSchemaTable()
            Finally
                Me.Cursor = System.Windows.Forms.Cursors.Default
            End Try

            DataImport.Controller.Env.AddToRecentConStringOdbc(DataImport.DbSetting.ConString)
            DataImport.Controller.Env.AddToRecentQuery(DataImport.DbSetting.Query)

            DataImport.Step = DataImportBase.EStep.DB_FETCH
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("エラーが発生しました" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        ' LeaveEdit runs before the file dialog opens, and DialogBlock wraps the modal dialog.
        DataImport.Controller.LeaveEdit()
        Using (DataImport.Controller.DialogBlock)
            Dim fd As SaveFileDialog = New SaveFileDialog
            fd.AddExtension = True
            fd.Filter = "SQLファイル(*.sql)|*.sql"
            fd.InitialDirectory = DataImport.Controller.Env.SqlDirectory
            If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    ' The second argument False overwrites any existing file, and the text is
                    ' written in Shift_JIS to match how BtnLoad reads it.
                    Using writer As StreamWriter = New StreamWriter(fd.FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
                        writer.Write(TxtQuery.Text)
                    End Using

                    ' The folder is remembered only after a successful write, so the next save or
                    ' load starts there.
                    DataImport.Controller.Env.SqlDirectory = System.IO.Path.GetDirectoryName(fd.FileName)
                    MessageBox.Show(fd.FileName & "を保存しました", "確認")
                Catch ex As Exception
                    MessageBox.Show(fd.FileName & "の保存に失敗しました", "確認")
                End Try
            End If
        End Using
    End Sub

    Private Sub BtnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLoad.Click
        Dim fd As OpenFileDialog = New OpenFileDialog
        Using (DataImport.Controller.DialogBlock)
            fd.AddExtension = True
            fd.Filter = "SQLファイル(*.sql)|*.sql|全てのファイル|*.*"
            fd.InitialDirectory = DataImport.Controller.Env.SqlDirectory
            If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    Using reader As StreamReader = New StreamReader(fd.FileName, System.Text.Encoding.GetEncoding("shift_jis"))
                        ' This assignment fires TextChanged with _LoadRecentFlag False, so the
                        ' loaded text becomes the new undo point and the undo button is disabled.
                        TxtQuery.Text = reader.ReadToEnd()
                    End Using

                    DataImport.Controller.Env.SqlDirectory = System.IO.Path.GetDirectoryName(fd.FileName)
                Catch ex As Exception
                    MessageBox.Show(fd.FileName & "の読み込みに失敗しました", "確認")
                End Try
            End If
        End Using
    End Sub

    Private Sub BtnRecentQueries_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRecentQueries.Click
        ' Visibility of the table is the toggle state, and the button caption is kept in step by
        ' the two helpers.
        If TblRecentQueries.Visible Then
            _CloseRecentQueries()
        Else
            _OpenRecentQueries()
        End If
    End Sub

    Private Sub _CloseRecentQueries()
        TblRecentQueries.Visible = False
        TxtQuery.Size = New Size(Me.Width - 40, TxtQuery.Size.Height)
        BtnRecentQueries.Text = "履歴を開く"
    End Sub

    Private Sub _OpenRecentQueries()
        TblRecentQueries.Visible = True
        ' TxtQuery shrinks by 264 pixels more than in _CloseRecentQueries to leave room for the
        ' history table.
        TxtQuery.Size = New Size(Me.Width - 304, TxtQuery.Size.Height)
        BtnRecentQueries.Text = "履歴を閉じる"
    End Sub

    ''' <summary>
    ''' Starts True so that TextChanged events during construction are ignored, and it is True only
    ''' while text is being copied in from history.
    ''' </summary>
    Private _LoadRecentFlag As Boolean = True

    ''' <summary>
    ''' Copying a history entry into TxtQuery with the flag raised keeps _UndoEditQuery at the last
    ''' hand-typed text. For example, typing "SELECT 1" and then entering the history entry "SELECT
    ''' 2" leaves "SELECT 1" ready for undo, and the undo button is enabled.
    ''' </summary>
    Private Sub TblRecentQueries_FieldEnter(ByVal field As systembase.table.UTable.CField) Handles TblRecentQueries.FieldEnter
        If field.Key = "query" Then
            Try
                _LoadRecentFlag = True
                TxtQuery.Text = field.Value
                _UndoButtonField.Setting.Editable = UTable.EAllow.READ_WRITE
            Finally
                _LoadRecentFlag = False
            End Try
        End If
    End Sub

    Private Sub TblRecentQueries_FieldButtonClick(ByVal field As systembase.table.UTable.CField) Handles TblRecentQueries.FieldButtonClick
        If field.Key = "undo" Then
            ' The flag is False here, so TextChanged runs: the restored text becomes the undo
            ' point again and the button returns to read-only.
            TxtQuery.Text = _UndoEditQuery
        End If
    End Sub

    Private Sub TxtQuery_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtQuery.TextChanged
        If Not _LoadRecentFlag Then
            ' Only hand edits and file loads reach this point; text copied from history is
            ' filtered out by the flag.
            _UndoEditQuery = TxtQuery.Text
            Using TblRecentQueries.RenderBlock
                _UndoButtonField.Setting.Editable = UTable.EAllow.READONLY
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Holds the text that undo restores, which is the last query not taken from history.
    ''' </summary>
    Private _UndoEditQuery As String = ""
    ''' <summary>
    ''' Set in Load from the footer record, and Nothing before Load runs.
    ''' </summary>
    Private _UndoButtonField As UTable.CField
End Class
