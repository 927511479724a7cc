<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmEnquete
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
        Me.BtnSubmit = New System.Windows.Forms.Button
        Me.BtnClose = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RbtA01 = New System.Windows.Forms.RadioButton
        Me.RbtA00 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.RbtA21 = New System.Windows.Forms.RadioButton
        Me.RbtA20 = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.TxtA1 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtA3 = New System.Windows.Forms.TextBox
        Me.TxtA4 = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSubmit
        '
        Me.BtnSubmit.Location = New System.Drawing.Point(181, 495)
        Me.BtnSubmit.Name = "BtnSubmit"
        Me.BtnSubmit.Size = New System.Drawing.Size(75, 23)
        Me.BtnSubmit.TabIndex = 5
        Me.BtnSubmit.Text = "送信"
        Me.BtnSubmit.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(262, 495)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(119, 23)
        Me.BtnClose.TabIndex = 6
        Me.BtnClose.Text = "送信せずに閉じる"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(347, 48)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "この度はRapidReportをダウンロードしていただき、ありがとうございました" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "RapidReportをご利用になった上での、お客様のご意見をお聞かせくだ" & _
            "さい" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "頂いたご意見は製品の向上に利用させていただきます"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(274, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "１．RapidReportの使い方を理解するのは容易でしたか？"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 233)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(220, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "２．RapidReportの機能に不足はありますか？"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 392)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(244, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "３．その他、ご意見等がございましたらご記入ください"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RbtA01)
        Me.GroupBox1.Controls.Add(Me.RbtA00)
        Me.GroupBox1.Location = New System.Drawing.Point(20, 89)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(212, 28)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'RbtA01
        '
        Me.RbtA01.AutoSize = True
        Me.RbtA01.Location = New System.Drawing.Point(89, 8)
        Me.RbtA01.Name = "RbtA01"
        Me.RbtA01.Size = New System.Drawing.Size(104, 16)
        Me.RbtA01.TabIndex = 1
        Me.RbtA01.Text = "容易ではなかった"
        Me.RbtA01.UseVisualStyleBackColor = True
        '
        'RbtA00
        '
        Me.RbtA00.AutoSize = True
        Me.RbtA00.Checked = True
        Me.RbtA00.Location = New System.Drawing.Point(6, 8)
        Me.RbtA00.Name = "RbtA00"
        Me.RbtA00.Size = New System.Drawing.Size(73, 16)
        Me.RbtA00.TabIndex = 0
        Me.RbtA00.TabStop = True
        Me.RbtA00.Text = "容易だった"
        Me.RbtA00.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RbtA21)
        Me.GroupBox2.Controls.Add(Me.RbtA20)
        Me.GroupBox2.Location = New System.Drawing.Point(20, 248)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(212, 28)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'RbtA21
        '
        Me.RbtA21.AutoSize = True
        Me.RbtA21.Location = New System.Drawing.Point(89, 8)
        Me.RbtA21.Name = "RbtA21"
        Me.RbtA21.Size = New System.Drawing.Size(84, 16)
        Me.RbtA21.TabIndex = 1
        Me.RbtA21.Text = "不足している"
        Me.RbtA21.UseVisualStyleBackColor = True
        '
        'RbtA20
        '
        Me.RbtA20.AutoSize = True
        Me.RbtA20.Checked = True
        Me.RbtA20.Location = New System.Drawing.Point(6, 8)
        Me.RbtA20.Name = "RbtA20"
        Me.RbtA20.Size = New System.Drawing.Size(77, 16)
        Me.RbtA20.TabIndex = 0
        Me.RbtA20.TabStop = True
        Me.RbtA20.Text = "不足はない"
        Me.RbtA20.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(24, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(156, 12)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "理解しにくい部分はどこですか？"
        '
        'TxtA1
        '
        Me.TxtA1.Location = New System.Drawing.Point(26, 135)
        Me.TxtA1.MaxLength = 1000
        Me.TxtA1.Multiline = True
        Me.TxtA1.Name = "TxtA1"
        Me.TxtA1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtA1.Size = New System.Drawing.Size(355, 82)
        Me.TxtA1.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(24, 282)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 12)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "どのような機能が必要ですか？"
        '
        'TxtA3
        '
        Me.TxtA3.Location = New System.Drawing.Point(26, 297)
        Me.TxtA3.MaxLength = 1000
        Me.TxtA3.Multiline = True
        Me.TxtA3.Name = "TxtA3"
        Me.TxtA3.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtA3.Size = New System.Drawing.Size(355, 82)
        Me.TxtA3.TabIndex = 3
        '
        'TxtA4
        '
        Me.TxtA4.Location = New System.Drawing.Point(26, 407)
        Me.TxtA4.MaxLength = 1000
        Me.TxtA4.Multiline = True
        Me.TxtA4.Name = "TxtA4"
        Me.TxtA4.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TxtA4.Size = New System.Drawing.Size(355, 82)
        Me.TxtA4.TabIndex = 4
        '
        'FmEnquete
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 528)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtA4)
        Me.Controls.Add(Me.TxtA3)
        Me.Controls.Add(Me.TxtA1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnSubmit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FmEnquete"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "アンケート"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnSubmit As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RbtA01 As System.Windows.Forms.RadioButton
    Friend WithEvents RbtA00 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RbtA21 As System.Windows.Forms.RadioButton
    Friend WithEvents RbtA20 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtA1 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtA3 As System.Windows.Forms.TextBox
    Friend WithEvents TxtA4 As System.Windows.Forms.TextBox
End Class
