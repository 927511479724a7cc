' Shows the license state held in Controller.Env and lets the user enter a serial number and
' license key, check for a newer version, open a questionnaire or close. Load picks one of three
' status texts from Env.SerialNo and Env.Trial. The text-changed handler enables the register
' button only when both boxes are filled. A VALID result from Env.Regist stores the serial, writes
' it and the key to a license file beside the application and closes the form. A Controller must
' be supplied, because Load reads Controller.Env without a check.
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report
Imports systembase.common

Public Class FmRegist
    ''' <summary>
    ''' Set only by the second constructor; the parameterless one leaves it Nothing, and Load would
    ''' then fail on Controller.Env.
    ''' </summary>
    Public Controller As Controller

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ctrl As Controller)
        InitializeComponent()
        Me.Controller = ctrl
    End Sub

    Private Sub FmRegist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' With no serial the install is unregistered, so the serial box stays editable. With a
        ' serial the box is locked and only a key can be entered, either to finish a trial
        ' registration or to extend the expiry taken from LimitMonth.
        If Me.Controller.Env.SerialNo Is Nothing Then
            Label1.Text = "登録されていません"
            Label2.Text = "シリアルNoとライセンスキーを入力してください"

        Else
            TxtSerialNo.Text = Me.Controller.Env.SerialNo
            TxtSerialNo.ReadOnly = True
            If Me.Controller.Env.Trial Then
                Label1.Text = "登録されていません"
                Label2.Text = "ライセンスキーを入力してください"

            Else
                Label1.Text = "登録済みです (有効期限: " & Me.Controller.Env.LimitMonth.ToString("yyyy年MM月") & ")"
                Label2.Text = "ライセンスキーを入力することで期限を延長できます"
            End If
        End If
        LblVersion.Text = "バージョン： " & GetType(FmDesigner).Assembly.GetName.Version.ToString
    End Sub
    Private Sub FmRegist_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub BtnRegist_Click(sender As Object, e As EventArgs) Handles BtnRegist.Click
        Dim sno As String = TxtSerialNo.Text
        Dim token As String = TxtToken.Text
        ' Any result other than VALID, INVALID or OBSOLETE falls through with no message.
        Select Case Me.Controller.Env.Regist(sno, token)
            Case Environment.ERegistResult.VALID
                Me.Controller.Env.SerialNo = sno
                MessageBox.Show("登録されました" & ControlChars.CrLf & "有効期限: " & Me.Controller.Env.LimitMonth.ToString("yyyy年MM月"))
                Try
                    ' False overwrites any existing file; the serial goes on line one and the key
                    ' on line two. A write failure only shows a warning, and the form still closes
                    ' because Env has already accepted the registration.
                    Using sw As New IO.StreamWriter(AppPath() & "\license", False, System.Text.Encoding.UTF8)
                        sw.WriteLine(Me.Controller.Env.SerialNo)
                        sw.WriteLine(TxtToken.Text)
                    End Using
                Catch ex As Exception
                    MessageBox.Show("ライセンスファイルの保存に失敗しました")
                End Try
                Me.Close()

            Case Environment.ERegistResult.INVALID, Environment.ERegistResult.OBSOLETE
                MessageBox.Show("ライセンスキーが不正です")

        End Select
    End Sub
    Private Sub _TextChanged(sender As Object, e As EventArgs) Handles TxtSerialNo.TextChanged, TxtToken.TextChanged
        BtnRegist.Enabled = Not String.IsNullOrEmpty(TxtSerialNo.Text) And Not String.IsNullOrEmpty(TxtToken.Text)
    End Sub

    Private Sub BtnEnquete_Click(sender As Object, e As EventArgs) Handles BtnEnquete.Click
        Dim f As New FmEnquete(Me.Controller)
        f.ShowDialog()
    End Sub

    Private Sub BtnVerCheck_Click(sender As Object, e As EventArgs) Handles BtnVerCheck.Click
        Select Case DesignerUtil.VersionCheck(Me.Controller)
            Case DesignerUtil.EVersionCheckResult.LATEST
                MessageBox.Show("お使いのバージョンは最新です", "バージョン確認")
            Case DesignerUtil.EVersionCheckResult.FAIL
                MessageBox.Show("バージョン確認に失敗しました", "バージョン確認")
        End Select
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
