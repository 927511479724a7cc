<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmDataImportDBFetch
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmDataImportDBFetch))
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmbTransColNames = New System.Windows.Forms.ComboBox
        Me.BtnExecute = New System.Windows.Forms.Button
        Me.BtnBack = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxtMaxRecordCount = New System.Windows.Forms.TextBox
        Me.ChkOnlySchema = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.TblCols = New rapidreport.designer.UInputTable
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(385, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "列名変換"
        '
        'CmbTransColNames
        '
        Me.CmbTransColNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbTransColNames.FormattingEnabled = True
        Me.CmbTransColNames.Location = New System.Drawing.Point(444, 9)
        Me.CmbTransColNames.Name = "CmbTransColNames"
        Me.CmbTransColNames.Size = New System.Drawing.Size(168, 20)
        Me.CmbTransColNames.TabIndex = 2
        '
        'BtnExecute
        '
        Me.BtnExecute.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnExecute.Location = New System.Drawing.Point(492, 407)
        Me.BtnExecute.Name = "BtnExecute"
        Me.BtnExecute.Size = New System.Drawing.Size(120, 23)
        Me.BtnExecute.TabIndex = 4
        Me.BtnExecute.Text = "データ取得"
        Me.BtnExecute.UseVisualStyleBackColor = True
        '
        'BtnBack
        '
        Me.BtnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBack.Location = New System.Drawing.Point(366, 407)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(120, 23)
        Me.BtnBack.TabIndex = 5
        Me.BtnBack.Text = "戻る"
        Me.BtnBack.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 412)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 12)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "レコード数上限"
        '
        'TxtMaxRecordCount
        '
        Me.TxtMaxRecordCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TxtMaxRecordCount.Location = New System.Drawing.Point(95, 409)
        Me.TxtMaxRecordCount.MaxLength = 3
        Me.TxtMaxRecordCount.Name = "TxtMaxRecordCount"
        Me.TxtMaxRecordCount.Size = New System.Drawing.Size(28, 19)
        Me.TxtMaxRecordCount.TabIndex = 7
        Me.TxtMaxRecordCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ChkOnlySchema
        '
        Me.ChkOnlySchema.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkOnlySchema.AutoSize = True
        Me.ChkOnlySchema.Location = New System.Drawing.Point(129, 412)
        Me.ChkOnlySchema.Name = "ChkOnlySchema"
        Me.ChkOnlySchema.Size = New System.Drawing.Size(105, 16)
        Me.ChkOnlySchema.TabIndex = 8
        Me.ChkOnlySchema.Text = "列定義のみ取得"
        Me.ChkOnlySchema.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Location = New System.Drawing.Point(12, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(149, 12)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "取得する列を選択して下さい。"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TblCols
        '
        Me.TblCols.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom _
                    Or System.Windows.Forms.AnchorStyles.Left _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblCols.BackColor = System.Drawing.Color.Black
        Me.TblCols.FixedCols = 0
        Me.TblCols.FocusField = Nothing
        Me.TblCols.Location = New System.Drawing.Point(12, 35)
        Me.TblCols.Name = "TblCols"
        Me.TblCols.NotSelectableCols = 0
        Me.TblCols.SelectRange = Nothing
        Me.TblCols.Size = New System.Drawing.Size(600, 361)
        Me.TblCols.StyleClass = Nothing
        Me.TblCols.TabIndex = 0
        Me.TblCols.Text = "UInputTable1"
        Me.TblCols.UndoBufferEnabled = False
        '
        'FmDataImportDBFetch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 442)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ChkOnlySchema)
        Me.Controls.Add(Me.TxtMaxRecordCount)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnBack)
        Me.Controls.Add(Me.BtnExecute)
        Me.Controls.Add(Me.CmbTransColNames)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TblCols)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FmDataImportDBFetch"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "データベースから取得(列定義)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TblCols As rapidreport.designer.UInputTable
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbTransColNames As System.Windows.Forms.ComboBox
    Friend WithEvents BtnExecute As System.Windows.Forms.Button
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtMaxRecordCount As System.Windows.Forms.TextBox
    Friend WithEvents ChkOnlySchema As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
