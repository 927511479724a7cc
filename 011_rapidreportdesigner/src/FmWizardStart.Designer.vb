<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmWizardStart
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmWizardStart))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnTemplateBlank = New System.Windows.Forms.Button()
        Me.BtnTemplateSingle = New System.Windows.Forms.Button()
        Me.BtnTemplateMulti = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnImportXlsx = New System.Windows.Forms.Button()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ChkSkipWizard = New System.Windows.Forms.CheckBox()
        Me.BtnRecent = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.rapidreport.designer.My.Resources.Resources.wizard_tmpl1
        Me.PictureBox1.Location = New System.Drawing.Point(12, 34)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(210, 297)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.rapidreport.designer.My.Resources.Resources.wizard_tmpl2
        Me.PictureBox2.Location = New System.Drawing.Point(228, 34)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(210, 297)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.rapidreport.designer.My.Resources.Resources.wizard_tmpl3
        Me.PictureBox3.Location = New System.Drawing.Point(444, 34)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(210, 297)
        Me.PictureBox3.TabIndex = 0
        Me.PictureBox3.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(210, 12)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "新しい帳票の作成方法を選択してください。"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Location = New System.Drawing.Point(12, 334)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(210, 56)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "空白から作成：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "何もない状態から自" & _
    "由に開発できます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "RapidReportの操作や使い方に慣れたら、ここ" & _
    "から作業を始めることをお勧めします。"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(228, 334)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(210, 56)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "単票形式：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "データ1レコードにつき、1" & _
    "ページの帳票が出力されます。"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(442, 334)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(210, 56)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "一覧表形式 ：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "データ1レコードにつき、明細1行が出力されます。フッタには集計値が出力されます。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Excelシート向けの形式も選択可能で" & _
    "す。"
        '
        'BtnTemplateBlank
        '
        Me.BtnTemplateBlank.Location = New System.Drawing.Point(12, 393)
        Me.BtnTemplateBlank.Name = "BtnTemplateBlank"
        Me.BtnTemplateBlank.Size = New System.Drawing.Size(210, 30)
        Me.BtnTemplateBlank.TabIndex = 0
        Me.BtnTemplateBlank.Text = "選択"
        Me.BtnTemplateBlank.UseVisualStyleBackColor = True
        '
        'BtnTemplateSingle
        '
        Me.BtnTemplateSingle.Location = New System.Drawing.Point(228, 393)
        Me.BtnTemplateSingle.Name = "BtnTemplateSingle"
        Me.BtnTemplateSingle.Size = New System.Drawing.Size(210, 30)
        Me.BtnTemplateSingle.TabIndex = 1
        Me.BtnTemplateSingle.Text = "選択"
        Me.BtnTemplateSingle.UseVisualStyleBackColor = True
        '
        'BtnTemplateMulti
        '
        Me.BtnTemplateMulti.Location = New System.Drawing.Point(444, 393)
        Me.BtnTemplateMulti.Name = "BtnTemplateMulti"
        Me.BtnTemplateMulti.Size = New System.Drawing.Size(210, 30)
        Me.BtnTemplateMulti.TabIndex = 2
        Me.BtnTemplateMulti.Text = "選択"
        Me.BtnTemplateMulti.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(662, 447)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(210, 30)
        Me.BtnClose.TabIndex = 5
        Me.BtnClose.Text = "閉じる"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnImportXlsx
        '
        Me.BtnImportXlsx.Location = New System.Drawing.Point(660, 393)
        Me.BtnImportXlsx.Name = "BtnImportXlsx"
        Me.BtnImportXlsx.Size = New System.Drawing.Size(210, 30)
        Me.BtnImportXlsx.TabIndex = 3
        Me.BtnImportXlsx.Text = "選択"
        Me.BtnImportXlsx.UseVisualStyleBackColor = True
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Global.rapidreport.designer.My.Resources.Resources.wizard_tmpl4
        Me.PictureBox4.Location = New System.Drawing.Point(660, 34)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(210, 297)
        Me.PictureBox4.TabIndex = 5
        Me.PictureBox4.TabStop = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(660, 334)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(210, 56)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Excelファイル取込：" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Excelファイル(XLSX形式)から帳票レイアウトを取り込みます。" & _
    ""
        '
        'ChkSkipWizard
        '
        Me.ChkSkipWizard.AutoSize = True
        Me.ChkSkipWizard.Location = New System.Drawing.Point(14, 455)
        Me.ChkSkipWizard.Name = "ChkSkipWizard"
        Me.ChkSkipWizard.Size = New System.Drawing.Size(119, 16)
        Me.ChkSkipWizard.TabIndex = 6
        Me.ChkSkipWizard.Text = "次回から表示しない"
        Me.ChkSkipWizard.UseVisualStyleBackColor = True
        '
        'BtnRecent
        '
        Me.BtnRecent.Location = New System.Drawing.Point(228, 447)
        Me.BtnRecent.Name = "BtnRecent"
        Me.BtnRecent.Size = New System.Drawing.Size(424, 30)
        Me.BtnRecent.TabIndex = 4
        Me.BtnRecent.Text = "最近使ったファイル"
        Me.BtnRecent.UseVisualStyleBackColor = True
        '
        'FmWizardStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 491)
        Me.Controls.Add(Me.BtnRecent)
        Me.Controls.Add(Me.ChkSkipWizard)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.BtnImportXlsx)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnTemplateMulti)
        Me.Controls.Add(Me.BtnTemplateSingle)
        Me.Controls.Add(Me.BtnTemplateBlank)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "FmWizardStart"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新しい帳票"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnTemplateBlank As System.Windows.Forms.Button
    Friend WithEvents BtnTemplateSingle As System.Windows.Forms.Button
    Friend WithEvents BtnTemplateMulti As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents BtnImportXlsx As System.Windows.Forms.Button
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ChkSkipWizard As System.Windows.Forms.CheckBox
    Friend WithEvents BtnRecent As System.Windows.Forms.Button

End Class
