<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FmWizardSetUp
    Inherits  systembase.common.UForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FmWizardSetUp))
        Me.BtnBack = New System.Windows.Forms.Button()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtTitle = New System.Windows.Forms.TextBox()
        Me.ChkLandscape = New System.Windows.Forms.CheckBox()
        Me.CmbPaperType = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GrpSimpleMode = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ChkSimpleMode = New System.Windows.Forms.CheckBox()
        Me.GrpSimpleMode.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnBack
        '
        Me.BtnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnBack.Location = New System.Drawing.Point(226, 430)
        Me.BtnBack.Name = "BtnBack"
        Me.BtnBack.Size = New System.Drawing.Size(210, 30)
        Me.BtnBack.TabIndex = 5
        Me.BtnBack.Text = "戻る"
        Me.BtnBack.UseVisualStyleBackColor = True
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.Location = New System.Drawing.Point(442, 430)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(210, 30)
        Me.BtnNext.TabIndex = 4
        Me.BtnNext.Text = "次へ"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(60, 60)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 12)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "帳票のタイトル"
        '
        'TxtTitle
        '
        Me.TxtTitle.Location = New System.Drawing.Point(140, 57)
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Size = New System.Drawing.Size(420, 19)
        Me.TxtTitle.TabIndex = 0
        '
        'ChkLandscape
        '
        Me.ChkLandscape.AutoSize = True
        Me.ChkLandscape.Location = New System.Drawing.Point(140, 108)
        Me.ChkLandscape.Name = "ChkLandscape"
        Me.ChkLandscape.Size = New System.Drawing.Size(57, 16)
        Me.ChkLandscape.TabIndex = 2
        Me.ChkLandscape.Text = "横向き"
        Me.ChkLandscape.UseVisualStyleBackColor = True
        '
        'CmbPaperType
        '
        Me.CmbPaperType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPaperType.FormattingEnabled = True
        Me.CmbPaperType.Location = New System.Drawing.Point(140, 82)
        Me.CmbPaperType.Name = "CmbPaperType"
        Me.CmbPaperType.Size = New System.Drawing.Size(121, 20)
        Me.CmbPaperType.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(60, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 12)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "用紙向き"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(60, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "用紙サイズ"
        '
        'GrpSimpleMode
        '
        Me.GrpSimpleMode.Controls.Add(Me.Label4)
        Me.GrpSimpleMode.Controls.Add(Me.ChkSimpleMode)
        Me.GrpSimpleMode.Location = New System.Drawing.Point(62, 150)
        Me.GrpSimpleMode.Name = "GrpSimpleMode"
        Me.GrpSimpleMode.Size = New System.Drawing.Size(532, 105)
        Me.GrpSimpleMode.TabIndex = 3
        Me.GrpSimpleMode.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 47)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(491, 48)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "帳票タイトルやページ数の項目を省略し、列見出しと明細データのみを出力します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Xls(x)レンダラでR" & _
            "enderSheetメソッドを用いて出力する場合に適した形式となります。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "※デザイナのプレビュー機能からは、「出力」メニューの「XLS(X)ファイルに" & _
            "表として保存」から出力できます。"
        '
        'ChkSimpleMode
        '
        Me.ChkSimpleMode.AutoSize = True
        Me.ChkSimpleMode.Location = New System.Drawing.Point(6, 18)
        Me.ChkSimpleMode.Name = "ChkSimpleMode"
        Me.ChkSimpleMode.Size = New System.Drawing.Size(102, 16)
        Me.ChkSimpleMode.TabIndex = 0
        Me.ChkSimpleMode.Text = "Excelシート向け"
        Me.ChkSimpleMode.UseVisualStyleBackColor = True
        '
        'FmWizardSetUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(664, 472)
        Me.Controls.Add(Me.GrpSimpleMode)
        Me.Controls.Add(Me.ChkLandscape)
        Me.Controls.Add(Me.CmbPaperType)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtTitle)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnBack)
        Me.Controls.Add(Me.BtnNext)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FmWizardSetUp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "新しい帳票"
        Me.GrpSimpleMode.ResumeLayout(False)
        Me.GrpSimpleMode.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BtnBack As System.Windows.Forms.Button
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtTitle As System.Windows.Forms.TextBox
    Friend WithEvents ChkLandscape As System.Windows.Forms.CheckBox
    Friend WithEvents CmbPaperType As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GrpSimpleMode As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ChkSimpleMode As System.Windows.Forms.CheckBox
End Class
