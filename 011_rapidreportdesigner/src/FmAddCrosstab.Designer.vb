<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmAddCrosstab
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmAddCrosstab))
        Me.TxtVKey = New System.Windows.Forms.TextBox()
        Me.LblHKey = New System.Windows.Forms.Label()
        Me.LblHCaption = New System.Windows.Forms.Label()
        Me.TxtVCaption = New System.Windows.Forms.TextBox()
        Me.TxtVCount = New System.Windows.Forms.TextBox()
        Me.LblHCount = New System.Windows.Forms.Label()
        Me.ChkVSummary = New System.Windows.Forms.CheckBox()
        Me.TxtHKey = New System.Windows.Forms.TextBox()
        Me.LblVKey = New System.Windows.Forms.Label()
        Me.TxtHCaption = New System.Windows.Forms.TextBox()
        Me.LblVCaption = New System.Windows.Forms.Label()
        Me.TxtHCount = New System.Windows.Forms.TextBox()
        Me.LblVCount = New System.Windows.Forms.Label()
        Me.ChkHSummary = New System.Windows.Forms.CheckBox()
        Me.TxtField = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtFormat = New System.Windows.Forms.TextBox()
        Me.LblGuide = New System.Windows.Forms.Label()
        Me.BtnSetHKey = New System.Windows.Forms.Button()
        Me.BtnSetField = New System.Windows.Forms.Button()
        Me.BtnSetVKey = New System.Windows.Forms.Button()
        Me.BtnSetVCaption = New System.Windows.Forms.Button()
        Me.BtnHCaption = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.LblMessage = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtVKey
        '
        Me.TxtVKey.Location = New System.Drawing.Point(62, 19)
        Me.TxtVKey.Name = "TxtVKey"
        Me.TxtVKey.Size = New System.Drawing.Size(130, 19)
        Me.TxtVKey.TabIndex = 0
        '
        'LblHKey
        '
        Me.LblHKey.AutoSize = True
        Me.LblHKey.Location = New System.Drawing.Point(8, 22)
        Me.LblHKey.Name = "LblHKey"
        Me.LblHKey.Size = New System.Drawing.Size(37, 12)
        Me.LblHKey.TabIndex = 0
        Me.LblHKey.Text = "キー列"
        '
        'LblHCaption
        '
        Me.LblHCaption.AutoSize = True
        Me.LblHCaption.Location = New System.Drawing.Point(6, 44)
        Me.LblHCaption.Name = "LblHCaption"
        Me.LblHCaption.Size = New System.Drawing.Size(50, 12)
        Me.LblHCaption.TabIndex = 0
        Me.LblHCaption.Text = "見出し列"
        '
        'TxtVCaption
        '
        Me.TxtVCaption.Location = New System.Drawing.Point(62, 41)
        Me.TxtVCaption.Name = "TxtVCaption"
        Me.TxtVCaption.Size = New System.Drawing.Size(130, 19)
        Me.TxtVCaption.TabIndex = 2
        '
        'TxtVCount
        '
        Me.TxtVCount.Location = New System.Drawing.Point(62, 63)
        Me.TxtVCount.MaxLength = 2
        Me.TxtVCount.Name = "TxtVCount"
        Me.TxtVCount.Size = New System.Drawing.Size(76, 19)
        Me.TxtVCount.TabIndex = 4
        Me.TxtVCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblHCount
        '
        Me.LblHCount.AutoSize = True
        Me.LblHCount.Location = New System.Drawing.Point(6, 66)
        Me.LblHCount.Name = "LblHCount"
        Me.LblHCount.Size = New System.Drawing.Size(48, 12)
        Me.LblHCount.TabIndex = 0
        Me.LblHCount.Text = "並べる数"
        '
        'ChkVSummary
        '
        Me.ChkVSummary.Location = New System.Drawing.Point(144, 64)
        Me.ChkVSummary.Name = "ChkVSummary"
        Me.ChkVSummary.Size = New System.Drawing.Size(100, 19)
        Me.ChkVSummary.TabIndex = 5
        Me.ChkVSummary.Text = "集計値を表示"
        Me.ChkVSummary.UseVisualStyleBackColor = True
        '
        'TxtHKey
        '
        Me.TxtHKey.Location = New System.Drawing.Point(62, 19)
        Me.TxtHKey.Name = "TxtHKey"
        Me.TxtHKey.Size = New System.Drawing.Size(130, 19)
        Me.TxtHKey.TabIndex = 0
        '
        'LblVKey
        '
        Me.LblVKey.AutoSize = True
        Me.LblVKey.Location = New System.Drawing.Point(8, 22)
        Me.LblVKey.Name = "LblVKey"
        Me.LblVKey.Size = New System.Drawing.Size(37, 12)
        Me.LblVKey.TabIndex = 0
        Me.LblVKey.Text = "キー列"
        '
        'TxtHCaption
        '
        Me.TxtHCaption.Location = New System.Drawing.Point(62, 41)
        Me.TxtHCaption.Name = "TxtHCaption"
        Me.TxtHCaption.Size = New System.Drawing.Size(130, 19)
        Me.TxtHCaption.TabIndex = 2
        '
        'LblVCaption
        '
        Me.LblVCaption.AutoSize = True
        Me.LblVCaption.Location = New System.Drawing.Point(6, 44)
        Me.LblVCaption.Name = "LblVCaption"
        Me.LblVCaption.Size = New System.Drawing.Size(50, 12)
        Me.LblVCaption.TabIndex = 0
        Me.LblVCaption.Text = "見出し列"
        '
        'TxtHCount
        '
        Me.TxtHCount.Location = New System.Drawing.Point(62, 63)
        Me.TxtHCount.MaxLength = 2
        Me.TxtHCount.Name = "TxtHCount"
        Me.TxtHCount.Size = New System.Drawing.Size(76, 19)
        Me.TxtHCount.TabIndex = 4
        Me.TxtHCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LblVCount
        '
        Me.LblVCount.AutoSize = True
        Me.LblVCount.Location = New System.Drawing.Point(6, 66)
        Me.LblVCount.Name = "LblVCount"
        Me.LblVCount.Size = New System.Drawing.Size(48, 12)
        Me.LblVCount.TabIndex = 0
        Me.LblVCount.Text = "並べる数"
        '
        'ChkHSummary
        '
        Me.ChkHSummary.Location = New System.Drawing.Point(144, 64)
        Me.ChkHSummary.Name = "ChkHSummary"
        Me.ChkHSummary.Size = New System.Drawing.Size(100, 19)
        Me.ChkHSummary.TabIndex = 5
        Me.ChkHSummary.Text = "集計値を表示"
        Me.ChkHSummary.UseVisualStyleBackColor = True
        '
        'TxtField
        '
        Me.TxtField.Location = New System.Drawing.Point(41, 19)
        Me.TxtField.Name = "TxtField"
        Me.TxtField.Size = New System.Drawing.Size(148, 19)
        Me.TxtField.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 12)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "列"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(370, 280)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(451, 280)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "書式"
        '
        'TxtFormat
        '
        Me.TxtFormat.Location = New System.Drawing.Point(41, 41)
        Me.TxtFormat.Name = "TxtFormat"
        Me.TxtFormat.Size = New System.Drawing.Size(193, 19)
        Me.TxtFormat.TabIndex = 2
        '
        'LblGuide
        '
        Me.LblGuide.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblGuide.BackColor = System.Drawing.Color.White
        Me.LblGuide.Location = New System.Drawing.Point(12, 7)
        Me.LblGuide.Name = "LblGuide"
        Me.LblGuide.Size = New System.Drawing.Size(511, 30)
        Me.LblGuide.TabIndex = 14
        '
        'BtnSetHKey
        '
        Me.BtnSetHKey.Location = New System.Drawing.Point(192, 18)
        Me.BtnSetHKey.Name = "BtnSetHKey"
        Me.BtnSetHKey.Size = New System.Drawing.Size(45, 21)
        Me.BtnSetHKey.TabIndex = 1
        Me.BtnSetHKey.Text = "設定"
        Me.BtnSetHKey.UseVisualStyleBackColor = True
        '
        'BtnSetField
        '
        Me.BtnSetField.Location = New System.Drawing.Point(189, 18)
        Me.BtnSetField.Name = "BtnSetField"
        Me.BtnSetField.Size = New System.Drawing.Size(45, 21)
        Me.BtnSetField.TabIndex = 1
        Me.BtnSetField.Text = "設定"
        Me.BtnSetField.UseVisualStyleBackColor = True
        '
        'BtnSetVKey
        '
        Me.BtnSetVKey.Location = New System.Drawing.Point(192, 18)
        Me.BtnSetVKey.Name = "BtnSetVKey"
        Me.BtnSetVKey.Size = New System.Drawing.Size(45, 21)
        Me.BtnSetVKey.TabIndex = 1
        Me.BtnSetVKey.Text = "設定"
        Me.BtnSetVKey.UseVisualStyleBackColor = True
        '
        'BtnSetVCaption
        '
        Me.BtnSetVCaption.Location = New System.Drawing.Point(192, 40)
        Me.BtnSetVCaption.Name = "BtnSetVCaption"
        Me.BtnSetVCaption.Size = New System.Drawing.Size(45, 21)
        Me.BtnSetVCaption.TabIndex = 3
        Me.BtnSetVCaption.Text = "設定"
        Me.BtnSetVCaption.UseVisualStyleBackColor = True
        '
        'BtnHCaption
        '
        Me.BtnHCaption.Location = New System.Drawing.Point(192, 40)
        Me.BtnHCaption.Name = "BtnHCaption"
        Me.BtnHCaption.Size = New System.Drawing.Size(45, 21)
        Me.BtnHCaption.TabIndex = 3
        Me.BtnHCaption.Text = "設定"
        Me.BtnHCaption.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblHKey)
        Me.GroupBox1.Controls.Add(Me.TxtVKey)
        Me.GroupBox1.Controls.Add(Me.TxtVCaption)
        Me.GroupBox1.Controls.Add(Me.LblHCaption)
        Me.GroupBox1.Controls.Add(Me.BtnSetVCaption)
        Me.GroupBox1.Controls.Add(Me.TxtVCount)
        Me.GroupBox1.Controls.Add(Me.BtnSetVKey)
        Me.GroupBox1.Controls.Add(Me.LblHCount)
        Me.GroupBox1.Controls.Add(Me.ChkVSummary)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 203)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(250, 100)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "縦"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LblVKey)
        Me.GroupBox2.Controls.Add(Me.TxtHKey)
        Me.GroupBox2.Controls.Add(Me.TxtHCaption)
        Me.GroupBox2.Controls.Add(Me.BtnHCaption)
        Me.GroupBox2.Controls.Add(Me.LblVCaption)
        Me.GroupBox2.Controls.Add(Me.BtnSetHKey)
        Me.GroupBox2.Controls.Add(Me.TxtHCount)
        Me.GroupBox2.Controls.Add(Me.LblVCount)
        Me.GroupBox2.Controls.Add(Me.ChkHSummary)
        Me.GroupBox2.Location = New System.Drawing.Point(276, 42)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(250, 100)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "横"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.TxtField)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.BtnSetField)
        Me.GroupBox3.Controls.Add(Me.TxtFormat)
        Me.GroupBox3.Location = New System.Drawing.Point(276, 152)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(250, 80)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "集計対象"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(62, 52)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(151, 121)
        Me.PictureBox1.TabIndex = 19
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(219, 62)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(50, 10)
        Me.PictureBox2.TabIndex = 20
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(219, 152)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(50, 30)
        Me.PictureBox3.TabIndex = 21
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(71, 176)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(10, 30)
        Me.PictureBox4.TabIndex = 22
        Me.PictureBox4.TabStop = False
        '
        'LblMessage
        '
        Me.LblMessage.AutoSize = True
        Me.LblMessage.ForeColor = System.Drawing.Color.Maroon
        Me.LblMessage.Location = New System.Drawing.Point(274, 247)
        Me.LblMessage.Name = "LblMessage"
        Me.LblMessage.Size = New System.Drawing.Size(13, 12)
        Me.LblMessage.TabIndex = 11
        Me.LblMessage.Text = "  "
        '
        'FmAddCrosstab
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(534, 311)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LblGuide)
        Me.Controls.Add(Me.LblMessage)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FmAddCrosstab"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "クロス集計表を追加"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtVKey As System.Windows.Forms.TextBox
    Friend WithEvents LblHKey As System.Windows.Forms.Label
    Friend WithEvents LblHCaption As System.Windows.Forms.Label
    Friend WithEvents TxtVCaption As System.Windows.Forms.TextBox
    Friend WithEvents TxtVCount As System.Windows.Forms.TextBox
    Friend WithEvents LblHCount As System.Windows.Forms.Label
    Friend WithEvents ChkVSummary As System.Windows.Forms.CheckBox
    Friend WithEvents TxtHKey As System.Windows.Forms.TextBox
    Friend WithEvents LblVKey As System.Windows.Forms.Label
    Friend WithEvents TxtHCaption As System.Windows.Forms.TextBox
    Friend WithEvents LblVCaption As System.Windows.Forms.Label
    Friend WithEvents TxtHCount As System.Windows.Forms.TextBox
    Friend WithEvents LblVCount As System.Windows.Forms.Label
    Friend WithEvents ChkHSummary As System.Windows.Forms.CheckBox
    Friend WithEvents TxtField As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtFormat As System.Windows.Forms.TextBox
    Friend WithEvents LblGuide As System.Windows.Forms.Label
    Friend WithEvents BtnSetHKey As System.Windows.Forms.Button
    Friend WithEvents BtnSetField As System.Windows.Forms.Button
    Friend WithEvents BtnSetVKey As System.Windows.Forms.Button
    Friend WithEvents BtnSetVCaption As System.Windows.Forms.Button
    Friend WithEvents BtnHCaption As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents LblMessage As System.Windows.Forms.Label
End Class
