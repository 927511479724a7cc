<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmConStringOdbc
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
        Me.BtnOk = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.CmbDsn = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtDatabase = New System.Windows.Forms.TextBox()
        Me.TxtUid = New System.Windows.Forms.TextBox()
        Me.TxtPwd = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnDsnSetting = New System.Windows.Forms.Button()
        Me.BtnDsnUpdate = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BtnOk
        '
        Me.BtnOk.Location = New System.Drawing.Point(97, 142)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(75, 23)
        Me.BtnOk.TabIndex = 4
        Me.BtnOk.Text = "OK"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(178, 142)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 5
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'CmbDsn
        '
        Me.CmbDsn.FormattingEnabled = True
        Me.CmbDsn.Location = New System.Drawing.Point(83, 12)
        Me.CmbDsn.Name = "CmbDsn"
        Me.CmbDsn.Size = New System.Drawing.Size(171, 20)
        Me.CmbDsn.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "DSN"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 70)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "DATABASE"
        '
        'TxtDatabase
        '
        Me.TxtDatabase.Location = New System.Drawing.Point(84, 67)
        Me.TxtDatabase.Name = "TxtDatabase"
        Me.TxtDatabase.Size = New System.Drawing.Size(169, 19)
        Me.TxtDatabase.TabIndex = 1
        '
        'TxtUid
        '
        Me.TxtUid.Location = New System.Drawing.Point(83, 92)
        Me.TxtUid.Name = "TxtUid"
        Me.TxtUid.Size = New System.Drawing.Size(170, 19)
        Me.TxtUid.TabIndex = 2
        '
        'TxtPwd
        '
        Me.TxtPwd.Location = New System.Drawing.Point(83, 117)
        Me.TxtPwd.Name = "TxtPwd"
        Me.TxtPwd.Size = New System.Drawing.Size(171, 19)
        Me.TxtPwd.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "UID"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 120)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "PWD"
        '
        'BtnDsnSetting
        '
        Me.BtnDsnSetting.Location = New System.Drawing.Point(83, 38)
        Me.BtnDsnSetting.Name = "BtnDsnSetting"
        Me.BtnDsnSetting.Size = New System.Drawing.Size(98, 23)
        Me.BtnDsnSetting.TabIndex = 6
        Me.BtnDsnSetting.TabStop = False
        Me.BtnDsnSetting.Text = "設定画面を開く"
        Me.BtnDsnSetting.UseVisualStyleBackColor = True
        '
        'BtnDsnUpdate
        '
        Me.BtnDsnUpdate.Location = New System.Drawing.Point(187, 38)
        Me.BtnDsnUpdate.Name = "BtnDsnUpdate"
        Me.BtnDsnUpdate.Size = New System.Drawing.Size(66, 23)
        Me.BtnDsnUpdate.TabIndex = 7
        Me.BtnDsnUpdate.TabStop = False
        Me.BtnDsnUpdate.Text = "リスト更新"
        Me.BtnDsnUpdate.UseVisualStyleBackColor = True
        '
        'FmConStringOdbc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(266, 174)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnDsnUpdate)
        Me.Controls.Add(Me.BtnDsnSetting)
        Me.Controls.Add(Me.TxtPwd)
        Me.Controls.Add(Me.TxtUid)
        Me.Controls.Add(Me.TxtDatabase)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CmbDsn)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FmConStringOdbc"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ODBC接続文字列"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents CmbDsn As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtDatabase As System.Windows.Forms.TextBox
    Friend WithEvents TxtUid As System.Windows.Forms.TextBox
    Friend WithEvents TxtPwd As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnDsnSetting As System.Windows.Forms.Button
    Friend WithEvents BtnDsnUpdate As System.Windows.Forms.Button
End Class
