<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmWizardSelect
    Inherits UForm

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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmWizardSelect))
		Me.BtnBack = New System.Windows.Forms.Button
		Me.BtnExecute = New System.Windows.Forms.Button
		Me.LblGuide = New System.Windows.Forms.Label
		Me.TblCols = New rapidreport.designer.UInputTable
		Me.LblColsCount = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'BtnBack
		'
		Me.BtnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnBack.Location = New System.Drawing.Point(216, 420)
		Me.BtnBack.Name = "BtnBack"
		Me.BtnBack.Size = New System.Drawing.Size(210, 30)
		Me.BtnBack.TabIndex = 4
		Me.BtnBack.Text = "戻る"
		Me.BtnBack.UseVisualStyleBackColor = True
		'
		'BtnExecute
		'
		Me.BtnExecute.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.BtnExecute.Location = New System.Drawing.Point(432, 420)
		Me.BtnExecute.Name = "BtnExecute"
		Me.BtnExecute.Size = New System.Drawing.Size(210, 30)
		Me.BtnExecute.TabIndex = 1
		Me.BtnExecute.Text = "作成"
		Me.BtnExecute.UseVisualStyleBackColor = True
		'
		'LblGuide
		'
		Me.LblGuide.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LblGuide.BackColor = System.Drawing.Color.White
		Me.LblGuide.Location = New System.Drawing.Point(12, 9)
		Me.LblGuide.Name = "LblGuide"
		Me.LblGuide.Size = New System.Drawing.Size(630, 60)
		Me.LblGuide.TabIndex = 5
		'
		'TblCols
		'
		Me.TblCols.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TblCols.BackColor = System.Drawing.Color.Black
		Me.TblCols.FixedCols = 0
		Me.TblCols.FocusField = Nothing
		Me.TblCols.Location = New System.Drawing.Point(12, 95)
		Me.TblCols.Name = "TblCols"
		Me.TblCols.NotSelectableCols = 0
		Me.TblCols.SelectRange = Nothing
		Me.TblCols.Size = New System.Drawing.Size(630, 320)
		Me.TblCols.StyleClass = Nothing
		Me.TblCols.TabIndex = 0
		Me.TblCols.Text = "UInputTable1"
		Me.TblCols.UndoBufferEnabled = False
		'
		'LblColsCount
		'
		Me.LblColsCount.AutoSize = True
		Me.LblColsCount.Location = New System.Drawing.Point(12, 77)
		Me.LblColsCount.Name = "LblColsCount"
		Me.LblColsCount.Size = New System.Drawing.Size(185, 12)
		Me.LblColsCount.TabIndex = 6
		Me.LblColsCount.Text = "全部でX列表示可能です。（残りX列）"
		'
		'FmWizardSelect
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(654, 462)
		Me.Controls.Add(Me.LblColsCount)
		Me.Controls.Add(Me.LblGuide)
		Me.Controls.Add(Me.TblCols)
		Me.Controls.Add(Me.BtnBack)
		Me.Controls.Add(Me.BtnExecute)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "FmWizardSelect"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "新しい帳票"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents BtnBack As System.Windows.Forms.Button
	Friend WithEvents BtnExecute As System.Windows.Forms.Button
    Friend WithEvents TblCols As UInputTable
	Friend WithEvents LblGuide As System.Windows.Forms.Label
	Friend WithEvents LblColsCount As System.Windows.Forms.Label
End Class
