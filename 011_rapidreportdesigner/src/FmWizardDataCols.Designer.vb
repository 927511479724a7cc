<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmWizardDataCols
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmWizardDataCols))
        Me.BtnRemoveCol = New System.Windows.Forms.Button
        Me.BtnAddCol = New System.Windows.Forms.Button
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.BtnOK = New System.Windows.Forms.Button
        Me.TblCols = New rapidreport.designer.UDataTableBase
        Me.SuspendLayout()
        '
        'BtnRemoveCol
        '
        Me.BtnRemoveCol.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnRemoveCol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnRemoveCol.Location = New System.Drawing.Point(68, 7)
        Me.BtnRemoveCol.Name = "BtnRemoveCol"
        Me.BtnRemoveCol.Size = New System.Drawing.Size(50, 23)
        Me.BtnRemoveCol.TabIndex = 1
        Me.BtnRemoveCol.Text = "削除"
        Me.BtnRemoveCol.UseVisualStyleBackColor = True
        '
        'BtnAddCol
        '
        Me.BtnAddCol.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.BtnAddCol.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnAddCol.Location = New System.Drawing.Point(12, 7)
        Me.BtnAddCol.Name = "BtnAddCol"
        Me.BtnAddCol.Size = New System.Drawing.Size(50, 23)
        Me.BtnAddCol.TabIndex = 0
        Me.BtnAddCol.Text = "追加"
        Me.BtnAddCol.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(297, 533)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 4
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Location = New System.Drawing.Point(216, 533)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 3
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'TblCols
        '
        Me.TblCols.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TblCols.BackColor = System.Drawing.Color.Black
        Me.TblCols.FixedCols = 0
        Me.TblCols.FocusField = Nothing
        Me.TblCols.Location = New System.Drawing.Point(12, 36)
        Me.TblCols.Name = "TblCols"
        Me.TblCols.NotSelectableCols = 0
        Me.TblCols.SelectRange = Nothing
        Me.TblCols.Size = New System.Drawing.Size(360, 490)
        Me.TblCols.StyleClass = Nothing
        Me.TblCols.TabIndex = 2
        Me.TblCols.Text = "UHashTable1"
        Me.TblCols.UndoBufferEnabled = False
        '
        'FmWizardDataCols
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 562)
        Me.Controls.Add(Me.BtnRemoveCol)
        Me.Controls.Add(Me.BtnAddCol)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.TblCols)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FmWizardDataCols"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "列定義"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnRemoveCol As System.Windows.Forms.Button
    Friend WithEvents BtnAddCol As System.Windows.Forms.Button
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents TblCols As UDataTableBase
End Class
