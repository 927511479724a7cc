<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmDesignPreview
    Inherits systembase.common.UForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmDesignPreview))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.MnExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSaveImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnCopyImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSavePDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSaveXLS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSaveXLSX = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnDataClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnDataClearPreserve = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnOpenData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSaveDataAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSaveData = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MnRecentDataFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PrintPreviewSearchPanel = New rapidreport.designer.UPrintPreviewSearchPanel()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.PrintPreviewMultiPage = New rapidreport.designer.UPrintPreviewMultiPage()
        Me.BtnPrint = New System.Windows.Forms.Button()
        Me.PrintPreviewPage = New rapidreport.designer.UPrintPreviewPage()
        Me.ChkBackground = New System.Windows.Forms.CheckBox()
        Me.PrintPreviewSearch = New rapidreport.designer.UPrintPreviewSearch()
        Me.ChkRenderBlock = New System.Windows.Forms.CheckBox()
        Me.PrintPreviewZoom = New rapidreport.designer.UPrintPreviewZoom()
        Me.ChkTopMost = New System.Windows.Forms.CheckBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.PrintPreview = New jp.co.systembase.report.renderer.gdi.PrintPreview()
        Me.BtnSwitch = New System.Windows.Forms.Button()
        Me.LblError = New System.Windows.Forms.Label()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BtnRemoveRecord = New System.Windows.Forms.Button()
        Me.BtnCopyRecord = New System.Windows.Forms.Button()
        Me.BtnAddRecord = New System.Windows.Forms.Button()
        Me.TblData = New rapidreport.designer.UDataTable()
        Me.BtnDataImport = New System.Windows.Forms.Button()
        Me.BtnSetUpCols = New System.Windows.Forms.Button()
        Me.CmbDataGroup = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BtnRemoveGlobalEntry = New System.Windows.Forms.Button()
        Me.BtnAddGlobalEntry = New System.Windows.Forms.Button()
        Me.BtnGuessGlobalKeys = New System.Windows.Forms.Button()
        Me.TblGlobal = New rapidreport.designer.UHashTable()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.BtnRemovePageEntry = New System.Windows.Forms.Button()
        Me.BtnAddPageEntry = New System.Windows.Forms.Button()
        Me.BtnGuessPageKeys = New System.Windows.Forms.Button()
        Me.TblPage = New rapidreport.designer.UHashTable()
        Me.TabLog = New System.Windows.Forms.TabPage()
        Me.TxtLog = New System.Windows.Forms.TextBox()
        Me.MnSaveXLSXSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnSaveXLSSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnExport, Me.MnData})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(864, 24)
        Me.MenuStrip.TabIndex = 1
        Me.MenuStrip.Text = "MenuStrip"
        '
        'MnExport
        '
        Me.MnExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnSaveImage, Me.MnCopyImage, Me.MnSavePDF, Me.MnSaveXLSX, Me.MnSaveXLSXSheet, Me.MnSaveXLS, Me.MnSaveXLSSheet})
        Me.MnExport.Name = "MnExport"
        Me.MnExport.Size = New System.Drawing.Size(43, 20)
        Me.MnExport.Text = "出力"
        '
        'MnSaveImage
        '
        Me.MnSaveImage.Name = "MnSaveImage"
        Me.MnSaveImage.Size = New System.Drawing.Size(205, 22)
        Me.MnSaveImage.Text = "画像ファイルに保存"
        '
        'MnCopyImage
        '
        Me.MnCopyImage.Name = "MnCopyImage"
        Me.MnCopyImage.Size = New System.Drawing.Size(205, 22)
        Me.MnCopyImage.Text = "画像をクリップボードにコピー"
        '
        'MnSavePDF
        '
        Me.MnSavePDF.Name = "MnSavePDF"
        Me.MnSavePDF.Size = New System.Drawing.Size(205, 22)
        Me.MnSavePDF.Text = "PDFファイルに保存"
        '
        'MnSaveXLS
        '
        Me.MnSaveXLS.Name = "MnSaveXLS"
        Me.MnSaveXLS.Size = New System.Drawing.Size(205, 22)
        Me.MnSaveXLS.Text = "XLSファイルに保存"
        '
        'MnSaveXLSX
        '
        Me.MnSaveXLSX.Name = "MnSaveXLSX"
        Me.MnSaveXLSX.Size = New System.Drawing.Size(205, 22)
        Me.MnSaveXLSX.Text = "XLSXファイルに保存"
        '
        'MnData
        '
        Me.MnData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnDataClear, Me.MnDataClearPreserve, Me.ToolStripSeparator1, Me.MnOpenData, Me.MnSaveDataAs, Me.MnSaveData, Me.ToolStripSeparator2, Me.MnRecentDataFiles})
        Me.MnData.Name = "MnData"
        Me.MnData.Size = New System.Drawing.Size(45, 20)
        Me.MnData.Text = "データ"
        '
        'MnDataClear
        '
        Me.MnDataClear.Name = "MnDataClear"
        Me.MnDataClear.Size = New System.Drawing.Size(248, 22)
        Me.MnDataClear.Text = "データをクリア"
        '
        'MnDataClearPreserve
        '
        Me.MnDataClearPreserve.Name = "MnDataClearPreserve"
        Me.MnDataClearPreserve.Size = New System.Drawing.Size(248, 22)
        Me.MnDataClearPreserve.Text = "データをクリア（列/キー定義を残す）"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(245, 6)
        '
        'MnOpenData
        '
        Me.MnOpenData.Name = "MnOpenData"
        Me.MnOpenData.Size = New System.Drawing.Size(248, 22)
        Me.MnOpenData.Text = "データを開く"
        '
        'MnSaveDataAs
        '
        Me.MnSaveDataAs.Name = "MnSaveDataAs"
        Me.MnSaveDataAs.Size = New System.Drawing.Size(248, 22)
        Me.MnSaveDataAs.Text = "データを名前を付けて保存"
        '
        'MnSaveData
        '
        Me.MnSaveData.Name = "MnSaveData"
        Me.MnSaveData.Size = New System.Drawing.Size(248, 22)
        Me.MnSaveData.Text = "データを上書き保存"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(245, 6)
        '
        'MnRecentDataFiles
        '
        Me.MnRecentDataFiles.Name = "MnRecentDataFiles"
        Me.MnRecentDataFiles.Size = New System.Drawing.Size(248, 22)
        Me.MnRecentDataFiles.Text = "最近使ったファイル"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.PrintPreviewSearchPanel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PrintPreview)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnSwitch)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LblError)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl)
        Me.SplitContainer1.Panel2MinSize = 0
        Me.SplitContainer1.Size = New System.Drawing.Size(864, 578)
        Me.SplitContainer1.SplitterDistance = 378
        Me.SplitContainer1.TabIndex = 2
        '
        'PrintPreviewSearchPanel
        '
        Me.PrintPreviewSearchPanel.Location = New System.Drawing.Point(510, 40)
        Me.PrintPreviewSearchPanel.Name = "PrintPreviewSearchPanel"
        Me.PrintPreviewSearchPanel.Size = New System.Drawing.Size(180, 20)
        Me.PrintPreviewSearchPanel.TabIndex = 2
        Me.PrintPreviewSearchPanel.TabStop = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.PrintPreviewMultiPage)
        Me.SplitContainer3.Panel1.Controls.Add(Me.BtnPrint)
        Me.SplitContainer3.Panel1.Controls.Add(Me.PrintPreviewPage)
        Me.SplitContainer3.Panel1MinSize = 0
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.ChkBackground)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PrintPreviewSearch)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ChkRenderBlock)
        Me.SplitContainer3.Panel2.Controls.Add(Me.PrintPreviewZoom)
        Me.SplitContainer3.Panel2.Controls.Add(Me.ChkTopMost)
        Me.SplitContainer3.Panel2.Controls.Add(Me.BtnClose)
        Me.SplitContainer3.Size = New System.Drawing.Size(863, 32)
        Me.SplitContainer3.SplitterDistance = 370
        Me.SplitContainer3.TabIndex = 4
        '
        'PrintPreviewMultiPage
        '
        Me.PrintPreviewMultiPage.Location = New System.Drawing.Point(333, 0)
        Me.PrintPreviewMultiPage.Name = "PrintPreviewMultiPage"
        Me.PrintPreviewMultiPage.PrintPreview = Nothing
        Me.PrintPreviewMultiPage.Size = New System.Drawing.Size(34, 32)
        Me.PrintPreviewMultiPage.TabIndex = 2
        '
        'BtnPrint
        '
        Me.BtnPrint.Location = New System.Drawing.Point(3, 0)
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.Size = New System.Drawing.Size(60, 32)
        Me.BtnPrint.TabIndex = 0
        Me.BtnPrint.Text = "印刷..."
        Me.BtnPrint.UseVisualStyleBackColor = True
        '
        'PrintPreviewPage
        '
        Me.PrintPreviewPage.Location = New System.Drawing.Point(65, 0)
        Me.PrintPreviewPage.Name = "PrintPreviewPage"
        Me.PrintPreviewPage.PrintPreview = Nothing
        Me.PrintPreviewPage.Size = New System.Drawing.Size(263, 32)
        Me.PrintPreviewPage.TabIndex = 1
        '
        'ChkBackground
        '
        Me.ChkBackground.AutoSize = True
        Me.ChkBackground.Location = New System.Drawing.Point(273, 3)
        Me.ChkBackground.Name = "ChkBackground"
        Me.ChkBackground.Size = New System.Drawing.Size(48, 28)
        Me.ChkBackground.TabIndex = 2
        Me.ChkBackground.Text = "背景" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "画像"
        Me.ChkBackground.UseVisualStyleBackColor = True
        '
        'PrintPreviewSearch
        '
        Me.PrintPreviewSearch.Location = New System.Drawing.Point(231, 0)
        Me.PrintPreviewSearch.Name = "PrintPreviewSearch"
        Me.PrintPreviewSearch.Size = New System.Drawing.Size(34, 32)
        Me.PrintPreviewSearch.TabIndex = 1
        '
        'ChkRenderBlock
        '
        Me.ChkRenderBlock.AutoSize = True
        Me.ChkRenderBlock.Location = New System.Drawing.Point(327, 15)
        Me.ChkRenderBlock.Name = "ChkRenderBlock"
        Me.ChkRenderBlock.Size = New System.Drawing.Size(77, 16)
        Me.ChkRenderBlock.TabIndex = 4
        Me.ChkRenderBlock.Text = "更新しない"
        Me.ChkRenderBlock.UseVisualStyleBackColor = True
        '
        'PrintPreviewZoom
        '
        Me.PrintPreviewZoom.Location = New System.Drawing.Point(3, 0)
        Me.PrintPreviewZoom.Name = "PrintPreviewZoom"
        Me.PrintPreviewZoom.PrintPreview = Nothing
        Me.PrintPreviewZoom.Size = New System.Drawing.Size(227, 32)
        Me.PrintPreviewZoom.TabIndex = 0
        '
        'ChkTopMost
        '
        Me.ChkTopMost.AutoSize = True
        Me.ChkTopMost.Location = New System.Drawing.Point(327, 0)
        Me.ChkTopMost.Name = "ChkTopMost"
        Me.ChkTopMost.Size = New System.Drawing.Size(69, 16)
        Me.ChkTopMost.TabIndex = 3
        Me.ChkTopMost.Text = "常に前面"
        Me.ChkTopMost.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(406, -1)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(60, 32)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.Text = "閉じる"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'PrintPreview
        '
        Me.PrintPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintPreview.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.PrintPreview.Location = New System.Drawing.Point(3, 40)
        Me.PrintPreview.Name = "PrintPreview"
        Me.PrintPreview.Size = New System.Drawing.Size(856, 333)
        Me.PrintPreview.TabIndex = 3
        Me.PrintPreview.TabStop = False
        '
        'BtnSwitch
        '
        Me.BtnSwitch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSwitch.Location = New System.Drawing.Point(825, 2)
        Me.BtnSwitch.Name = "BtnSwitch"
        Me.BtnSwitch.Size = New System.Drawing.Size(30, 22)
        Me.BtnSwitch.TabIndex = 5
        Me.BtnSwitch.TabStop = False
        Me.BtnSwitch.Text = "→"
        Me.BtnSwitch.UseVisualStyleBackColor = True
        '
        'LblError
        '
        Me.LblError.ForeColor = System.Drawing.Color.DarkRed
        Me.LblError.Location = New System.Drawing.Point(180, 8)
        Me.LblError.Name = "LblError"
        Me.LblError.Size = New System.Drawing.Size(300, 12)
        Me.LblError.TabIndex = 6
        Me.LblError.Text = "←エラーが発生しています。logを確認してください"
        Me.LblError.Visible = False
        '
        'TabControl
        '
        Me.TabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl.Controls.Add(Me.TabPage1)
        Me.TabControl.Controls.Add(Me.TabPage2)
        Me.TabControl.Controls.Add(Me.TabPage3)
        Me.TabControl.Controls.Add(Me.TabLog)
        Me.TabControl.Location = New System.Drawing.Point(7, 4)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(852, 202)
        Me.TabControl.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.BtnRemoveRecord)
        Me.TabPage1.Controls.Add(Me.BtnCopyRecord)
        Me.TabPage1.Controls.Add(Me.BtnAddRecord)
        Me.TabPage1.Controls.Add(Me.TblData)
        Me.TabPage1.Controls.Add(Me.BtnDataImport)
        Me.TabPage1.Controls.Add(Me.BtnSetUpCols)
        Me.TabPage1.Controls.Add(Me.CmbDataGroup)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(844, 176)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "data"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'BtnRemoveRecord
        '
        Me.BtnRemoveRecord.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnRemoveRecord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnRemoveRecord.Location = New System.Drawing.Point(412, 3)
        Me.BtnRemoveRecord.Name = "BtnRemoveRecord"
        Me.BtnRemoveRecord.Size = New System.Drawing.Size(50, 23)
        Me.BtnRemoveRecord.TabIndex = 5
        Me.BtnRemoveRecord.Text = "行削除"
        Me.BtnRemoveRecord.UseVisualStyleBackColor = True
        '
        'BtnCopyRecord
        '
        Me.BtnCopyRecord.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnCopyRecord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnCopyRecord.Location = New System.Drawing.Point(356, 3)
        Me.BtnCopyRecord.Name = "BtnCopyRecord"
        Me.BtnCopyRecord.Size = New System.Drawing.Size(50, 23)
        Me.BtnCopyRecord.TabIndex = 4
        Me.BtnCopyRecord.Text = "行複製"
        Me.BtnCopyRecord.UseVisualStyleBackColor = True
        '
        'BtnAddRecord
        '
        Me.BtnAddRecord.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnAddRecord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAddRecord.Location = New System.Drawing.Point(278, 3)
        Me.BtnAddRecord.Name = "BtnAddRecord"
        Me.BtnAddRecord.Size = New System.Drawing.Size(72, 23)
        Me.BtnAddRecord.TabIndex = 3
        Me.BtnAddRecord.Text = "行追加 | +"
        Me.BtnAddRecord.UseVisualStyleBackColor = True
        '
        'TblData
        '
        Me.TblData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblData.BackColor = System.Drawing.Color.Black
        Me.TblData.FixedCols = 0
        Me.TblData.FocusField = Nothing
        Me.TblData.Location = New System.Drawing.Point(5, 30)
        Me.TblData.Name = "TblData"
        Me.TblData.NotSelectableCols = 0
        Me.TblData.SelectRange = Nothing
        Me.TblData.Size = New System.Drawing.Size(836, 131)
        Me.TblData.StyleClass = Nothing
        Me.TblData.TabIndex = 6
        Me.TblData.Text = "UInputTable1"
        Me.TblData.UndoBufferEnabled = False
        '
        'BtnDataImport
        '
        Me.BtnDataImport.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnDataImport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDataImport.Location = New System.Drawing.Point(132, 3)
        Me.BtnDataImport.Name = "BtnDataImport"
        Me.BtnDataImport.Size = New System.Drawing.Size(80, 23)
        Me.BtnDataImport.TabIndex = 1
        Me.BtnDataImport.Text = "データ取得"
        Me.BtnDataImport.UseVisualStyleBackColor = True
        '
        'BtnSetUpCols
        '
        Me.BtnSetUpCols.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnSetUpCols.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnSetUpCols.Location = New System.Drawing.Point(218, 3)
        Me.BtnSetUpCols.Name = "BtnSetUpCols"
        Me.BtnSetUpCols.Size = New System.Drawing.Size(54, 23)
        Me.BtnSetUpCols.TabIndex = 2
        Me.BtnSetUpCols.Text = "列定義"
        Me.BtnSetUpCols.UseVisualStyleBackColor = True
        '
        'CmbDataGroup
        '
        Me.CmbDataGroup.FormattingEnabled = True
        Me.CmbDataGroup.Location = New System.Drawing.Point(5, 5)
        Me.CmbDataGroup.Name = "CmbDataGroup"
        Me.CmbDataGroup.Size = New System.Drawing.Size(121, 20)
        Me.CmbDataGroup.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.BtnRemoveGlobalEntry)
        Me.TabPage2.Controls.Add(Me.BtnAddGlobalEntry)
        Me.TabPage2.Controls.Add(Me.BtnGuessGlobalKeys)
        Me.TabPage2.Controls.Add(Me.TblGlobal)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(844, 176)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "global"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'BtnRemoveGlobalEntry
        '
        Me.BtnRemoveGlobalEntry.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnRemoveGlobalEntry.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRemoveGlobalEntry.Location = New System.Drawing.Point(158, 3)
        Me.BtnRemoveGlobalEntry.Name = "BtnRemoveGlobalEntry"
        Me.BtnRemoveGlobalEntry.Size = New System.Drawing.Size(50, 23)
        Me.BtnRemoveGlobalEntry.TabIndex = 2
        Me.BtnRemoveGlobalEntry.Text = "削除"
        Me.BtnRemoveGlobalEntry.UseVisualStyleBackColor = True
        '
        'BtnAddGlobalEntry
        '
        Me.BtnAddGlobalEntry.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnAddGlobalEntry.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAddGlobalEntry.Location = New System.Drawing.Point(102, 3)
        Me.BtnAddGlobalEntry.Name = "BtnAddGlobalEntry"
        Me.BtnAddGlobalEntry.Size = New System.Drawing.Size(50, 23)
        Me.BtnAddGlobalEntry.TabIndex = 1
        Me.BtnAddGlobalEntry.Text = "追加"
        Me.BtnAddGlobalEntry.UseVisualStyleBackColor = True
        '
        'BtnGuessGlobalKeys
        '
        Me.BtnGuessGlobalKeys.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnGuessGlobalKeys.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGuessGlobalKeys.Location = New System.Drawing.Point(6, 3)
        Me.BtnGuessGlobalKeys.Name = "BtnGuessGlobalKeys"
        Me.BtnGuessGlobalKeys.Size = New System.Drawing.Size(90, 23)
        Me.BtnGuessGlobalKeys.TabIndex = 0
        Me.BtnGuessGlobalKeys.Text = "キーを推測"
        Me.BtnGuessGlobalKeys.UseVisualStyleBackColor = True
        '
        'TblGlobal
        '
        Me.TblGlobal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblGlobal.BackColor = System.Drawing.Color.Black
        Me.TblGlobal.FixedCols = 0
        Me.TblGlobal.FocusField = Nothing
        Me.TblGlobal.Location = New System.Drawing.Point(5, 30)
        Me.TblGlobal.Name = "TblGlobal"
        Me.TblGlobal.NotSelectableCols = 0
        Me.TblGlobal.SelectRange = Nothing
        Me.TblGlobal.Size = New System.Drawing.Size(836, 130)
        Me.TblGlobal.StyleClass = Nothing
        Me.TblGlobal.TabIndex = 3
        Me.TblGlobal.Text = "UInputTable2"
        Me.TblGlobal.UndoBufferEnabled = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.BtnRemovePageEntry)
        Me.TabPage3.Controls.Add(Me.BtnAddPageEntry)
        Me.TabPage3.Controls.Add(Me.BtnGuessPageKeys)
        Me.TabPage3.Controls.Add(Me.TblPage)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(844, 176)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "page"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'BtnRemovePageEntry
        '
        Me.BtnRemovePageEntry.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnRemovePageEntry.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRemovePageEntry.Location = New System.Drawing.Point(158, 3)
        Me.BtnRemovePageEntry.Name = "BtnRemovePageEntry"
        Me.BtnRemovePageEntry.Size = New System.Drawing.Size(50, 23)
        Me.BtnRemovePageEntry.TabIndex = 2
        Me.BtnRemovePageEntry.Text = "削除"
        Me.BtnRemovePageEntry.UseVisualStyleBackColor = True
        '
        'BtnAddPageEntry
        '
        Me.BtnAddPageEntry.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnAddPageEntry.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAddPageEntry.Location = New System.Drawing.Point(102, 3)
        Me.BtnAddPageEntry.Name = "BtnAddPageEntry"
        Me.BtnAddPageEntry.Size = New System.Drawing.Size(50, 23)
        Me.BtnAddPageEntry.TabIndex = 1
        Me.BtnAddPageEntry.Text = "追加"
        Me.BtnAddPageEntry.UseVisualStyleBackColor = True
        '
        'BtnGuessPageKeys
        '
        Me.BtnGuessPageKeys.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnGuessPageKeys.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGuessPageKeys.Location = New System.Drawing.Point(6, 3)
        Me.BtnGuessPageKeys.Name = "BtnGuessPageKeys"
        Me.BtnGuessPageKeys.Size = New System.Drawing.Size(90, 23)
        Me.BtnGuessPageKeys.TabIndex = 0
        Me.BtnGuessPageKeys.Text = "キーを推測"
        Me.BtnGuessPageKeys.UseVisualStyleBackColor = True
        '
        'TblPage
        '
        Me.TblPage.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblPage.BackColor = System.Drawing.Color.Black
        Me.TblPage.FixedCols = 0
        Me.TblPage.FocusField = Nothing
        Me.TblPage.Location = New System.Drawing.Point(5, 30)
        Me.TblPage.Name = "TblPage"
        Me.TblPage.NotSelectableCols = 0
        Me.TblPage.SelectRange = Nothing
        Me.TblPage.Size = New System.Drawing.Size(836, 130)
        Me.TblPage.StyleClass = Nothing
        Me.TblPage.TabIndex = 3
        Me.TblPage.Text = "UInputTable3"
        Me.TblPage.UndoBufferEnabled = False
        '
        'TabLog
        '
        Me.TabLog.Controls.Add(Me.TxtLog)
        Me.TabLog.Location = New System.Drawing.Point(4, 22)
        Me.TabLog.Name = "TabLog"
        Me.TabLog.Padding = New System.Windows.Forms.Padding(3)
        Me.TabLog.Size = New System.Drawing.Size(844, 176)
        Me.TabLog.TabIndex = 3
        Me.TabLog.Text = "log"
        Me.TabLog.UseVisualStyleBackColor = True
        '
        'TxtLog
        '
        Me.TxtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLog.Location = New System.Drawing.Point(5, 9)
        Me.TxtLog.Multiline = True
        Me.TxtLog.Name = "TxtLog"
        Me.TxtLog.ReadOnly = True
        Me.TxtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtLog.Size = New System.Drawing.Size(836, 150)
        Me.TxtLog.TabIndex = 0
        '
        'MnSaveXLSXSheet
        '
        Me.MnSaveXLSXSheet.Name = "MnSaveXLSXSheet"
        Me.MnSaveXLSXSheet.Size = New System.Drawing.Size(205, 22)
        Me.MnSaveXLSXSheet.Text = "XLSXファイルに表として保存"
        '
        'MnSaveXLSSheet
        '
        Me.MnSaveXLSSheet.Name = "MnSaveXLSSheet"
        Me.MnSaveXLSSheet.Size = New System.Drawing.Size(205, 22)
        Me.MnSaveXLSSheet.Text = "XLSファイルに表として保存"
        '
        'FmDesignPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(864, 602)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "FmDesignPreview"
        Me.Text = "プレビュー"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        Me.SplitContainer3.ResumeLayout(False)
        Me.TabControl.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabLog.ResumeLayout(False)
        Me.TabLog.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MnExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSaveImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnCopyImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSaveDataAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnOpenData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnDataClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents BtnPrint As System.Windows.Forms.Button
    Friend WithEvents PrintPreviewPage As UPrintPreviewPage
    Friend WithEvents PrintPreviewZoom As UPrintPreviewZoom
    Friend WithEvents ChkTopMost As System.Windows.Forms.CheckBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents TabControl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TblData As UDataTable
    Friend WithEvents BtnSetUpCols As System.Windows.Forms.Button
    Friend WithEvents CmbDataGroup As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TblGlobal As UHashTable
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TblPage As UHashTable
    Friend WithEvents TabLog As System.Windows.Forms.TabPage
    Friend WithEvents TxtLog As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnGuessGlobalKeys As System.Windows.Forms.Button
    Friend WithEvents BtnGuessPageKeys As System.Windows.Forms.Button
    Friend WithEvents BtnSwitch As System.Windows.Forms.Button
    Friend WithEvents MnSavePDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSaveXLS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnRecentDataFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnCopyRecord As System.Windows.Forms.Button
    Friend WithEvents BtnAddRecord As System.Windows.Forms.Button
    Friend WithEvents BtnRemoveRecord As System.Windows.Forms.Button
    Friend WithEvents BtnRemoveGlobalEntry As System.Windows.Forms.Button
    Friend WithEvents BtnAddGlobalEntry As System.Windows.Forms.Button
    Friend WithEvents BtnRemovePageEntry As System.Windows.Forms.Button
    Friend WithEvents BtnAddPageEntry As System.Windows.Forms.Button
    Friend WithEvents MnSaveData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LblError As System.Windows.Forms.Label
    Friend WithEvents ChkRenderBlock As System.Windows.Forms.CheckBox
    Friend WithEvents BtnDataImport As System.Windows.Forms.Button
    Friend WithEvents MnDataClearPreserve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSaveXLSX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewSearchPanel As UPrintPreviewSearchPanel
    Friend WithEvents PrintPreviewSearch As UPrintPreviewSearch
    Friend WithEvents PrintPreview As jp.co.systembase.report.renderer.gdi.PrintPreview
    Friend WithEvents ChkBackground As System.Windows.Forms.CheckBox
    Friend WithEvents PrintPreviewMultiPage As UPrintPreviewMultiPage
    Friend WithEvents MnSaveXLSXSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnSaveXLSSheet As System.Windows.Forms.ToolStripMenuItem
End Class
