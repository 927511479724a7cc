''' <summary>
''' Dialog for choosing and adjusting the designer's background image, which reads and writes the
''' shared Controller.Env state. On load it copies the stored X, Y, scale and alpha settings into
''' the controls, or disables the controls when no image is set. An image loaded from a file or the
''' clipboard goes through updateBackground, which stores it, resets position and scale, and enables
''' the background checkboxes on the designer and any open preview. Each control's ValueChanged
''' handler writes its value back to BackgroundSetting inside a BUFFER_BACKGROUND UpdateBlock.
''' </summary>
Public Class FmBackground
    Public Controller As Controller

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Public Sub New(ByVal controller As designer.Controller)
        Me.New()
        Me.Controller = controller
    End Sub

    Private Sub FmBgImage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Me.Controller.Env.BackgroundImage IsNot Nothing Then
            ' Assigning these values raises the ValueChanged handlers, which write the same values
            ' back into BackgroundSetting.
            Me.NumX.Value = Me.Controller.Env.BackgroundSetting.X
            Me.NumY.Value = Me.Controller.Env.BackgroundSetting.Y
            ' Scale is stored as a factor and shown as a percent; for example, 1.5 displays as
            ' 150.
            Me.NumScale.Value = Me.Controller.Env.BackgroundSetting.Scale * 100
            ' Alpha is stored as a fraction and shown in tenths; for example, 0.3 sets the slider
            ' to 3.
            Me.SldAlpha.Value = CInt(Math.Round(Me.Controller.Env.BackgroundSetting.Alpha * 10))


            Me.NumX.Enabled = True
            Me.NumY.Enabled = True
            Me.NumScale.Enabled = True
            Me.SldAlpha.Enabled = True
        Else
            Me.NumX.Enabled = False
            Me.NumY.Enabled = False
            Me.NumScale.Enabled = False
            Me.SldAlpha.Enabled = False
        End If
    End Sub

    Private Sub BtnLoad_Click(sender As Object, e As EventArgs) Handles BtnLoadFile.Click
        Dim dialog As New OpenFileDialog()
        Using Me.Controller.DialogBlock
            dialog.AddExtension = True
            dialog.Filter = "画像(*.bmp;*.jpg;*.gif;*.png)|*.bmp;*.jpg;*.gif;*.png|すべてのファイル(*.*)|*.*"
            dialog.InitialDirectory = Me.Controller.Env.BackgroundDirectory
            If dialog.ShowDialog() = DialogResult.OK Then
                Try
                    Me.updateBackground(System.Drawing.Image.FromFile(dialog.FileName))
                    ' Runs only after FromFile succeeds, so an unreadable file leaves the
                    ' remembered directory unchanged.
                    Me.Controller.Env.BackgroundDirectory = System.IO.Path.GetDirectoryName(dialog.FileName)
                Catch ex As System.Exception
                    MessageBox.Show(dialog.FileName + "を読み込むことができませんでした", "確認")
                End Try
            End If
        End Using
        dialog.Dispose()
        dialog = Nothing
    End Sub

    Private Sub BtnLoadClipboard_Click(sender As Object, e As EventArgs) Handles BtnLoadClipboard.Click
        If Not Windows.Forms.Clipboard.ContainsImage Then
            MessageBox.Show("クリップボードに画像が保存されていません")
            Return
        End If
        Dim image As Image
        image = Clipboard.GetImage()
        ' With OrElse, the replace confirmation appears only when a background image already
        ' exists.
        If Me.Controller.Env.BackgroundImage Is Nothing OrElse
            MessageBox.Show("現在の画像を置き換えます。よろしいですか?", "確認", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
            Me.updateBackground(image)
        End If

    End Sub

    Private Sub updateBackground(ByVal image As Image)
        Using Me.Controller.UpdateBlock(designer.Controller.EUpdateMode.BUFFER_BACKGROUND)

            Me.Controller.Env.BackgroundImage = image

            ' Each assignment fires its ValueChanged handler, so the stored X, Y and scale are
            ' reset too. If a control already holds that value, no event fires. Alpha is left as
            ' it was.
            Me.NumX.Value = 0
            Me.NumY.Value = 0
            Me.NumScale.Value = 100

            Me.NumX.Enabled = True
            Me.NumY.Enabled = True
            Me.NumScale.Enabled = True
            Me.SldAlpha.Enabled = True

            ' The designer's background checkbox is turned on unconditionally, but the preview's
            ' only when that form exists.
            Me.Controller.FmDesigner.ChkBackground.Enabled = True
            Me.Controller.FmDesigner.ChkBackground.Checked = True
            If Me.Controller.FmPreview IsNot Nothing Then
                Me.Controller.FmPreview.ChkBackground.Enabled = True
                Me.Controller.FmPreview.ChkBackground.Checked = True
            End If
        End Using
    End Sub

    Private Sub NumX_ValueChanged(sender As Object, e As EventArgs) Handles NumX.ValueChanged
        ' ValueChanged can fire while InitializeComponent runs, before the constructor assigns
        ' Controller.
        If Me.Controller Is Nothing Then
            Return
        End If
        Using Me.Controller.UpdateBlock(designer.Controller.EUpdateMode.BUFFER_BACKGROUND)
            Me.Controller.Env.BackgroundSetting.X = Me.NumX.Value
        End Using
    End Sub

    Private Sub NumY_ValueChanged(sender As Object, e As EventArgs) Handles NumY.ValueChanged
        If Me.Controller Is Nothing Then
            Return
        End If
        Using Me.Controller.UpdateBlock(designer.Controller.EUpdateMode.BUFFER_BACKGROUND)
            Me.Controller.Env.BackgroundSetting.Y = Me.NumY.Value
        End Using
    End Sub

    Private Sub NumScale_ValueChanged(sender As Object, e As EventArgs) Handles NumScale.ValueChanged
        If Me.Controller Is Nothing Then
            Return
        End If
        Using Me.Controller.UpdateBlock(designer.Controller.EUpdateMode.BUFFER_BACKGROUND)
            ' Converts the percent back to a factor; for example, 150 becomes 1.5.
            Me.Controller.Env.BackgroundSetting.Scale = Me.NumScale.Value / 100
        End Using
    End Sub

    Private Sub SldAlpha_ValueChanged(ByVal sender As Object) Handles SldAlpha.ValueChanged
        If Me.Controller Is Nothing Then
            Return
        End If
        Using Me.Controller.UpdateBlock(designer.Controller.EUpdateMode.BUFFER_BACKGROUND)
            ' Converts slider tenths back to a fraction; for example, 7 becomes 0.7.
            Me.Controller.Env.BackgroundSetting.Alpha = Me.SldAlpha.Value / 10
        End Using
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub

    Private Sub FmBackground_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the Controller's reference to this form once it has closed.
        Me.Controller.FmBackground = Nothing
    End Sub
End Class
