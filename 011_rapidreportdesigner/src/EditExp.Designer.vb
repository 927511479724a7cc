<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditExp
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TblField = New UInputTable()
        Me.TblMethod = New UInputTable()
        Me.TblOperator = New UInputTable()
        Me.UTabControl = New UTabControl()
        Me.TabField = New System.Windows.Forms.TabPage()
        Me.TxtHelpField = New System.Windows.Forms.TextBox()
        Me.TabMethod = New System.Windows.Forms.TabPage()
        Me.TxtHelpMethod = New System.Windows.Forms.TextBox()
        Me.TabOperator = New System.Windows.Forms.TabPage()
        Me.TxtHelpOperator = New System.Windows.Forms.TextBox()
        Me.TabExp = New System.Windows.Forms.TabPage()
        Me.TxtHelpExp = New System.Windows.Forms.TextBox()
        Me.TabExpAdvance = New System.Windows.Forms.TabPage()
        Me.TxtHelpExpAdvance = New System.Windows.Forms.TextBox()
        Me.UTabControl.SuspendLayout()
        Me.TabField.SuspendLayout()
        Me.TabMethod.SuspendLayout()
        Me.TabOperator.SuspendLayout()
        Me.TabExp.SuspendLayout()
        Me.TabExpAdvance.SuspendLayout()
        Me.SuspendLayout()
        '
        'TblField
        '
        Me.TblField.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TblField.BackColor = System.Drawing.Color.Black
        Me.TblField.FixedCols = 0
        Me.TblField.FocusField = Nothing
        Me.TblField.Location = New System.Drawing.Point(0, 0)
        Me.TblField.Name = "TblField"
        Me.TblField.NotSelectableCols = 0
        Me.TblField.SelectRange = Nothing
        Me.TblField.Size = New System.Drawing.Size(200, 225)
        Me.TblField.StyleClass = Nothing
        Me.TblField.TabIndex = 1
        Me.TblField.Text = "UInputTable1"
        Me.ToolTip.SetToolTip(Me.TblField, "ダブルクリックで式に入力できます")
        Me.TblField.UndoBufferEnabled = false
        '
        'TblMethod
        '
        Me.TblMethod.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TblMethod.BackColor = System.Drawing.Color.Black
        Me.TblMethod.FixedCols = 0
        Me.TblMethod.FocusField = Nothing
        Me.TblMethod.Location = New System.Drawing.Point(0, 0)
        Me.TblMethod.Name = "TblMethod"
        Me.TblMethod.NotSelectableCols = 0
        Me.TblMethod.SelectRange = Nothing
        Me.TblMethod.Size = New System.Drawing.Size(200, 225)
        Me.TblMethod.StyleClass = Nothing
        Me.TblMethod.TabIndex = 1
        Me.TblMethod.Text = "UInputTable1"
        Me.ToolTip.SetToolTip(Me.TblMethod, "ダブルクリックで式に入力できます")
        Me.TblMethod.UndoBufferEnabled = false
        '
        'TblOperator
        '
        Me.TblOperator.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TblOperator.BackColor = System.Drawing.Color.Black
        Me.TblOperator.FixedCols = 0
        Me.TblOperator.FocusField = Nothing
        Me.TblOperator.Location = New System.Drawing.Point(0, 0)
        Me.TblOperator.Name = "TblOperator"
        Me.TblOperator.NotSelectableCols = 0
        Me.TblOperator.SelectRange = Nothing
        Me.TblOperator.Size = New System.Drawing.Size(200, 225)
        Me.TblOperator.StyleClass = Nothing
        Me.TblOperator.TabIndex = 0
        Me.TblOperator.Text = "UInputTable1"
        Me.ToolTip.SetToolTip(Me.TblOperator, "ダブルクリックで式に入力できます")
        Me.TblOperator.UndoBufferEnabled = false
        '
        'UTabControl
        '
        Me.UTabControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UTabControl.Controls.Add(Me.TabField)
        Me.UTabControl.Controls.Add(Me.TabMethod)
        Me.UTabControl.Controls.Add(Me.TabOperator)
        Me.UTabControl.Controls.Add(Me.TabExp)
        Me.UTabControl.Controls.Add(Me.TabExpAdvance)
        Me.UTabControl.Location = New System.Drawing.Point(3, 3)
        Me.UTabControl.Name = "UTabControl"
        Me.UTabControl.SelectedIndex = 0
        Me.UTabControl.Size = New System.Drawing.Size(413, 251)
        Me.UTabControl.StyleClass = Nothing
        Me.UTabControl.TabIndex = 0
        '
        'TabField
        '
        Me.TabField.Controls.Add(Me.TxtHelpField)
        Me.TabField.Controls.Add(Me.TblField)
        Me.TabField.Location = New System.Drawing.Point(4, 22)
        Me.TabField.Name = "TabField"
        Me.TabField.Padding = New System.Windows.Forms.Padding(3)
        Me.TabField.Size = New System.Drawing.Size(405, 225)
        Me.TabField.TabIndex = 0
        Me.TabField.Text = "列"
        Me.TabField.UseVisualStyleBackColor = True
        '
        'TxtHelpField
        '
        Me.TxtHelpField.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtHelpField.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtHelpField.Location = New System.Drawing.Point(200, 0)
        Me.TxtHelpField.Multiline = True
        Me.TxtHelpField.Name = "TxtHelpField"
        Me.TxtHelpField.ReadOnly = True
        Me.TxtHelpField.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtHelpField.Size = New System.Drawing.Size(200, 225)
        Me.TxtHelpField.TabIndex = 2
        '
        'TabMethod
        '
        Me.TabMethod.Controls.Add(Me.TxtHelpMethod)
        Me.TabMethod.Controls.Add(Me.TblMethod)
        Me.TabMethod.Location = New System.Drawing.Point(4, 22)
        Me.TabMethod.Name = "TabMethod"
        Me.TabMethod.Padding = New System.Windows.Forms.Padding(3)
        Me.TabMethod.Size = New System.Drawing.Size(405, 225)
        Me.TabMethod.TabIndex = 1
        Me.TabMethod.Text = "メソッド"
        Me.TabMethod.UseVisualStyleBackColor = True
        '
        'TxtHelpMethod
        '
        Me.TxtHelpMethod.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtHelpMethod.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtHelpMethod.Location = New System.Drawing.Point(200, 0)
        Me.TxtHelpMethod.Multiline = True
        Me.TxtHelpMethod.Name = "TxtHelpMethod"
        Me.TxtHelpMethod.ReadOnly = True
        Me.TxtHelpMethod.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtHelpMethod.Size = New System.Drawing.Size(200, 225)
        Me.TxtHelpMethod.TabIndex = 3
        Me.TxtHelpMethod.Text = "←メソッド名をクリックすると、ここに説明が表示されます"
        '
        'TabOperator
        '
        Me.TabOperator.Controls.Add(Me.TxtHelpOperator)
        Me.TabOperator.Controls.Add(Me.TblOperator)
        Me.TabOperator.Location = New System.Drawing.Point(4, 22)
        Me.TabOperator.Name = "TabOperator"
        Me.TabOperator.Padding = New System.Windows.Forms.Padding(3)
        Me.TabOperator.Size = New System.Drawing.Size(405, 225)
        Me.TabOperator.TabIndex = 2
        Me.TabOperator.Text = "オペレータ"
        Me.TabOperator.UseVisualStyleBackColor = True
        '
        'TxtHelpOperator
        '
        Me.TxtHelpOperator.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TxtHelpOperator.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtHelpOperator.Location = New System.Drawing.Point(200, 0)
        Me.TxtHelpOperator.Multiline = True
        Me.TxtHelpOperator.Name = "TxtHelpOperator"
        Me.TxtHelpOperator.ReadOnly = True
        Me.TxtHelpOperator.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtHelpOperator.Size = New System.Drawing.Size(200, 225)
        Me.TxtHelpOperator.TabIndex = 4
        Me.TxtHelpOperator.Text = "←オペレータ名をクリックすると、ここに説明が表示されます"
        '
        'TabExp
        '
        Me.TabExp.Controls.Add(Me.TxtHelpExp)
        Me.TabExp.Location = New System.Drawing.Point(4, 22)
        Me.TabExp.Name = "TabExp"
        Me.TabExp.Padding = New System.Windows.Forms.Padding(3)
        Me.TabExp.Size = New System.Drawing.Size(405, 225)
        Me.TabExp.TabIndex = 3
        Me.TabExp.Text = "式の書き方(基本)"
        Me.TabExp.UseVisualStyleBackColor = True
        '
        'TxtHelpExp
        '
        Me.TxtHelpExp.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtHelpExp.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtHelpExp.Location = New System.Drawing.Point(0, 0)
        Me.TxtHelpExp.Multiline = True
        Me.TxtHelpExp.Name = "TxtHelpExp"
        Me.TxtHelpExp.ReadOnly = True
        Me.TxtHelpExp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtHelpExp.Size = New System.Drawing.Size(405, 225)
        Me.TxtHelpExp.TabIndex = 3
        '
        'TabExpAdvance
        '
        Me.TabExpAdvance.Controls.Add(Me.TxtHelpExpAdvance)
        Me.TabExpAdvance.Location = New System.Drawing.Point(4, 22)
        Me.TabExpAdvance.Name = "TabExpAdvance"
        Me.TabExpAdvance.Padding = New System.Windows.Forms.Padding(3)
        Me.TabExpAdvance.Size = New System.Drawing.Size(405, 225)
        Me.TabExpAdvance.TabIndex = 4
        Me.TabExpAdvance.Text = "式の書き方(高度)"
        Me.TabExpAdvance.UseVisualStyleBackColor = True
        '
        'TxtHelpExpAdvance
        '
        Me.TxtHelpExpAdvance.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtHelpExpAdvance.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtHelpExpAdvance.Location = New System.Drawing.Point(0, 0)
        Me.TxtHelpExpAdvance.Multiline = True
        Me.TxtHelpExpAdvance.Name = "TxtHelpExpAdvance"
        Me.TxtHelpExpAdvance.ReadOnly = True
        Me.TxtHelpExpAdvance.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtHelpExpAdvance.Size = New System.Drawing.Size(405, 225)
        Me.TxtHelpExpAdvance.TabIndex = 4
        '
        'EditExp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UTabControl)
        Me.Name = "EditExp"
        Me.Size = New System.Drawing.Size(419, 257)
        Me.UTabControl.ResumeLayout(False)
        Me.TabField.ResumeLayout(False)
        Me.TabField.PerformLayout()
        Me.TabMethod.ResumeLayout(False)
        Me.TabMethod.PerformLayout()
        Me.TabOperator.ResumeLayout(False)
        Me.TabOperator.PerformLayout()
        Me.TabExp.ResumeLayout(False)
        Me.TabExp.PerformLayout()
        Me.TabExpAdvance.ResumeLayout(False)
        Me.TabExpAdvance.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UTabControl As UTabControl
    Friend WithEvents TabField As System.Windows.Forms.TabPage
    Friend WithEvents TabMethod As System.Windows.Forms.TabPage
    Friend WithEvents TabOperator As System.Windows.Forms.TabPage
    Friend WithEvents TblField As UInputTable
    Friend WithEvents TblMethod As UInputTable
    Friend WithEvents TblOperator As UInputTable
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents TxtHelpField As System.Windows.Forms.TextBox
    Friend WithEvents TxtHelpMethod As System.Windows.Forms.TextBox
    Friend WithEvents TxtHelpOperator As System.Windows.Forms.TextBox
    Friend WithEvents TabExp As System.Windows.Forms.TabPage
    Friend WithEvents TabExpAdvance As System.Windows.Forms.TabPage
    Friend WithEvents TxtHelpExp As System.Windows.Forms.TextBox
    Friend WithEvents TxtHelpExpAdvance As System.Windows.Forms.TextBox

End Class
