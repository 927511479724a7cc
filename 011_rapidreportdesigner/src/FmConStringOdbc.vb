''' <summary>
''' Lets the user build an ODBC connection string from a data source name, database, user ID and
''' password, and returns it through Result. An initial string passed to the constructor is parsed
''' on Load to prefill the fields and preselect its DSN. The DSN list is read from both the per-user
''' and machine-wide ODBC registry hives, and the list can be refreshed after the system ODBC
''' settings have been edited. OK assembles a new string and closes the form, while Cancel closes it
''' and leaves Result as Nothing.
''' </summary>
Public Class FmConStringOdbc
    ''' <summary>
    ''' Holds the string given to the parameterized constructor, which is read only in Load for
    ''' prefilling; it stays Nothing with the parameterless constructor.
    ''' </summary>
    Dim _conString As String
    ''' <summary>
    ''' Stays Nothing unless OK is pressed, so the caller can detect a cancel or a window close by
    ''' checking for Nothing after the form closes.
    ''' </summary>
    Public Result As ResultClass = Nothing
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="conString"></param>
    Public Sub New(conString As String)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _conString = conString

    End Sub
    ''' <summary>
    ''' オープン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub FmConStringOdbc_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim defaultDsn As String = Nothing
        ' A string that fails to parse is ignored, so the form simply opens with empty fields.
        If Not String.IsNullOrEmpty(_conString) Then
            Try
                Dim builder As New System.Data.Odbc.OdbcConnectionStringBuilder(_conString)
                defaultDsn = builder.Dsn
                ' Each optional key is copied only when present, so missing keys leave their text
                ' boxes unchanged.
                If builder.ContainsKey("database") Then
                    TxtDatabase.Text = builder("database")
                End If
                If builder.ContainsKey("uid") Then
                    TxtUid.Text = builder("uid")
                End If
                If builder.ContainsKey("pwd") Then
                    TxtPwd.Text = builder("pwd")
                End If
            Catch ex As Exception
            End Try
        End If
        ' Runs even without an initial string, so the combo box is always filled when the form
        ' opens.
        _UpdateDsnList(defaultDsn)

    End Sub
    ''' <summary>
    ''' DSNリスト更新
    ''' </summary>
    ''' <param name="v"></param>
    Private Sub _UpdateDsnList(v As String)
        ' User DSNs are added before system DSNs, so a name defined in both hives appears twice,
        ' and IndexOf selects the user entry.
        Dim dsns As New List(Of String)
        Try
            ' If the hive key is missing, the loop throws inside the Try and this hive adds
            ' nothing, while the other hive is still read.
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\ODBC\ODBC.INI")
                For Each name As String In key.GetSubKeyNames()
                    Using subKey As Microsoft.Win32.RegistryKey = key.OpenSubKey(name)
                        If subKey.GetValue("Driver") IsNot Nothing Then
                            dsns.Add(name)
                        End If
                    End Using
                Next name
            End Using
        Catch ex As Exception
        End Try
        Try
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\ODBC\ODBC.INI")
                For Each name As String In key.GetSubKeyNames()
                    Using subKey As Microsoft.Win32.RegistryKey = key.OpenSubKey(name)
                        If subKey.GetValue("Driver") IsNot Nothing Then
                            dsns.Add(name)
                        End If
                    End Using
                Next name
            End Using
        Catch ex As Exception
        End Try
        ' The text is cleared first, so a name that is not found in the new list leaves the combo
        ' box empty.
        CmbDsn.Text = Nothing
        CmbDsn.Items.Clear()
        CmbDsn.Items.AddRange(dsns.ToArray)
        If Not String.IsNullOrEmpty(v) AndAlso dsns.Contains(v) Then
            CmbDsn.SelectedIndex = dsns.IndexOf(v)
        End If
    End Sub
    ''' <summary>
    ''' DSN設定クリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnDsnSetting_Click(sender As Object, e As EventArgs) Handles BtnDsnSetting.Click
        ' Opens the ODBC Data Source Administrator without waiting, so the list changes only when
        ' the user presses refresh.
        System.Diagnostics.Process.Start("control.exe", "odbccp32.cpl")
    End Sub
    ''' <summary>
    ''' DSNリスト更新クリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnDsnUpdate_Click(sender As Object, e As EventArgs) Handles BtnDsnUpdate.Click
        ' Passing the current text keeps that DSN selected after the refresh, as long as it still
        ' exists.
        _UpdateDsnList(CmbDsn.Text)
    End Sub
    ''' <summary>
    ''' OKボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Dim builder As New System.Data.Odbc.OdbcConnectionStringBuilder()
        ' Empty fields are skipped so their keys are left out, for example filling only the DSN
        ' and user ID yields a string with just those two keys.
        If Not String.IsNullOrEmpty(CmbDsn.Text) Then builder.Dsn = CmbDsn.Text
        If Not String.IsNullOrEmpty(TxtDatabase.Text) Then builder("database") = TxtDatabase.Text
        If Not String.IsNullOrEmpty(TxtUid.Text) Then builder("uid") = TxtUid.Text
        If Not String.IsNullOrEmpty(TxtPwd.Text) Then builder("pwd") = TxtPwd.Text
        Me.Result = New ResultClass
        Me.Result.ConString = builder.ToString
        Me.Close()
    End Sub
    ''' <summary>
    ''' キャンセルボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' 戻り値クラス
    ''' </summary>
    Public Class ResultClass
        Public ConString As String
    End Class
End Class
