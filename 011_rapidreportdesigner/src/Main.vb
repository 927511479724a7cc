' Starts the report designer. It initializes the framework and styles, parses the command line,
' then loads the saved state, extension settings, extension assemblies, the main setting file and
' a default report design into an Environment, and runs the designer form. A load failure never
' stops startup; it is added to a startup log, shown in a dialog when errors exist unless the
' settings skip it. After the form closes, settings are written back to save.json; an unhandled
' exception instead offers to save the open design and appends details to error.log.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports jp.co.systembase.report
Imports systembase.common.Json
Imports systembase.common
Imports systembase.common.Style

Public Module Main

    Public Sub Main()
        DesignerMain(My.Application.CommandLineArgs)
    End Sub

    Public Sub DesignerMain(ByVal args As ReadOnlyCollection(Of String))
        MFramework.InitializeFramework()
        initializeApplication()

        FrameworkSettings.MFrameworkSettings.NewLineByAltEnter = True

        '' ファイル名、ディレクトリ名の初期化
        Dim openPath As String = Nothing
        Dim settingFile As String = systembase.common.CommonModule.AppPath() & "\setting.json"
        Dim saveFile As String = systembase.common.CommonModule.AppPath() & "\save.json"
        Dim settingDir As String = systembase.common.CommonModule.AppPath() & "\ext\"
        Dim defaultDesign As String = systembase.common.CommonModule.AppPath() & "\default.rrpt"

        Dim saveDesc As Hashtable = Nothing
        Dim settingDescs As New List(Of Hashtable)()
        Dim assemblies As New List(Of Assembly)
        Dim defaultReportDesc As Hashtable = Nothing
        Dim startupLog As New Environment.StartupLogClass

        '' コマンドライン引数の取得
        Dim expectingSetting As Boolean = False
        Dim expectingExtDir As Boolean = False
        ' "-s" makes the next argument the setting file and "-e" the extension directory. A later
        ' flag cancels a pending one, and a trailing flag is ignored. Any other argument becomes
        ' the file to open, and the last such argument wins. Example: "-s a.json b.rrpt" sets
        ' settingFile to a.json and openPath to b.rrpt.
        For Each arg As String In args
            If arg = "-s" Then
                expectingSetting = True
                expectingExtDir = False
            ElseIf arg = "-e" Then
                expectingSetting = False
                expectingExtDir = True
            ElseIf expectingSetting Then
                settingFile = arg
                expectingSetting = False
            ElseIf expectingExtDir Then
                settingDir = arg
                expectingExtDir = False
            Else
                openPath = arg
            End If
        Next

        ' セーブファイルの読み込み
        Try
            ' If the file is missing or fails to parse, saveDesc stays Nothing and the Environment
            ' receives Nothing.
            If File.Exists(saveFile) Then
                saveDesc = DirectCast(MJson.MakeTree(saveFile), Hashtable)
                startupLog.Messages.Add("セーブファイル: " & saveFile & "を読み込みました")
            End If
        Catch ex As Exception
            startupLog.Errors.Add("セーブファイル: " & saveFile & "の読み込みに失敗しました" + ControlChars.CrLf +
                                  ex.Message)
        End Try

        If Directory.Exists(settingDir) Then
            ' Sorting by path fixes the order of the extension settings. They are added before the
            ' main setting file, which therefore ends up last in settingDescs.
            Dim settingSubFiles As String() = Directory.GetFiles(settingDir, "*.json")
            Array.Sort(settingSubFiles) ' ソートしておく
            For Each settingSubFile As String In settingSubFiles
                Try
                    Dim settingDesc As Hashtable = DirectCast(MJson.MakeTree(settingSubFile), Hashtable)
                    ' "__src" records which file each setting table came from.
                    settingDesc("__src") = settingSubFile
                    settingDescs.Add(settingDesc)
                    startupLog.Messages.Add("設定ファイル: " & settingSubFile & "を読み込みました")
                Catch ex As Exception
                    startupLog.Errors.Add("設定ファイル: " & settingSubFile & "の読み込みに失敗しました" + ControlChars.CrLf +
                                          ex.Message)
                End Try
            Next
            ' DLLs are loaded before EXEs. A file that fails to load is logged and skipped, so the
            ' remaining assemblies still load.
            For Each assemblyFile As String In Directory.GetFiles(settingDir, "*.dll")
                Try
                    assemblies.Add(Assembly.LoadFrom(assemblyFile))
                    startupLog.Messages.Add("アセンブリファイル: " & assemblyFile & "を読み込みました")
                Catch ex As Exception
                    startupLog.Errors.Add("アセンブリファイル: " & assemblyFile & "の読み込みに失敗しました" + ControlChars.CrLf +
                                          ex.Message)
                End Try
            Next
            For Each assemblyFile As String In Directory.GetFiles(settingDir, "*.exe")
                Try
                    assemblies.Add(Assembly.LoadFrom(assemblyFile))
                    startupLog.Messages.Add("アセンブリファイル: " & assemblyFile & "を読み込みました")
                Catch ex As Exception
                    startupLog.Errors.Add("アセンブリファイル: " & assemblyFile & "の読み込みに失敗しました" + ControlChars.CrLf +
                                          ex.Message)
                End Try
            Next
        End If

        Try
            If File.Exists(settingFile) Then
                Dim settingDesc As Hashtable = DirectCast(MJson.MakeTree(settingFile), Hashtable)
                settingDesc("__src") = settingFile
                settingDescs.Add(settingDesc)
                startupLog.Messages.Add("設定ファイル: " & settingFile & "を読み込みました")
            End If
        Catch ex As Exception
            startupLog.Errors.Add("設定ファイル: " & settingFile & "の読み込みに失敗しました" + ControlChars.CrLf +
                                  ex.Message)
        End Try
        If File.Exists(defaultDesign) Then
            Try
                defaultReportDesc = MJson.MakeHash(defaultDesign)
                ' The default design has its trial element removed before it reaches the
                ' Environment.
                DesignerUtil.RemoveTrialElement(defaultReportDesc)
                startupLog.Messages.Add("デフォルト帳票定義ファイル: " & defaultDesign & "を読み込みました")
            Catch ex As Exception
                startupLog.Errors.Add("デフォルト帳票定義ファイル: " & defaultDesign & "の読み込みに失敗しました" + ControlChars.CrLf +
                                      ex.Message)
            End Try
        End If

        Dim env As New Environment(startupLog,
                                   assemblies,
                                   settingDescs,
                                   saveDesc,
                                   defaultReportDesc)
        ' Messages alone never open the dialog. It appears only when at least one error was logged
        ' and SkipStartupLog is off.
        If Not env.DesignerSetting.SkipStartupLog AndAlso env.StartupLog.Errors.Count > 0 Then
            Dim fmLog As New FmStartupLog(env)
            fmLog.ShowDialog()
        End If

        '' ライセンスキーの検証
        ' "license"というファイルが実行フォルダにあれば、これを検証する
        ' 正式なライセンスキーであれば、環境にキーを設定する
        Dim licenseFile As String = systembase.common.CommonModule.AppPath() & "\license"
        ' The first line of the UTF-8 file is taken as the serial number and the second as the
        ' key. A missing line leaves that value Nothing. Only OBSOLETE and VALID store the serial
        ' number, and OBSOLETE also warns that the key has expired. Other results change nothing.
        If File.Exists(licenseFile) Then
            Using freader As New StreamReader(licenseFile, Text.Encoding.UTF8)
                Dim serialNo As String = Nothing
                Dim licenceKey As String = Nothing
                If Not freader.EndOfStream Then
                    serialNo = freader.ReadLine()
                End If
                If Not freader.EndOfStream Then
                    licenceKey = freader.ReadLine()
                End If
                Select Case env.Regist(serialNo, licenceKey)
                    Case Environment.ERegistResult.OBSOLETE
                        env.SerialNo = serialNo
                        MessageBox.Show("登録したキーの有効期限が切れています" & vbCrLf &
                                        "Standard版を引き続きご利用いただくには、キーの購入が必要です")
                    Case Environment.ERegistResult.VALID
                        env.SerialNo = serialNo
                End Select
            End Using
        End If

        Try
            Dim designerController As New Controller(env)
            ' Application.Run blocks until the designer form closes. Only then are settings
            ' refreshed and written to the same save.json read at startup.
            Application.Run(New FmDesigner(designerController, openPath))
            '' 設定値をファイル出力する
            Try
                designerController.Env.UpdateSettingDesc()
                MJson.WriteTree(designerController.Env.SettingDesc, systembase.common.CommonModule.AppPath() & "\save.json")
            Catch ex As Exception
                ' A save failure only shows this message and does not reach the outer handler.
                MessageBox.Show("設定ファイルの保存に失敗しました")
            End Try
        Catch ex As Exception
            ' Failures from the Controller constructor or the running form land here. The recovery
            ' save and the log write each have their own handler, so a failure in one does not
            ' stop the other.
            MessageBox.Show("エラーが発生しました")
            Try
                '' エラーが発生中の場合にでも可能な限り編集中の情報を書き込む
                If env.ReportDesign IsNot Nothing Then
                    Dim dlg As New SaveFileDialog()
                    dlg.AddExtension = True
                    dlg.Title = "編集中のファイルを保存できます（元のファイルは上書きしないことをお勧めします）"
                    dlg.Filter = "レポート(*.rrpt)|*.rrpt|レポート(*.json)|*.json"
                    dlg.InitialDirectory = System.Environment.CurrentDirectory
                    If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        MJson.WriteTree(env.ReportDesign.Desc, dlg.FileName)
                    End If
                    dlg = Nothing
                End If
            Catch getEx As Exception

            End Try
            '' 可能であればログファイルに書き出す
            Try
                ' Opened in append mode, so error.log accumulates entries across runs. The inner
                ' exception follows a separator only when one exists.
                Using sTream As New StreamWriter(systembase.common.CommonModule.AppPath() & "\error.log", True)
                    sTream.WriteLine(ex.Message)
                    sTream.WriteLine(ex.StackTrace)
                    If ex.InnerException IsNot Nothing Then
                        sTream.WriteLine("-----------")
                        sTream.WriteLine(ex.InnerException.Message)
                        sTream.WriteLine(ex.InnerException.StackTrace)
                    End If
                End Using
            Catch printEx As Exception

            End Try
        End Try

    End Sub

    Private Sub initializeApplication()
        Try
            ' If style.json is missing or unreadable, an empty Hashtable is loaded as the style
            ' source instead.
            MStyle.Load(systembase.common.CommonModule.AppPath() & "\style.json")
        Catch ex As Exception
            MStyle.Load(New Hashtable)
        End Try

        FrameworkSettings.MFrameworkSettings.DropDownValidateMode = MEnum.EDropDownValidateMode.GroupNumberKeyOnly
        FrameworkSettings.MFrameworkSettings.MultiLineEditDialog = False
    End Sub

End Module
