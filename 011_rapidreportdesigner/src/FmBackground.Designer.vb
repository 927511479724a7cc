<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmBackground
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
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
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnLoadFile = New System.Windows.Forms.Button()
        Me.BtnLoadClipboard = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumScale = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.NumX = New System.Windows.Forms.NumericUpDown()
        Me.NumY = New System.Windows.Forms.NumericUpDown()
        Me.SldAlpha = New rapidreport.designer.USlider()
        CType(Me.NumScale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnClose
        '
        Me.BtnClose.CausesValidation = False
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Location = New System.Drawing.Point(11, 190)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(138, 23)
        Me.BtnClose.TabIndex = 6
        Me.BtnClose.Text = "閉じる"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 12)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "位置X"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 141)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 12)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "倍率"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(117, 141)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(11, 12)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "%"
        '
        'BtnLoadFile
        '
        Me.BtnLoadFile.Location = New System.Drawing.Point(14, 12)
        Me.BtnLoadFile.Name = "BtnLoadFile"
        Me.BtnLoadFile.Size = New System.Drawing.Size(135, 23)
        Me.BtnLoadFile.TabIndex = 0
        Me.BtnLoadFile.Text = "ファイルから読込..."
        Me.BtnLoadFile.UseVisualStyleBackColor = True
        '
        'BtnLoadClipboard
        '
        Me.BtnLoadClipboard.Location = New System.Drawing.Point(12, 41)
        Me.BtnLoadClipboard.Name = "BtnLoadClipboard"
        Me.BtnLoadClipboard.Size = New System.Drawing.Size(137, 23)
        Me.BtnLoadClipboard.TabIndex = 1
        Me.BtnLoadClipboard.Text = "ｸﾘｯﾌﾟﾎﾞｰﾄﾞから読込"
        Me.BtnLoadClipboard.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(36, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(12, 12)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Y"
        '
        'NumScale
        '
        Me.NumScale.DecimalPlaces = 1
        Me.NumScale.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumScale.Location = New System.Drawing.Point(54, 136)
        Me.NumScale.Maximum = New Decimal(New Integer() {9999, 0, 0, 65536})
        Me.NumScale.Name = "NumScale"
        Me.NumScale.Size = New System.Drawing.Size(57, 19)
        Me.NumScale.TabIndex = 4
        Me.NumScale.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumScale.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 167)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(25, 12)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "濃さ"
        '
        'NumX
        '
        Me.NumX.DecimalPlaces = 1
        Me.NumX.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumX.Location = New System.Drawing.Point(54, 75)
        Me.NumX.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumX.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.NumX.Name = "NumX"
        Me.NumX.Size = New System.Drawing.Size(57, 19)
        Me.NumX.TabIndex = 2
        Me.NumX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'NumY
        '
        Me.NumY.DecimalPlaces = 1
        Me.NumY.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumY.Location = New System.Drawing.Point(54, 100)
        Me.NumY.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumY.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.NumY.Name = "NumY"
        Me.NumY.Size = New System.Drawing.Size(57, 19)
        Me.NumY.TabIndex = 3
        Me.NumY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'SldAlpha
        '
        Me.SldAlpha.Location = New System.Drawing.Point(54, 161)
        Me.SldAlpha.MaxValue = 10
        Me.SldAlpha.MinValue = 1
        Me.SldAlpha.Name = "SldAlpha"
        Me.SldAlpha.Size = New System.Drawing.Size(75, 23)
        Me.SldAlpha.TabIndex = 11
        Me.SldAlpha.Text = "USlider1"
        Me.SldAlpha.Value = 5
        '
        'FmBackground
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(161, 222)
        Me.ControlBox = False
        Me.Controls.Add(Me.NumY)
        Me.Controls.Add(Me.NumX)
        Me.Controls.Add(Me.SldAlpha)
        Me.Controls.Add(Me.NumScale)
        Me.Controls.Add(Me.BtnLoadClipboard)
        Me.Controls.Add(Me.BtnLoadFile)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FmBackground"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "背景画像"
        Me.TopMost = True
        CType(Me.NumScale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnLoadFile As System.Windows.Forms.Button
    Friend WithEvents BtnLoadClipboard As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumScale As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SldAlpha As rapidreport.designer.USlider
    Friend WithEvents NumX As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumY As System.Windows.Forms.NumericUpDown
End Class
