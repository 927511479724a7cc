<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmWizardData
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmWizardData))
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.BtnRemoveRecord = New System.Windows.Forms.Button()
        Me.BtnCopyRecord = New System.Windows.Forms.Button()
        Me.BtnAddRecord = New System.Windows.Forms.Button()
        Me.BtnDataImport = New System.Windows.Forms.Button()
        Me.BtnSetUpCols = New System.Windows.Forms.Button()
        Me.LblGuide = New System.Windows.Forms.Label()
        Me.TblData = New rapidreport.designer.UDataTable()
        Me.SuspendLayout()
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.Location = New System.Drawing.Point(432, 420)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(210, 30)
        Me.BtnNext.TabIndex = 6
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'BtnBack
        '
        Me.BtnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBack.Location = New System.Drawing.Point(216, 420)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(210, 30)
        Me.BtnBack.TabIndex = 7
        Me.BtnBack.Text = "戻る"
        Me.BtnBack.UseVisualStyleBackColor = True
        '
        'BtnRemoveRecord
        '
        Me.BtnRemoveRecord.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnRemoveRecord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnRemoveRecord.Location = New System.Drawing.Point(292, 125)
        Me.BtnRemoveRecord.Name = "BtnRemoveRecord"
        Me.BtnRemoveRecord.Size = New System.Drawing.Size(50, 23)
        Me.BtnRemoveRecord.TabIndex = 4
        Me.BtnRemoveRecord.Text = "行削除"
        Me.BtnRemoveRecord.UseVisualStyleBackColor = True
        '
        'BtnCopyRecord
        '
        Me.BtnCopyRecord.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnCopyRecord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnCopyRecord.Location = New System.Drawing.Point(236, 125)
        Me.BtnCopyRecord.Name = "BtnCopyRecord"
        Me.BtnCopyRecord.Size = New System.Drawing.Size(50, 23)
        Me.BtnCopyRecord.TabIndex = 3
        Me.BtnCopyRecord.Text = "行複製"
        Me.BtnCopyRecord.UseVisualStyleBackColor = True
        '
        'BtnAddRecord
        '
        Me.BtnAddRecord.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnAddRecord.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnAddRecord.Location = New System.Drawing.Point(158, 125)
        Me.BtnAddRecord.Name = "BtnAddRecord"
        Me.BtnAddRecord.Size = New System.Drawing.Size(72, 23)
        Me.BtnAddRecord.TabIndex = 2
        Me.BtnAddRecord.Text = "行追加 | +"
        Me.BtnAddRecord.UseVisualStyleBackColor = True
        '
        'BtnDataImport
        '
        Me.BtnDataImport.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnDataImport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnDataImport.Location = New System.Drawing.Point(12, 125)
        Me.BtnDataImport.Name = "BtnDataImport"
        Me.BtnDataImport.Size = New System.Drawing.Size(80, 23)
        Me.BtnDataImport.TabIndex = 0
        Me.BtnDataImport.Text = "データ取得"
        Me.BtnDataImport.UseVisualStyleBackColor = True
        '
        'BtnSetUpCols
        '
        Me.BtnSetUpCols.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnSetUpCols.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnSetUpCols.Location = New System.Drawing.Point(98, 125)
        Me.BtnSetUpCols.Name = "BtnSetUpCols"
        Me.BtnSetUpCols.Size = New System.Drawing.Size(54, 23)
        Me.BtnSetUpCols.TabIndex = 1
        Me.BtnSetUpCols.Text = "列定義"
        Me.BtnSetUpCols.UseVisualStyleBackColor = True
        '
        'LblGuide
        '
        Me.LblGuide.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblGuide.BackColor = System.Drawing.Color.White
        Me.LblGuide.Location = New System.Drawing.Point(12, 9)
        Me.LblGuide.Name = "LblGuide"
        Me.LblGuide.Size = New System.Drawing.Size(630, 113)
        Me.LblGuide.TabIndex = 13
        '
        'TblData
        '
        Me.TblData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblData.BackColor = System.Drawing.Color.Black
        Me.TblData.FixedCols = 0
        Me.TblData.FocusField = Nothing
        Me.TblData.Location = New System.Drawing.Point(12, 154)
        Me.TblData.Name = "TblData"
        Me.TblData.NotSelectableCols = 0
        Me.TblData.SelectRange = Nothing
        Me.TblData.Size = New System.Drawing.Size(630, 260)
        Me.TblData.StyleClass = Nothing
        Me.TblData.TabIndex = 5
        Me.TblData.Text = "UInputTable1"
        Me.TblData.UndoBufferEnabled = False
        '
        'FmWizardData
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 462)
        Me.Controls.Add(Me.LblGuide)
        Me.Controls.Add(Me.BtnRemoveRecord)
        Me.Controls.Add(Me.BtnCopyRecord)
        Me.Controls.Add(Me.BtnAddRecord)
        Me.Controls.Add(Me.TblData)
        Me.Controls.Add(Me.BtnDataImport)
        Me.Controls.Add(Me.BtnSetUpCols)
        Me.Controls.Add(Me.BtnBack)
        Me.Controls.Add(Me.BtnNext)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FmWizardData"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新しいレポート"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents BtnRemoveRecord As System.Windows.Forms.Button
    Friend WithEvents BtnCopyRecord As System.Windows.Forms.Button
    Friend WithEvents BtnAddRecord As System.Windows.Forms.Button
    Friend WithEvents TblData As rapidreport.designer.UDataTable
    Friend WithEvents BtnDataImport As System.Windows.Forms.Button
    Friend WithEvents BtnSetUpCols As System.Windows.Forms.Button
    Friend WithEvents LblGuide As System.Windows.Forms.Label
End Class
