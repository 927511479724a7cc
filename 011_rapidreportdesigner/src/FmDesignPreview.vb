' Runs the preview window for a report design. It keeps the preview data in
' Controller.Env.PreviewData, a hashtable with "global", "page" and per-group "data" entries. That
' data is edited in three grids and rebuilt into a Report that is filled, paginated and handed to
' the PrintPreview control. Grid edits flow through the DataUpdated handlers into PreviewData,
' then DataModified and Update(False) rebuild the pages. SelectedGroupName decides which group's
' records TblData shows. The nested ReportLogger collects fill/paging and rendering messages,
' which the Rendering and Rendered handlers reset and then print to TxtLog. The form also prints,
' exports pages to PNG, PDF, XLS and XLSX, and saves and loads data files through the Controller.
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Imports System.IO
Imports System.Collections.Generic
Imports System.Text
Imports jp.co.systembase.report.renderer
Imports jp.co.systembase.report.renderer.gdi
Imports jp.co.systembase.report.data
Imports jp.co.systembase.report.renderer.xls
Imports jp.co.systembase.report.renderer.xlsx
Imports jp.co.systembase.report.renderer.pdf
Imports System.Collections
Imports NPOI.XSSF.UserModel
Imports NPOI.SS
Imports iTextSharp.text.pdf


