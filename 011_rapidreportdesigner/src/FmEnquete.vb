''' <summary>
''' Collects survey answers from the form's radio buttons and text boxes, posts them as a
''' URL-encoded form body to a survey endpoint, and then marks the survey as done on the
''' controller's environment. The submit handler writes through Controller.Env, so the form must be
''' built with the constructor that takes a Controller. A failed send leaves the form open and the
''' flag unchanged, so the user can try again.
''' </summary>
Public Class FmEnquete
    Public Controller As Controller
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    Public Sub New(ByVal controller As Controller)
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Controller = controller
    End Sub
    Private Sub BtnSubmit_Click(sender As Object, e As System.EventArgs) Handles BtnSubmit.Click
        Dim postData = ""
        ' Each radio pair adds its key only when one of its two buttons is checked, so an
        ' unanswered question sends no key at all.
        If Me.RbtA00.Checked Then : postData += "a0=0"
        ElseIf Me.RbtA01.Checked Then : postData += "a0=1"
        End If
        ' Text answers are percent-encoded as UTF-8 (a space becomes "+"), so the body is pure
        ' ASCII and the ASCII byte conversion below loses nothing.
        If Me.TxtA1.Text IsNot Nothing Then : postData += "&a1=" + System.Web.HttpUtility.UrlEncode(Me.TxtA1.Text, System.Text.Encoding.UTF8)
        End If
        If Me.RbtA20.Checked Then : postData += "&a2=0"
        ElseIf Me.RbtA21.Checked Then : postData += "&a2=1"
        End If
        If Me.TxtA3.Text IsNot Nothing Then : postData += "&a3=" + System.Web.HttpUtility.UrlEncode(Me.TxtA3.Text, System.Text.Encoding.UTF8)
        End If
        If Me.TxtA4.Text IsNot Nothing Then : postData += "&a4=" + System.Web.HttpUtility.UrlEncode(Me.TxtA4.Text, System.Text.Encoding.UTF8)
        End If

        Try
            Dim req As System.Net.WebRequest = _
                System.Net.WebRequest.Create("http://survey.example/enq/")
            req.Method = "POST"

            'formから送信されたことにする
            Dim postDataBytes As Byte() = _
                System.Text.Encoding.ASCII.GetBytes(postData)
            req.ContentType = "application/x-www-form-urlencoded"
            ' ContentLength is set before the request stream is opened and matches the number of
            ' bytes written.
            req.ContentLength = postDataBytes.Length
            Using reqStream As System.IO.Stream = req.GetRequestStream()
                reqStream.Write(postDataBytes, 0, postDataBytes.Length)
            End Using

            Dim res As System.Net.WebResponse = req.GetResponse()
            res.Close()
            ' The response body is never read, and the flag is set only after the request and
            ' response complete without an exception.
            Me.Controller.Env.Enquete = True
            System.Windows.Forms.MessageBox.Show("ご協力ありがとうございました")
            Me.Close()
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("送信に失敗しました")
            Return
        End Try

    End Sub

    Private Sub BtnClose_Click(sender As Object, e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
End Class
