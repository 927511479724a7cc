Imports jp.co.systembase.report.component
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FmRegist
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtToken = New System.Windows.Forms.TextBox()
        Me.BtnRegist = New System.Windows.Forms.Button()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtSerialNo = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.BtnEnquete = New System.Windows.Forms.Button()
        Me.BtnVerCheck = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 91)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(0, 12)
        Me.Label2.TabIndex = 0
        '
        'TxtToken
        '
        Me.TxtToken.Location = New System.Drawing.Point(110, 162)
        Me.TxtToken.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtToken.Name = "TxtToken"
        Me.TxtToken.Size = New System.Drawing.Size(270, 19)
        Me.TxtToken.TabIndex = 1
        '
        'BtnRegist
        '
        Me.BtnRegist.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnRegist.Enabled = False
        Me.BtnRegist.Location = New System.Drawing.Point(186, 219)
        Me.BtnRegist.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnRegist.Name = "BtnRegist"
        Me.BtnRegist.Size = New System.Drawing.Size(94, 29)
        Me.BtnRegist.TabIndex = 2
        Me.BtnRegist.Text = "登録"
        Me.BtnRegist.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.Location = New System.Drawing.Point(288, 219)
        Me.BtnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(94, 29)
        Me.BtnCancel.TabIndex = 3
        Me.BtnCancel.Text = "キャンセル"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 58)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 12)
        Me.Label1.TabIndex = 4
        '
        'TxtSerialNo
        '
        Me.TxtSerialNo.Location = New System.Drawing.Point(110, 131)
        Me.TxtSerialNo.Margin = New System.Windows.Forms.Padding(4)
        Me.TxtSerialNo.MaxLength = 12
        Me.TxtSerialNo.Name = "TxtSerialNo"
        Me.TxtSerialNo.Size = New System.Drawing.Size(270, 19)
        Me.TxtSerialNo.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 135)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 12)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "シリアルNo"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 166)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(70, 12)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "ライセンスキー"
        '
        'LblVersion
        '
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Location = New System.Drawing.Point(15, 20)
        Me.LblVersion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(0, 12)
        Me.LblVersion.TabIndex = 4
        '
        'BtnEnquete
        '
        Me.BtnEnquete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnEnquete.Location = New System.Drawing.Point(13, 219)
        Me.BtnEnquete.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnEnquete.Name = "BtnEnquete"
        Me.BtnEnquete.Size = New System.Drawing.Size(148, 29)
        Me.BtnEnquete.TabIndex = 5
        Me.BtnEnquete.Text = "アンケートに答える"
        Me.BtnEnquete.UseVisualStyleBackColor = True
        '
        'BtnVerCheck
        '
        Me.BtnVerCheck.Location = New System.Drawing.Point(186, 14)
        Me.BtnVerCheck.Margin = New System.Windows.Forms.Padding(4)
        Me.BtnVerCheck.Name = "BtnVerCheck"
        Me.BtnVerCheck.Size = New System.Drawing.Size(195, 29)
        Me.BtnVerCheck.TabIndex = 4
        Me.BtnVerCheck.Text = "最新バージョンの確認"
        Me.BtnVerCheck.UseVisualStyleBackColor = True
        '
        'FmRegist
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(395, 261)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnVerCheck)
        Me.Controls.Add(Me.BtnEnquete)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TxtSerialNo)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnRegist)
        Me.Controls.Add(Me.TxtToken)
        Me.Controls.Add(Me.Label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "FmRegist"
        Me.Text = "登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Label
    Friend WithEvents TxtToken As TextBox
    Friend WithEvents BtnRegist As Button
    Friend WithEvents BtnCancel As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents TxtSerialNo As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents LblVersion As Label
    Friend WithEvents BtnEnquete As Button
    Friend WithEvents BtnVerCheck As Button
End Class