Partial Public Class FmDesignPreview
    Inherits systembase.common.UForm

    ''' <summary>
    ''' Shared with the designer window; the controller constructor registers this form as
    ''' Controller.FmPreview, and FormClosed sets it back to Nothing.
    ''' </summary>
    Public Controller As Controller

    ''' <summary>
    ''' Starts as Nothing, so the first Update always falls back to "[root]" and reloads TblData; it
    ''' must always name an entry of CmbDataGroup.Items after Update.
    ''' </summary>
    Public SelectedGroupName As String = Nothing

    '-------------------------------------------------------------------------------
    ' ■コンストラクタ
    '-------------------------------------------------------------------------------
    '

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。


    End Sub

    ''' <summary>
    ''' Chains to the designer constructor so the components exist before the controller link is
    ''' stored.
    ''' </summary>
    Public Sub New(ByVal controller As Controller)
        Me.New()
        Me.Controller = controller
        Me.Controller.FmPreview = Me
    End Sub

    '-------------------------------------------------------------------------------
    ' ■初期化完了
    '-------------------------------------------------------------------------------
    '
    Private Sub FmDesignPreview_SafeInit(ByVal sender As systembase.common.UForm, ByRef cancel As Boolean) Handles Me.SafeInit
        ' The global and page grids are initialized here, before SafeLoad's DataInit loads hash
        ' data into them.
        TblGlobal.Initialize()
        TblPage.Initialize()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■ロード完了
    '-------------------------------------------------------------------------------
    '
    Private Sub FmDesignPreview_SafeLoad(ByVal sender As systembase.common.UForm) Handles Me.SafeLoad
        ' The disposable RenderBlock holds preview redraws until the data, the printer and all
        ' helper controls are in place.
        Using PrintPreview.RenderBlock()
            ' DataInit runs before the page, multi-page, zoom and search helpers are attached to
            ' PrintPreview.
            DataInit()
            PrintPreviewPage.Init(PrintPreview)
            PrintPreviewMultiPage.Init(PrintPreview)
            PrintPreviewZoom.Init(PrintPreview)
            PrintPreviewSearch.Init(PrintPreview, PrintPreviewSearchPanel)
            ' Mirrors the designer's background checkbox; changing Checked raises CheckedChanged,
            ' which calls UpdateBackgroundImage.
            ChkBackground.Enabled = Controller.FmDesigner.ChkBackground.Enabled
            ChkBackground.Checked = Controller.FmDesigner.ChkBackground.Checked
        End Using
    End Sub

    '-------------------------------------------------------------------------------
    ' ■マウスホイール
    '-------------------------------------------------------------------------------
    '
    Private Sub FmPrintPreview_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        ' While focus is inside the data tab, the wheel belongs to the grids, so the preview
        ' neither scrolls nor zooms.
        If dataTableSelected() Then
            Exit Sub
        End If

        Dim handled As Boolean = False
        ' Only the page box or the zoom box gets the wheel first, and only when it is the focused
        ' control inside SplitContainer3; if it declines, the preview itself scrolls.
        If Me.ActiveControl Is SplitContainer1 AndAlso SplitContainer1.ActiveControl Is SplitContainer3 Then
            If SplitContainer3.ActiveControl Is PrintPreviewPage Then
                handled = PrintPreviewPage.HandleMouseWheelEvent(e)
            ElseIf SplitContainer3.ActiveControl Is PrintPreviewZoom Then
                handled = PrintPreviewZoom.HandleMouseWheelEvent(e)
            End If
        End If
        If Not handled Then
            PrintPreview.HandleMouseWheelEvent(e)
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' ■キー押下
    '-------------------------------------------------------------------------------
    '
    Private Sub FmDesignPreview_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Escape is checked before the grid-focus test so it works from anywhere: the first press
        ' hides an open search panel, and a later press closes the form.
        If e.KeyCode = Keys.Escape Then
            If PrintPreviewSearchPanel.Visible Then
                PrintPreviewSearch.PanelHide()
            Else
                Me.Close()
            End If
        End If

        ' Except for Escape, keys typed into the data grids are not forwarded to the preview.
        If dataTableSelected() Then
            Exit Sub
        End If

        Select Case e.KeyCode
            Case Keys.P
                ' Only Ctrl+P prints; P with no modifier or another modifier falls into this case
                ' and is not forwarded to the preview.
                If e.Modifiers = Keys.Control Then
                    Print()
                End If
            Case Else
                ' Every other key goes to the preview for its own paging and zoom handling.
                PrintPreview.HandleKeyDownEvent(e)
        End Select
    End Sub

    ''' <summary>
    ''' Checks SplitContainer1's active control and each of its parents, and returns True if
    ''' TabControl is one of them; if focus is outside SplitContainer1, the result is False.
    ''' </summary>
    Private Function dataTableSelected() As Boolean
        If Me.ActiveControl Is SplitContainer1 Then
            Dim c As Control = SplitContainer1.ActiveControl
            While Not c Is Nothing
                If c Is Me.TabControl Then
                    Return True
                End If
                c = c.Parent
            End While
        End If
        Return False
    End Function

    '-------------------------------------------------------------------------------
    ' ■データ初期化
    '-------------------------------------------------------------------------------
    '
    Public Sub DataInit()
        ' Update(True) normalizes PreviewData and reloads TblData first, so the global and page
        ' grids below read the normalized hashtable.
        Update(True)

        ' Both the "global" and "page" entries of PreviewData are loaded into their grids on every
        ' DataInit, which discards any edits still in those grids.
        TblGlobal.LoadHashData(Controller.Env.PreviewData.Item("global"))
        TblPage.LoadHashData(Controller.Env.PreviewData.Item("page"))

        ' Refreshes the title to show the current file path and the modified flag.
        UpdateStatus()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■データ変更
    '-------------------------------------------------------------------------------
    '
    Public Sub DataModified()
        ' The flag is set before rebuilding so UpdateStatus appends the "*" marker to the title.
        Controller.Env.PreviewDataModified = True
        ' False keeps TblData as is, because the grids are where the change came from; Update
        ' still reloads TblData if the selected group has disappeared.
        Me.Update(False)
        UpdateStatus()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■外観を更新
    '-------------------------------------------------------------------------------
    '
    Public Sub UpdateAppearance()
        ' Reloads the data grid as well as the pages, so group changes in the design show up in
        ' CmbDataGroup and TblData.
        Me.Update(True)
    End Sub

    '-------------------------------------------------------------------------------
    ' ■更新
    '-------------------------------------------------------------------------------
    '
    Public Sub Update(ByVal updateTblData As Boolean)
        ' Pages are about to be replaced, so the search panel's results are reset first.
        Me.PrintPreviewSearchPanel.Reset()
        Dim data As Hashtable = Controller.Env.PreviewData
        ' Copied to a local because a vanished group forces a table reload even when the caller
        ' passed False.
        Dim _updateTblData As Boolean = updateTblData

        ' "[root]" comes first, followed by every group id found in the design tree.
        Dim ids As List(Of String) = createGroupIdList(Controller.Env.ReportDesign)

        CmbDataGroup.Items.Clear()
        For Each id As String In ids
            CmbDataGroup.Items.Add(id)
        Next
        ' Falls back to "[root]" when nothing is selected yet or the selected group no longer
        ' exists in the design; for example, after group "detail" is removed, the combo shows
        ' "[root]" and TblData reloads from that group.
        If SelectedGroupName Is Nothing OrElse Not CmbDataGroup.Items.Contains(SelectedGroupName) Then
            SelectedGroupName = "[root]"
            _updateTblData = True
        End If
        CmbDataGroup.Text = SelectedGroupName

        ' DataRefact receives the current group ids and returns the hashtable used from here on;
        ' the result is written back to PreviewData at the end even when rendering is blocked.
        data = PreviewDataUtil.DataRefact(data, ids)

        If _updateTblData Then
            TblData.Initialize(data("data")(SelectedGroupName))
            ' Only the root group is required to keep at least one record, which matches
            ' _DataImport.Store adding an empty row for an empty root import.
            TblData.RecordMustExist = SelectedGroupName = "[root]"
        End If

        ' While the "do not update" box is checked, no report is built and the previous pages stay
        ' on screen; unchecking it calls Update(False).
        If Not ChkRenderBlock.Checked Then
            Using PrintPreview.RenderBlock(True)
                ' The stopwatch covers report creation, fill, paging and the dummy fallback, and
                ' its time is reported in the log as the fill and paging time.
                Dim swI As New Stopwatch
                swI.Start()
                Dim report As New Report(Controller.Env.ReportDesign)
                ' Global values come from the "global" grid data, converted into the dictionary
                ' form the report engine reads.
                report.GlobalScope = PreviewDataUtil.CreateDictionary(data.Item("global"))
                ' A new logger for each rebuild starts with empty paging messages and Rendering
                ' set to False, so messages raised during Fill go to PagingMessages.
                report.Design.Setting.Logger = New ReportLogger(Controller.Env)
                Dim topDataSource As IReportDataSource = Nothing
                ' The top-level records come from the "[root]" entry when it exists; otherwise
                ' DummyDataSource is used.
                If data("data").ContainsKey("[root]") Then
                    topDataSource = New PreviewDataSource("[root]", data("data"))
                Else
                    topDataSource = DummyDataSource.GetInstance
                End If

                ' An exception from Fill is logged through OtherError instead of escaping, so
                ' execution still reaches GetPages and the error appears in TxtLog.
                Try
                    ' The group provider gives every group key in the data its own
                    ' PreviewDataSource, so nested groups can read their own records.
                    report.Fill(topDataSource, createGroupDataProvider(data("data")))
                Catch ex As Exception
                    CType(report.Design.Setting.Logger, ReportLogger).OtherError("Fillメソッドの実行中にエラーが発生しました。", ex)
                End Try

                Dim pages As ReportPages = report.GetPages()
                For Each page As ReportPage In pages
                    ' CreateDictionary is called once per page, and each page's scope is built
                    ' from the "page" grid data.
                    page.PageScope = PreviewDataUtil.CreateDictionary(data.Item("page"))
                Next

                ' noPage is read by the Rendered handler to explain why dummy pages are shown.
                If pages.Count > 0 Then
                    noPage = False
                Else
                    noPage = True
                    ' 代わりにダミーデータでFillしたやつ
                    Dim report2 As New Report(Controller.Env.ReportDesign)
                    report2.Fill(DummyDataSource.GetInstance)
                    pages = report2.GetPages
                End If
                Me.fillPagingElapsedTime = swI.ElapsedMilliseconds

                ' A new Printer replaces the old one for each rebuild, using the environment's
                ' renderer setting.
                PrintPreview.Printer = New Printer(pages, Controller.Env.RendererSetting)
                PrintPreview.Printer.PreviewBackgroundSetting = Controller.Env.BackgroundSetting
                ' The background image is set again because the new Printer starts without it.
                UpdateBackgroundImage()
            End Using
        End If

        ' The normalized hashtable becomes the shared preview data even when the report was not
        ' rebuilt.
        Controller.Env.PreviewData = data
    End Sub

    '-------------------------------------------------------------------------------
    ' ■ステータス更新
    '-------------------------------------------------------------------------------
    '
    Public Sub UpdateStatus()
        ' The title is rebuilt from scratch each time; a path longer than 50 characters keeps only
        ' its last 50 characters after "...". For example, an 80-character path shows "..."
        ' followed by characters 31 to 80.
        Me.Text = "プレビュー-"
        If Controller.Env.PreviewDataFilePath Is Nothing Then
            Me.Text &= "(新規)"
        Else
            Dim pfp As String = Controller.Env.PreviewDataFilePath
            If 50 < pfp.Length Then
                pfp = "..." & pfp.Substring(pfp.Length - 50, 50)
            End If
            Me.Text &= pfp
        End If
        If Controller.Env.PreviewDataModified Then
            Me.Text &= "*"
        End If

    End Sub

    '-------------------------------------------------------------------------------
    ' ■IGroupDataProviderの作成
    '-------------------------------------------------------------------------------
    '
    Private Function createGroupDataProvider(ByVal data As Hashtable) As IGroupDataProvider
        ' Registers one PreviewDataSource per key of the data map, including "[root]"; each source
        ' is given its group id and the whole map.
        Dim gdp As New GroupDataProvider
        For Each groupId As String In data.Keys
            gdp.GroupDataMap.Add(groupId, New PreviewDataSource(groupId, data))
        Next
        Return gdp
    End Function

    '-------------------------------------------------------------------------------
    ' ■データ差し替えてよろしいですか？
    '-------------------------------------------------------------------------------
    '
    Private Function changedDataConfirm() As Boolean
        ' Returns True when the caller may replace the data. No discards the changes, Cancel
        ' stops, and Yes returns SaveData's result, so a cancelled or failed save also stops the
        ' caller.
        If Controller.Env.PreviewDataModified Then
            Select Case MessageBox.Show("データの変更を保存しますか？", "確認", MessageBoxButtons.YesNoCancel)
                Case Windows.Forms.DialogResult.Cancel
                    Return False
                Case Windows.Forms.DialogResult.Yes
                    Return SaveData()
            End Select
        End If
        Return True
    End Function

    '-------------------------------------------------------------------------------
    ' ■画像クリップボードコピーボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnCopyImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnCopyImage.Click
        Controller.LeaveEdit()

        ' GetImage receives the same PageCount that Print passes as CurrentPageCount, minus one to
        ' make it a zero-based page index.
        Clipboard.SetImage(PrintPreview.Printer.GetImage(PrintPreview.PageCount - 1))
    End Sub

    '-------------------------------------------------------------------------------
    ' ■画像保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSaveImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSaveImage.Click
        Controller.LeaveEdit()

        Dim sfd As New SaveFileDialog
        sfd.AddExtension = True
        sfd.Filter = "PNGファイル(*.png)|*.png"
        sfd.InitialDirectory = Controller.Env.ExportDirectory
        If sfd.ShowDialog = DialogResult.OK Then
            Try
                ' The image is disposed as soon as it is written to the chosen file.
                Using ig As Drawing.Image = PrintPreview.Printer.GetImage(PrintPreview.PageCount - 1)
                    ig.Save(sfd.FileName)
                End Using
                ' ExportDirectory is updated only after a successful save, so the next export
                ' dialog opens in that folder.
                Controller.Env.ExportDirectory = Path.GetDirectoryName(sfd.FileName)
                MessageBox.Show(sfd.FileName & "を保存しました", "確認")
            Catch ex As Exception
                MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        sfd = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    ' ■PDF保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSavePDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSavePDF.Click
        Controller.LeaveEdit()

        Dim sfd As New SaveFileDialog
        sfd.AddExtension = True
        sfd.Filter = "PDFファイル(*.pdf)|*.pdf"
        sfd.InitialDirectory = Controller.Env.ExportDirectory
        If sfd.ShowDialog = DialogResult.OK Then
            Try
                ' FileMode.Create overwrites an existing file; the stream closes when the Using
                ' ends, after all pages are rendered.
                Using os As New FileStream(sfd.FileName, FileMode.Create)
                    ' This is set on the class before the renderer is constructed, because the
                    ' fonts are assigned explicitly just below.
                    PdfRendererSetting.SkipInitialFontCreate = True
                    Dim renderer As New PdfRenderer(os)
                    ' The designer setting chooses between the Heisei CJK fonts and the MS
                    ' Gothic/Mincho fonts.
                    If Controller.Env.DesignerSetting.PdfHeiseiFont Then
                        _SetUpPdfHeiseiFont(renderer.Setting)
                    Else
                        _SetUpPdfMsFont(renderer.Setting)
                    End If
                    ' The environment supplies the per-element PDF renderers, so exported elements
                    ' are drawn the same way as in the designer's other outputs.
                    renderer.Setting.ElementRendererMap = Controller.Env.PdfElementRendererMap
                    ' Renders every page currently held by the preview printer, not just the page
                    ' on screen.
                    PrintPreview.Printer.Pages.Render(renderer)
                End Using
                Controller.Env.ExportDirectory = Path.GetDirectoryName(sfd.FileName)
                MessageBox.Show(sfd.FileName & "を保存しました", "確認")
            Catch ex As Exception
                MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        sfd = Nothing
    End Sub

    ''' <summary>
    ''' Creates iTextSharp fonts with the UniJIS-UCS2-H CMap and embedding off; "gothic" shares the
    ''' default font and "mincho" gets its own font.
    ''' </summary>
    Private Sub _SetUpPdfMsFont(ByVal setting As PdfRendererSetting)
        setting.DefaultFont = BaseFont.CreateFont("MS-Gothic", "UniJIS-UCS2-H", False)
        setting.FontMap("gothic") = setting.DefaultFont
        setting.FontMap("mincho") = BaseFont.CreateFont("MS-Mincho", "UniJIS-UCS2-H", False)
    End Sub

    ''' <summary>
    ''' Same layout as the MS variant, using the Heisei fonts: the default doubles as "gothic" and
    ''' "mincho" is separate.
    ''' </summary>
    Private Sub _SetUpPdfHeiseiFont(ByVal setting As PdfRendererSetting)
        setting.DefaultFont = BaseFont.CreateFont("HeiseiKakuGo-W5", "UniJIS-UCS2-H", False)
        setting.FontMap("gothic") = setting.DefaultFont
        setting.FontMap("mincho") = BaseFont.CreateFont("HeiseiMin-W3", "UniJIS-UCS2-H", False)
    End Sub

    '-------------------------------------------------------------------------------
    ' ■XLS1シート保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSaveXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSaveXLS.Click
        Controller.LeaveEdit()

        Dim sfd As New SaveFileDialog
        sfd.AddExtension = True
        sfd.Filter = "XLSファイル(*.xls)|*.xls"
        sfd.InitialDirectory = Controller.Env.ExportDirectory
        If sfd.ShowDialog = DialogResult.OK Then
            Try
                Using os As New FileStream(sfd.FileName, FileMode.Create)
                    ' HSSFWorkbook is NPOI's binary .xls workbook; all pages are rendered into one
                    ' sheet named "report".
                    Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook
                    Dim renderer As New XlsRenderer(wb)
                    renderer.Setting.ElementRendererMap = Controller.Env.XlsElementRendererMap
                    renderer.NewSheet("report")
                    PrintPreview.Printer.Pages.Render(renderer)
                    ' The workbook is serialized only after rendering finishes and before the
                    ' stream closes.
                    wb.Write(os)
                End Using
                Controller.Env.ExportDirectory = Path.GetDirectoryName(sfd.FileName)
                MessageBox.Show(sfd.FileName & "を保存しました", "確認")
            Catch ex As Exception
                MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        sfd = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    ' ■XLS1シート保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSaveXLSSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSaveXLSSheet.Click
        Controller.LeaveEdit()

        Dim sfd As New SaveFileDialog
        sfd.AddExtension = True
        sfd.Filter = "XLSファイル(*.xls)|*.xls"
        sfd.InitialDirectory = Controller.Env.ExportDirectory
        If sfd.ShowDialog = DialogResult.OK Then
            Try
                Using os As New FileStream(sfd.FileName, FileMode.Create)
                    ' Same set-up as the page export, but the sheet is filled by RenderSheet from
                    ' the Report behind the current pages instead of by rendering the page list.
                    Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook
                    Dim renderer As New XlsRenderer(wb)
                    renderer.Setting.ElementRendererMap = Controller.Env.XlsElementRendererMap
                    renderer.NewSheet("report")
                    renderer.RenderSheet(PrintPreview.Printer.Pages.Report)
                    wb.Write(os)
                End Using
                Controller.Env.ExportDirectory = Path.GetDirectoryName(sfd.FileName)
                MessageBox.Show(sfd.FileName & "を保存しました", "確認")
            Catch ex As Exception
                MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        sfd = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    ' ■XLSX1シート保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSaveXLSX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSaveXLSX.Click
        Controller.LeaveEdit()

        Dim sfd As New SaveFileDialog
        sfd.AddExtension = True
        sfd.Filter = "XLSXファイル(*.xlsx)|*.xlsx"
        sfd.InitialDirectory = Controller.Env.ExportDirectory
        If sfd.ShowDialog = DialogResult.OK Then
            Try
                Using os As New FileStream(sfd.FileName, FileMode.Create)
                    ' XSSFWorkbook is NPOI's .xlsx workbook; all pages are rendered into the
                    ' single "report" sheet.
                    Dim wb As New XSSFWorkbook
                    Dim renderer As New XlsxRenderer(wb)
                    renderer.Setting.ElementRendererMap = Controller.Env.XlsxElementRendererMap
                    renderer.NewSheet("report")
                    PrintPreview.Printer.Pages.Render(renderer)
                    wb.Write(os)
                End Using
                Controller.Env.ExportDirectory = Path.GetDirectoryName(sfd.FileName)
                MessageBox.Show(sfd.FileName & "を保存しました", "確認")
            Catch ex As Exception
                MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        sfd = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    ' ■XLSX1シート保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSaveXLSXSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSaveXLSXSheet.Click
        Controller.LeaveEdit()

        Dim sfd As New SaveFileDialog
        sfd.AddExtension = True
        sfd.Filter = "XLSXファイル(*.xlsx)|*.xlsx"
        sfd.InitialDirectory = Controller.Env.ExportDirectory
        If sfd.ShowDialog = DialogResult.OK Then
            Try
                Using os As New FileStream(sfd.FileName, FileMode.Create)
                    ' The xlsx counterpart of the XLS sheet export: RenderSheet works from the
                    ' Report rather than from the page list.
                    Dim wb As New XSSFWorkbook
                    Dim renderer As New XlsxRenderer(wb)
                    renderer.Setting.ElementRendererMap = Controller.Env.XlsxElementRendererMap
                    renderer.NewSheet("report")
                    renderer.RenderSheet(PrintPreview.Printer.Pages.Report)
                    wb.Write(os)
                End Using
                Controller.Env.ExportDirectory = Path.GetDirectoryName(sfd.FileName)
                MessageBox.Show(sfd.FileName & "を保存しました", "確認")
            Catch ex As Exception
                MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        sfd = Nothing
    End Sub

    '-------------------------------------------------------------------------------
    ' ■データメニュードロップダウン
    '-------------------------------------------------------------------------------
    '
    Private Sub MnData_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnData.DropDownOpening
        ' The recent-files submenu is rebuilt each time the menu opens, so paths removed after a
        ' failed load disappear; Nothing entries are skipped.
        MnRecentDataFiles.DropDownItems.Clear()
        For Each path As String In Controller.Env.RecentDataFiles
            If path IsNot Nothing Then
                Dim item As New RecentFileMenu(path)
                AddHandler item.Click, AddressOf RecentDataFileMenu_Click
                MnRecentDataFiles.DropDownItems.Add(item)
            End If
        Next
    End Sub

    '-------------------------------------------------------------------------------
    ' ■データメニュークリア
    '-------------------------------------------------------------------------------
    '
    Private Sub MnDataClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnDataClear.Click
        ' The data is cleared only after the unsaved-changes check passes, and DataInit then
        ' reloads every grid and the preview.
        If Not changedDataConfirm() Then
            Exit Sub
        End If
        Controller.ClearPreviewData()
        DataInit()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■データメニュークリア(プリザーブ)
    '-------------------------------------------------------------------------------
    '
    Private Sub MnDataClearPreserve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnDataClearPreserve.Click
        If Not changedDataConfirm() Then
            Exit Sub
        End If
        ' Uses the controller's preserving clear, then reloads everything through DataInit, the
        ' same as the plain clear.
        Controller.ClearPreviewDataPreserve()
        DataInit()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■データメニュー名前を付けて保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSaveDataAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSaveDataAs.Click
        SaveDataAs()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■データメニュー上書き保存ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnSaveData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnSaveData.Click
        SaveData()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■上書き保存
    '-------------------------------------------------------------------------------
    '
    Public Function SaveData() As Boolean
        ' With no current path, or when that file no longer exists, the method falls back to the
        ' Save As dialog and returns its result.
        Controller.LeaveEdit()

        If Controller.Env.PreviewDataFilePath Is Nothing Then
            Return SaveDataAs()
        End If
        If Not File.Exists(Controller.Env.PreviewDataFilePath) Then
            Return SaveDataAs()
        End If

        ' Exceptions from SavePreviewData are not caught here and pass to the caller.
        Controller.SavePreviewData()

        UpdateStatus()

        Return True
    End Function

    '-------------------------------------------------------------------------------
    ' ■名前を付けて保存
    '-------------------------------------------------------------------------------
    '
    Public Function SaveDataAs() As Boolean
        Controller.LeaveEdit()

        ' Stays False when the dialog is cancelled or saving throws, which makes
        ' changedDataConfirm stop the pending action.
        Dim saved As Boolean = False
        Using Controller.DialogBlock()
            Dim sfd As New SaveFileDialog
            sfd.AddExtension = True
            sfd.Filter = "データ(*.rrdt)|*.rrdt|データ(*.json)|*.json"
            ' When a file is already open, the dialog starts in its folder with its name filled
            ' in; otherwise it starts in the environment's data folder.
            If Controller.Env.PreviewDataFilePath IsNot Nothing Then
                sfd.InitialDirectory = Path.GetDirectoryName(Controller.Env.PreviewDataFilePath)
                sfd.FileName = Path.GetFileName(Controller.Env.PreviewDataFilePath)
            Else
                sfd.InitialDirectory = Controller.Env.PreviewDataDirectory
            End If
            If sfd.ShowDialog = DialogResult.OK Then
                Try
                    Controller.SavePreviewDataAs(sfd.FileName)
                    saved = True
                Catch ex As Exception
                    MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
                End Try
            End If
            sfd = Nothing
        End Using
        Return saved
    End Function

    '-------------------------------------------------------------------------------
    ' ■開くボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub MnOpenData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnOpenData.Click
        Using Controller.DialogBlock()
            Dim ofd As New OpenFileDialog
            ofd.AddExtension = True
            ofd.Filter = "データ(*.rrdt)|*.rrdt|データ(*.json)|*.json"
            ofd.InitialDirectory = Controller.Env.PreviewDataDirectory
            ' _openData runs the unsaved-changes check only after a file has been chosen.
            If ofd.ShowDialog = DialogResult.OK Then
                _openData(ofd.FileName)
            End If
            ofd = Nothing
        End Using
    End Sub

    ''' <summary>
    ''' Loads a data file and keeps the current data if loading fails; it is shared by the Open
    ''' dialog and the recent-files menu.
    ''' </summary>
    Private Sub _openData(ByVal path As String)
        If Not changedDataConfirm() Then
            Exit Sub
        End If
        ' Keeps a reference to the current hashtable so it can be restored if LoadPreviewData or
        ' DataInit throws.
        Dim backup As Hashtable = Controller.Env.PreviewData
        Try
            Controller.LoadPreviewData(path)
            DataInit()
        Catch ex As Exception
            Using Controller.DialogBlock()
                MessageBox.Show(path & "の読み込みに失敗しました")
                ' The failing path is dropped from the recent list, so the menu stops offering it.
                Controller.Env.RecentDataFiles.Remove(path)
                Controller.Env.PreviewData = backup
                ' The preview is rebuilt from the restored data without reloading TblData.
                Update(False)
            End Using
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    ' ■最近使ったファイルメニュービュー押下
    '-------------------------------------------------------------------------------
    '
    Private Sub RecentDataFileMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each recent-file item carries its own path, set when MnData_DropDownOpening built the
        ' menu.
        Dim menu As RecentFileMenu = CType(sender, RecentFileMenu)
        _openData(menu.Path)
    End Sub

    '-------------------------------------------------------------------------------
    ' ■背景画像チェック押下
    '-------------------------------------------------------------------------------
    '
    Private Sub ChkBackground_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkBackground.CheckedChanged
        UpdateBackgroundImage()
    End Sub

    '-------------------------------------------------------------------------------
    ' ■背景画像更新
    '-------------------------------------------------------------------------------
    '
    Public Sub UpdateBackgroundImage()
        ' The image is set or cleared on the current Printer, so Update calls this after creating
        ' each new Printer.
        Using PrintPreview.RenderBlock(True)
            If ChkBackground.Checked Then
                PrintPreview.Printer.PreviewBackgroundImage = Controller.Env.BackgroundImage
            Else
                PrintPreview.Printer.PreviewBackgroundImage = Nothing
            End If
        End Using
    End Sub

    '-------------------------------------------------------------------------------
    ' ■画面最前面チェック押下
    '-------------------------------------------------------------------------------
    '
    Private Sub ChkTopMost_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTopMost.CheckedChanged
        Me.TopMost = ChkTopMost.Checked
    End Sub

    '-------------------------------------------------------------------------------
    ' ■更新しないチェック押下
    '-------------------------------------------------------------------------------
    '
    Private Sub ChkRenderBlock_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkRenderBlock.CheckedChanged
        ' Only unchecking rebuilds the preview, catching up on every edit made while updates were
        ' held; checking it just leaves the current pages.
        If Not ChkRenderBlock.Checked Then
            Update(False)
        End If
    End Sub

    '-------------------------------------------------------------------------------
    ' ■印刷ボタン押下
    '-------------------------------------------------------------------------------
    '
    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        Print()
    End Sub

    Public Sub Print()
        ' The printer is given the preview's current page before the dialog opens, and printing
        ' starts only on OK.
        PrintPreview.Printer.CurrentPageCount = PrintPreview.PageCount
        If PrintPreview.Printer.PrintDialog.ShowDialog = DialogResult.OK Then
            PrintPreview.Printer.PrintDocument.Print()
        End If
    End Sub

    ''' <summary>
    ''' Started in the Rendering handler and read in Rendered to report how long drawing the view
    ''' took.
    ''' </summary>
    Private pageRenderStopWatch As System.Diagnostics.Stopwatch
    ''' <summary>
    ''' Set by Update from its fill and paging stopwatch, and shown in the log after each rendering.
    ''' </summary>
    Private fillPagingElapsedTime As Long

    '-------------------------------------------------------------------------------
    ' ■レンダリング開始時
    '-------------------------------------------------------------------------------
    '
    Private Sub PrintPreview_Rendering(ByVal sender As Object, ByVal g As System.Drawing.Graphics, ByVal viewIndex As Integer, ByRef cancel As Boolean) Handles PrintPreview.Rendering
        ' Switches the logger into rendering mode with a fresh message buffer, so each redraw
        ' reports only its own rendering errors while paging messages remain until the next
        ' Update.
        CType(PrintPreview.Printer.Pages.Report.Design.Setting.Logger, ReportLogger).BeginRendering()
        Me.pageRenderStopWatch = New System.Diagnostics.Stopwatch
        Me.pageRenderStopWatch.Start()
        LblError.Visible = False
    End Sub

    ''' <summary>
    ''' True when the real data produced no pages and the dummy fallback pages are shown instead.
    ''' </summary>
    Private noPage As Boolean

    '-------------------------------------------------------------------------------
    ' ■レンダリング終了時
    '-------------------------------------------------------------------------------
    '
    Private Sub PrintPreview_Rendered(ByVal sender As Object, ByVal g As System.Drawing.Graphics, ByVal viewIndex As Integer) Handles PrintPreview.Rendered
        ' Builds the log text from the paging messages, this redraw's rendering messages and both
        ' timings.
        Dim logger As ReportLogger = CType(PrintPreview.Printer.Pages.Report.Design.Setting.Logger, ReportLogger)
        Dim sb As New Text.StringBuilder
        ' The error label is shown when the logger holds any message or when the fallback pages
        ' are in use.
        If logger.HasError() Or Me.noPage Then
            Me.LblError.Visible = True
        End If
        If Me.noPage Then
            sb.AppendLine("トップレベルのグループに0行のデータが割り当てられているため、ページを生成できません")
            sb.AppendLine("代わりにDummyDataSourceを用いて生成したページを表示しています")
        End If
        sb.AppendLine("---------- データFill + ページ分割 を実行 ----------")
        sb.Append(logger.PagingMessages.ToString)
        ' RenderingMessages stays Nothing until the logger's first BeginRendering, so the
        ' rendering section is left out until then.
        If logger.RenderingMessages IsNot Nothing Then
            sb.AppendLine("---------- ページのレンダリング を実行 ------------")
            sb.Append(logger.RenderingMessages)
        End If
        sb.AppendLine("--------------------")
        sb.AppendLine("実行時間:")
        sb.AppendLine("  データFill + ページ分割: " & Me.fillPagingElapsedTime & "ms")
        ' Measured from the start of this redraw in the Rendering handler.
        sb.AppendLine("  ページのレンダリング: " & Me.pageRenderStopWatch.ElapsedMilliseconds & "ms")

        TxtLog.Text = sb.ToString
    End Sub


    ''' <summary>
    ''' Builds the combo's group list with "[root]" first. For example, a design whose root group
    ''' has no id and contains group "detail" with a sub-content group "sub" gives "[root]",
    ''' "detail", "sub".
    ''' </summary>
    Private Function createGroupIdList(ByVal reportDesign As ReportDesign) As List(Of String)
        Dim ret As New System.Collections.Generic.List(Of String)
        ret.Add("[root]")
        createGroupIdList_aux(ret, reportDesign.GroupDesign)
        Return ret
    End Function

    ''' <summary>
    ''' Adds the group's id when it has one, then visits child groups depth-first; ids are appended
    ''' as found and duplicates are kept.
    ''' </summary>
    Private Sub createGroupIdList_aux(ByVal ret As List(Of String), ByVal groupDesign As GroupDesign)
        If groupDesign.Id IsNot Nothing Then
            ret.Add(groupDesign.Id)
        End If
        ' Both the content's own group and the groups of its sub-contents are walked, so nested
        ' groups in either place are listed.
        For Each contentDesign As ContentDesign In groupDesign.ContentDesigns
            Dim childGroupDesign As GroupDesign = contentDesign.GroupDesign
            If childGroupDesign IsNot Nothing Then
                createGroupIdList_aux(ret, childGroupDesign)
            End If
            If contentDesign.SubContentDesigns IsNot Nothing Then
                For Each subContentDesign As ContentDesign In contentDesign.SubContentDesigns
                    If subContentDesign.GroupDesign IsNot Nothing Then
                        createGroupIdList_aux(ret, subContentDesign.GroupDesign)
                    End If
                Next
            End If
        Next
    End Sub


    Private Sub BtnSetUpCols_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetUpCols.Click
        ' TopMost is cleared while the column dialog is open and restored in Finally, even if the
        ' dialog throws.
        Dim top As Boolean = Me.TopMost
        Try
            Me.TopMost = False
            ' A group with no stored data gets a new empty data set, so the column dialog always
            ' has something to edit.
            Dim data As Hashtable = Controller.Env.PreviewData("data")(SelectedGroupName)
            If data Is Nothing Then
                data = PreviewDataUtil.CreateData()
            End If


            Dim dg As New FmPreviewDataCols(SelectedGroupName, Controller.Env, data)
            dg.ShowDialog()

            If dg.Result IsNot Nothing Then
                ' DataColRefact applies the dialog's column map and column list to the data, and
                ' the grid is then reloaded from it.
                PreviewDataUtil.DataColRefact(data, dg.Result.Map, dg.Result.Cols)
                TblData.Initialize(data)
                TblData.RecordMustExist = SelectedGroupName = "[root]"
                ' Raising DataUpdated runs TblData_DataUpdated, which stores the grid's data back
                ' in PreviewData and marks it modified before the rebuild below.
                TblData.RaiseDataUpdated()
                Update(False)
            End If
        Finally
            Me.TopMost = top
        End Try

    End Sub

    Private Sub BtnDataImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDataImport.Click
        ' The import targets the group named in the combo; its Store method writes the imported
        ' data into PreviewData and rebuilds the whole form.
        Dim dataImport As New _DataImport(Controller, CmbDataGroup.Text)
        dataImport.Run()
    End Sub

    Private Sub CmbDataGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbDataGroup.SelectedIndexChanged
        Dim text As String = CmbDataGroup.Text
        ' Text that is not one of the listed groups is replaced by the current selection, so
        ' SelectedGroupName always names a listed group.
        If Not CmbDataGroup.Items.Contains(text) Then
            text = SelectedGroupName
            CmbDataGroup.Text = text
        End If
        ' The grid is reloaded only on a real change; the preview is not rebuilt because the data
        ' itself did not change.
        If text <> SelectedGroupName Then

            SelectedGroupName = text

            TblData.Initialize(Controller.Env.PreviewData("data")(SelectedGroupName))
            TblData.RecordMustExist = SelectedGroupName = "[root]"
        End If
    End Sub

    Private Sub TblData_DataUpdated() Handles TblData.DataUpdated
        ' When CreateData returns Nothing, the group's entry is removed from PreviewData;
        ' otherwise the grid's data replaces it.
        Dim hash As Hashtable = TblData.CreateData()
        If hash IsNot Nothing Then
            Controller.Env.PreviewData("data")(SelectedGroupName) = hash
        Else
            Controller.Env.PreviewData("data").Remove(SelectedGroupName)
        End If
        DataModified()
    End Sub

    Private Sub TblGlobal_DataUpdated() Handles TblGlobal.DataUpdated
        ' The whole global entry is replaced with the grid's current content, then the preview is
        ' rebuilt.
        Controller.Env.PreviewData("global") = TblGlobal.CreateHashData()
        DataModified()
    End Sub

    Private Sub TblPage_DataUpdated() Handles TblPage.DataUpdated
        ' The whole page entry is replaced with the grid's current content, then the preview is
        ' rebuilt.
        Controller.Env.PreviewData("page") = TblPage.CreateHashData()
        DataModified()
    End Sub

    Private Sub BtnGuessGlobalKeys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGuessGlobalKeys.Click
        ' Adds a row for each global key found by CollectGlobalKeys that the grid lacks. For
        ' example, if the design uses "title" and "date" and the grid has "title", one row with
        ' key "date" is added; rows with an empty key are ignored, and existing rows are never
        ' removed.
        Dim keys As List(Of String) = PreviewDataUtil.CollectGlobalKeys(Controller.Env)
        For Each record As UTable.CRecord In TblGlobal.Content.Records
            Dim key As String = record.Fields("key").Value
            If key IsNot Nothing Then
                If keys.Contains(key) Then
                    keys.Remove(key)
                End If
            End If
        Next
        ' The preview is rebuilt only when at least one key was added.
        If 0 < keys.Count Then
            Using TblGlobal.RenderBlock()
                For Each key As String In keys
                    TblGlobal.Content.AddRecord.Fields("key").Value = key
                Next
            End Using
            DataModified()
        End If
    End Sub

    Private Sub BtnGuessPageKeys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGuessPageKeys.Click
        ' Same as the global version, but the keys come from CollectPageKeys and the rows go to
        ' TblPage.
        Dim keys As List(Of String) = PreviewDataUtil.CollectPageKeys(Controller.Env)
        For Each record As UTable.CRecord In TblPage.Content.Records
            Dim key As String = record.Fields("key").Value
            If key IsNot Nothing Then
                If keys.Contains(key) Then
                    keys.Remove(key)
                End If
            End If
        Next
        If 0 < keys.Count Then
            Using TblPage.RenderBlock()
                For Each key As String In keys
                    TblPage.Content.AddRecord.Fields("key").Value = key
                Next
            End Using
            DataModified()
        End If
    End Sub

    Private Sub BtnSwitch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSwitch.Click
        ' Toggles the split direction while keeping the splitter's share. For example, distance
        ' 300 of height 600 gives a ratio of 0.5, which becomes 500 of a width of 1000 once the
        ' result is converted back to an integer.
        If SplitContainer1.Orientation = Orientation.Horizontal Then
            Dim ratio As Decimal = Me.SplitContainer1.SplitterDistance / Me.SplitContainer1.Height
            Me.SplitContainer1.Orientation = Orientation.Vertical
            Me.SplitContainer1.SplitterDistance = ratio * Me.SplitContainer1.Width
            ' The data tab's grid, combo and record buttons use fixed positions for each
            ' direction; the grid size is derived from TabControl's current size.
            TblData.Location = New Point(5, 60)
            TblData.Size = New Size(TabControl.Width - 10, TabControl.Height - 100)
            CmbDataGroup.Location = New Point(5, 20)
            BtnAddRecord.Location = New Point(132, 30)
            BtnCopyRecord.Location = New Point(210, 30)
            BtnRemoveRecord.Location = New Point(266, 30)
            BtnSwitch.Text = "↓"
        Else
            Dim ratio As Decimal = Me.SplitContainer1.SplitterDistance / Me.SplitContainer1.Width
            Me.SplitContainer1.Orientation = Orientation.Horizontal
            Me.SplitContainer1.SplitterDistance = ratio * Me.SplitContainer1.Height
            TblData.Location = New Point(5, 30)
            TblData.Size = New Size(TabControl.Width - 10, TabControl.Height - 70)
            CmbDataGroup.Location = New Point(5, 5)
            BtnAddRecord.Location = New Point(278, 3)
            BtnCopyRecord.Location = New Point(356, 3)
            BtnRemoveRecord.Location = New Point(412, 3)
            BtnSwitch.Text = "→"
        End If
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub SplitContainer3_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer3.SplitterMoved
        Dim loc As Drawing.Point = PrintPreviewSearchPanel.Location
        ' Keeps the search panel 175 pixels to the right of the moved splitter, at its current
        ' height.
        PrintPreviewSearchPanel.Location = New Point(e.SplitX + 175, loc.Y)
    End Sub

    Private Sub FmDesignPreview_FormClosed(sender As Object, e As Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the controller's reference so it no longer points at this closed form.
        Controller.FmPreview = Nothing
    End Sub

    ''' <summary>
    ''' Set when the add button is pressed on its right part; Click then asks for a record count
    ''' instead of adding one record.
    ''' </summary>
    Private _addRecordSpecCount As Boolean = False

    Private Sub BtnAddRecord_MouseDown(sender As Object, e As MouseEventArgs) Handles BtnAddRecord.MouseDown
        ' For example, a press at x = 60 opens the count dialog, while a press at x = 20 adds a
        ' single record.
        If e.Location.X > 52 Then
            _addRecordSpecCount = True
        End If
    End Sub

    Private Sub BtnAddRecord_MouseUp(sender As Object, e As MouseEventArgs) Handles BtnAddRecord.MouseUp
        ' On a WinForms button, Click is raised before MouseUp, so Click still sees the flag set
        ' by MouseDown.
        _addRecordSpecCount = False
    End Sub

    Private Sub BtnAddRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddRecord.Click
        If _addRecordSpecCount Then
            Dim dg As New FmRecordCount()
            ' The count dialog opens just below the add button, in screen coordinates.
            dg.Location = BtnAddRecord.Parent.PointToScreen(New Point(BtnAddRecord.Left, BtnAddRecord.Bottom))
            dg.ShowDialog()
            ' A cancelled dialog with no result, or a count of zero, adds nothing.
            If dg.Result IsNot Nothing AndAlso 0 < dg.Result.Count Then
                TblData.AddRecord(dg.Result.Count)
            End If
            ' The flag is also reset here, so a later Click without a mouse press adds one record.
            _addRecordSpecCount = False
        Else
            TblData.AddRecord()
        End If
    End Sub

    Private Sub BtnCopyRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCopyRecord.Click
        TblData.CopyRecord()
    End Sub

    Private Sub BtnRemoveRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemoveRecord.Click
        TblData.RemoveRecord()
    End Sub

    Private Sub BtnAddGlobalEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddGlobalEntry.Click
        TblGlobal.AddRecord()
    End Sub

    Private Sub BtnRemoveGlobalEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemoveGlobalEntry.Click
        TblGlobal.RemoveRecord()
    End Sub

    Private Sub BtnAddPageEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddPageEntry.Click
        TblPage.AddRecord()
    End Sub

    Private Sub BtnRemovePageEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemovePageEntry.Click
        TblPage.RemoveRecord()
    End Sub

    ''' <summary>
    ''' Implements IReportLogger for the preview. Fill and paging messages go to PagingMessages
    ''' until BeginRendering is called, after which each redraw's messages go to a fresh
    ''' RenderingMessages buffer; each buffer takes at most 99 messages.
    ''' </summary>
    Public Class ReportLogger
        Implements IReportLogger

        ''' <summary>
        ''' Read by UnknownFieldError to check whether the designer ignores unknown fields.
        ''' </summary>
        Public Env As Environment
        Public Sub New(ByVal env As Environment)
            Me.Env = env
        End Sub

        ''' <summary>
        ''' Called by the form at the start of every redraw; once called, the logger stays in
        ''' rendering mode for the rest of its life.
        ''' </summary>
        Public Sub BeginRendering()
            Me.Rendering = True
            Me.RenderingMessages = New System.Text.StringBuilder
            Me.RenderingMessageCount = 0
        End Sub

        ''' <summary>
        ''' Decides which buffer addMessage writes to; it is False during Fill and paging and True
        ''' after the first redraw starts.
        ''' </summary>
        Public Rendering As Boolean = False
        Public PagingMessages As New StringBuilder
        Public PagingMessageCount As Integer = 0
        Public RenderingMessages As StringBuilder = Nothing
        Public RenderingMessageCount As Integer = 0

        ''' <summary>
        ''' Logs the exception message, and when there is an inner exception, a second line of the
        ''' form "type:message".
        ''' </summary>
        Public Sub EvaluateError(ByVal exp As String, ByVal ex As jp.co.systembase.report.component.EvalException) Implements jp.co.systembase.report.IReportLogger.EvaluateError
            Dim m1 As String = ex.Message
            Dim m2 As String = Nothing
            If ex.InnerException IsNot Nothing Then
                m2 = ex.InnerException.GetType.ToString & ":" & ex.InnerException.Message
            End If
            addMessage(m1, m2)
        End Sub

        Public Sub ElementRenderingError(ByVal contentDesign As jp.co.systembase.report.component.ContentDesign, ByVal design As jp.co.systembase.report.component.ElementDesign, ByVal ex As System.Exception) Implements jp.co.systembase.report.IReportLogger.ElementRenderingError
            ' The message names the content, the element's "type" and the element's position in
            ' the content's "elements" list; ArrayList.IndexOf gives -1 if the element is not in
            ' it.
            Dim elements As ArrayList = contentDesign.Desc.Item("elements")
            Dim m1 As String = contentDesign.ToString & "." & design.Get("type") & "[" & elements.IndexOf(design.Base) & "] " & ex.Message
            Dim m2 As String = Nothing
            If ex.InnerException IsNot Nothing Then
                m2 = ex.InnerException.GetType.ToString & ":" & ex.InnerException.Message
            End If
            addMessage(m1, m2)
        End Sub

        Public Sub UnknownFieldError(ByVal ex As jp.co.systembase.report.data.UnknownFieldException) Implements jp.co.systembase.report.IReportLogger.UnknownFieldError
            ' With the designer's IgnoreUnknownField setting on, unknown-field errors are dropped
            ' completely.
            If Env.DesignerSetting.IgnoreUnknownField Then
                Return
            End If
            addMessage(ex.Message, Nothing)
        End Sub

        ''' <summary>
        ''' Logs the caller's message plus the inner exception's type and message when there is one;
        ''' ex must not be Nothing.
        ''' </summary>
        Public Sub OtherError(ByVal message As String, ByVal ex As System.Exception)
            Dim m2 As String = Nothing
            If ex.InnerException IsNot Nothing Then
                m2 = ex.InnerException.GetType.ToString & ":" & ex.InnerException.Message
            End If
            addMessage(message, m2)
        End Sub

        ''' <summary>
        ''' Counts every message; messages 1 to 99 are written, the 100th is replaced by an
        ''' over-limit notice, and later messages are counted but dropped. For example, 150 paging
        ''' errors give 99 entries plus one notice.
        ''' </summary>
        Private Sub addMessage(ByVal m1 As String, ByVal m2 As String)
            If Rendering Then
                RenderingMessageCount += 1
                If RenderingMessageCount < 100 Then
                    RenderingMessages.AppendLine(m1)
                    If m2 IsNot Nothing Then
                        RenderingMessages.AppendLine(m2)
                    End If
                ElseIf RenderingMessageCount = 100 Then
                    RenderingMessages.AppendLine("!!! エラー件数が制限を超えました !!!")
                End If
            Else
                PagingMessageCount += 1
                If PagingMessageCount < 100 Then
                    Me.PagingMessages.AppendLine(m1)
                    If m2 IsNot Nothing Then
                        Me.PagingMessages.AppendLine(m2)
                    End If
                ElseIf PagingMessageCount = 100 Then
                    Me.PagingMessages.AppendLine("!!! エラー件数が制限を超えました !!!")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Any text in either buffer counts as an error, including the over-limit notice; a Nothing
        ''' rendering buffer counts as empty.
        ''' </summary>
        Public Function HasError() As Boolean
            If PagingMessages.Length > 0 Then
                Return True
            ElseIf RenderingMessages IsNot Nothing AndAlso RenderingMessages.Length > 0 Then
                Return True
            End If
            Return False
        End Function
    End Class

    '-------------------------------------------------------------------------------
    ' ■データ取得のためのクラス
    '-------------------------------------------------------------------------------
    '
    Private Class _DataImport
        Inherits DataImportBase

        ''' <summary>
        ''' The group id to import into, taken from the combo text when the import button was
        ''' pressed.
        ''' </summary>
        Public Target As String

        Public Sub New(ByVal controller As Controller, ByVal target As String)
            MyBase.New(controller)
            Me.Target = target
        End Sub

        ''' <summary>
        ''' "[root]" is shown as it is and other groups are shown in parentheses, for example
        ''' "(detail)".
        ''' </summary>
        Public Overrides Function GetTitle() As String
            If Target = "[root]" Then
                Return Target
            Else
                Return "(" & Target & ")"
            End If
        End Function

        Public Overrides Sub Store(ByVal data As Hashtable)
            ' An import into the root group with no rows gets one row filled with Nothing values,
            ' one per column, so the root keeps a record; for example, three columns give one row
            ' of three Nothing values.
            If Target = "[root]" And data("data").Count = 0 Then
                Dim record As New ArrayList
                For i As Integer = 0 To data("cols").Count - 1
                    record.Add(Nothing)
                Next
                data("data").Add(record)
            End If
            ' The imported table replaces the group's entry completely.
            Me.Controller.Env.PreviewData("data")(Target) = data
            ' Update(True) runs through the controller's form reference, reloading the data grid
            ' as well as the preview.
            Me.Controller.FmPreview.Update(True)
        End Sub
    End Class

End Class
