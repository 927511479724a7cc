<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmDataImportDB
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmDataImportDB))
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.BtnConStringOle = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbConStringOle = New System.Windows.Forms.ComboBox()
        Me.TabProvider = New System.Windows.Forms.TabControl()
        Me.TabOLE = New System.Windows.Forms.TabPage()
        Me.TabODBC = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CmbConStringOdbc = New System.Windows.Forms.ComboBox()
        Me.BtnConStringOdbc = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtQuery = New System.Windows.Forms.TextBox()
        Me.BtnLoad = New System.Windows.Forms.Button()
        Me.BtnSave = New System.Windows.Forms.Button()
        Me.BtnRecentQueries = New System.Windows.Forms.Button()
        Me.TblRecentQueries = New rapidreport.designer.UInputTable()
        Me.TabProvider.SuspendLayout()
        Me.TabOLE.SuspendLayout()
        Me.TabODBC.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(522, 410)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(120, 23)
        Me.BtnCancel.TabIndex = 7
        Me.BtnCancel.Text = "戻る"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.Location = New System.Drawing.Point(648, 410)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(120, 23)
        Me.BtnNext.TabIndex = 6
        Me.BtnNext.Text = "次へ"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'BtnConStringOle
        '
        Me.BtnConStringOle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnConStringOle.Location = New System.Drawing.Point(703, 13)
        Me.BtnConStringOle.Name = "BtnConStringOle"
        Me.BtnConStringOle.Size = New System.Drawing.Size(42, 23)
        Me.BtnConStringOle.TabIndex = 1
        Me.BtnConStringOle.Text = "・・・"
        Me.BtnConStringOle.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "接続文字列"
        '
        'CmbConStringOle
        '
        Me.CmbConStringOle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbConStringOle.FormattingEnabled = True
        Me.CmbConStringOle.Location = New System.Drawing.Point(74, 15)
        Me.CmbConStringOle.Name = "CmbConStringOle"
        Me.CmbConStringOle.Size = New System.Drawing.Size(623, 20)
        Me.CmbConStringOle.TabIndex = 0
        '
        'TabProvider
        '
        Me.TabProvider.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabProvider.Controls.Add(Me.TabOLE)
        Me.TabProvider.Controls.Add(Me.TabODBC)
        Me.TabProvider.Location = New System.Drawing.Point(12, 12)
        Me.TabProvider.Name = "TabProvider"
        Me.TabProvider.SelectedIndex = 0
        Me.TabProvider.Size = New System.Drawing.Size(760, 75)
        Me.TabProvider.TabIndex = 0
        '
        'TabOLE
        '
        Me.TabOLE.Controls.Add(Me.Label1)
        Me.TabOLE.Controls.Add(Me.CmbConStringOle)
        Me.TabOLE.Controls.Add(Me.BtnConStringOle)
        Me.TabOLE.Location = New System.Drawing.Point(4, 22)
        Me.TabOLE.Name = "TabOLE"
        Me.TabOLE.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOLE.Size = New System.Drawing.Size(752, 49)
        Me.TabOLE.TabIndex = 0
        Me.TabOLE.Text = "OLE DB"
        Me.TabOLE.UseVisualStyleBackColor = True
        '
        'TabODBC
        '
        Me.TabODBC.Controls.Add(Me.Label4)
        Me.TabODBC.Controls.Add(Me.CmbConStringOdbc)
        Me.TabODBC.Controls.Add(Me.BtnConStringOdbc)
        Me.TabODBC.Location = New System.Drawing.Point(4, 22)
        Me.TabODBC.Name = "TabODBC"
        Me.TabODBC.Padding = New System.Windows.Forms.Padding(3)
        Me.TabODBC.Size = New System.Drawing.Size(752, 49)
        Me.TabODBC.TabIndex = 1
        Me.TabODBC.Text = "ODBC"
        Me.TabODBC.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 18)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "接続文字列"
        '
        'CmbConStringOdbc
        '
        Me.CmbConStringOdbc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbConStringOdbc.FormattingEnabled = True
        Me.CmbConStringOdbc.Location = New System.Drawing.Point(74, 15)
        Me.CmbConStringOdbc.Name = "CmbConStringOdbc"
        Me.CmbConStringOdbc.Size = New System.Drawing.Size(623, 20)
        Me.CmbConStringOdbc.TabIndex = 0
        '
        'BtnConStringOdbc
        '
        Me.BtnConStringOdbc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnConStringOdbc.Location = New System.Drawing.Point(703, 13)
        Me.BtnConStringOdbc.Name = "BtnConStringOdbc"
        Me.BtnConStringOdbc.Size = New System.Drawing.Size(42, 23)
        Me.BtnConStringOdbc.TabIndex = 1
        Me.BtnConStringOdbc.Text = "・・・"
        Me.BtnConStringOdbc.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 12)
        Me.Label2.TabIndex = 36
        Me.Label2.Text = "SQLクエリ"
        '
        'TxtQuery
        '
        Me.TxtQuery.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtQuery.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtQuery.Location = New System.Drawing.Point(12, 124)
        Me.TxtQuery.Multiline = True
        Me.TxtQuery.Name = "TxtQuery"
        Me.TxtQuery.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtQuery.Size = New System.Drawing.Size(494, 280)
        Me.TxtQuery.TabIndex = 4
        '
        'BtnLoad
        '
        Me.BtnLoad.FlatAppearance.BorderSize = 0
        Me.BtnLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnLoad.Image = CType(resources.GetObject("BtnLoad.Image"), System.Drawing.Image)
        Me.BtnLoad.Location = New System.Drawing.Point(107, 87)
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(32, 32)
        Me.BtnLoad.TabIndex = 2
        Me.BtnLoad.UseVisualStyleBackColor = True
        '
        'BtnSave
        '
        Me.BtnSave.FlatAppearance.BorderSize = 0
        Me.BtnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSave.Image = CType(resources.GetObject("BtnSave.Image"), System.Drawing.Image)
        Me.BtnSave.Location = New System.Drawing.Point(69, 87)
        Me.BtnSave.Name = "BtnSave"
        Me.BtnSave.Size = New System.Drawing.Size(32, 32)
        Me.BtnSave.TabIndex = 1
        Me.BtnSave.UseVisualStyleBackColor = True
        '
        'BtnRecentQueries
        '
        Me.BtnRecentQueries.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRecentQueries.Location = New System.Drawing.Point(682, 91)
        Me.BtnRecentQueries.Name = "BtnRecentQueries"
        Me.BtnRecentQueries.Size = New System.Drawing.Size(86, 28)
        Me.BtnRecentQueries.TabIndex = 3
        Me.BtnRecentQueries.Text = "履歴を開く"
        Me.BtnRecentQueries.UseVisualStyleBackColor = True
        '
        'TblRecentQueries
        '
        Me.TblRecentQueries.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblRecentQueries.BackColor = System.Drawing.Color.Black
        Me.TblRecentQueries.FixedCols = 0
        Me.TblRecentQueries.FocusField = Nothing
        Me.TblRecentQueries.Location = New System.Drawing.Point(512, 124)
        Me.TblRecentQueries.Name = "TblRecentQueries"
        Me.TblRecentQueries.NotSelectableCols = 0
        Me.TblRecentQueries.SelectRange = Nothing
        Me.TblRecentQueries.Size = New System.Drawing.Size(256, 280)
        Me.TblRecentQueries.StyleClass = Nothing
        Me.TblRecentQueries.TabIndex = 5
        Me.TblRecentQueries.TabStop = False
        Me.TblRecentQueries.Text = "UInputTable1"
        Me.TblRecentQueries.UndoBufferEnabled = False
        '
        'FmDataImportDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 441)
        Me.Controls.Add(Me.TblRecentQueries)
        Me.Controls.Add(Me.BtnRecentQueries)
        Me.Controls.Add(Me.BtnLoad)
        Me.Controls.Add(Me.BtnSave)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TabProvider)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.TxtQuery)
        Me.Controls.Add(Me.BtnNext)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FmDataImportDB"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "データベースから取得"
        Me.TabProvider.ResumeLayout(False)
        Me.TabOLE.ResumeLayout(False)
        Me.TabOLE.PerformLayout()
        Me.TabODBC.ResumeLayout(False)
        Me.TabODBC.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents BtnConStringOle As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbConStringOle As System.Windows.Forms.ComboBox
    Friend WithEvents TabProvider As System.Windows.Forms.TabControl
    Friend WithEvents TabOLE As System.Windows.Forms.TabPage
    Friend WithEvents TabODBC As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CmbConStringOdbc As System.Windows.Forms.ComboBox
    Friend WithEvents BtnConStringOdbc As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtQuery As System.Windows.Forms.TextBox
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
    Friend WithEvents BtnSave As System.Windows.Forms.Button
    Friend WithEvents BtnRecentQueries As System.Windows.Forms.Button
    Friend WithEvents TblRecentQueries As rapidreport.designer.UInputTable
End Class
