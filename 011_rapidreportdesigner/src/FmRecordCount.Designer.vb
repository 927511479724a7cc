<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmRecordCount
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
        Me.BtnOK = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.NumRecordCount = New System.Windows.Forms.NumericUpDown
        CType(Me.NumRecordCount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(53, 0)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(50, 23)
        Me.BtnOK.TabIndex = 1
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(104, 0)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(50, 23)
        Me.BtnCancel.TabIndex = 2
        Me.BtnCancel.Text = "ｷｬﾝｾﾙ"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'NumRecordCount
        '
        Me.NumRecordCount.Location = New System.Drawing.Point(1, 2)
        Me.NumRecordCount.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.NumRecordCount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumRecordCount.Name = "NumRecordCount"
        Me.NumRecordCount.Size = New System.Drawing.Size(50, 19)
        Me.NumRecordCount.TabIndex = 0
        Me.NumRecordCount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumRecordCount.Value = New Decimal(New Integer() {999, 0, 0, 0})
        '
        'FmRecordCount
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(158, 48)
        Me.ControlBox = False
        Me.Controls.Add(Me.NumRecordCount)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimumSize = New System.Drawing.Size(160, 50)
        Me.Name = "FmRecordCount"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "行数指定"
        Me.TopMost = True
        CType(Me.NumRecordCount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents NumRecordCount As System.Windows.Forms.NumericUpDown
End Class
