''' <summary>
''' A dialog for editing a single comment string. The caller passes the starting text and whether to
''' switch the IME on. Result stays Nothing unless OK is pressed, so closing by Escape, Cancel or
''' the window leaves it unset. OK starts disabled and is enabled by any later text change.
''' </summary>
Public Class FrmEditComment
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Public Sub New(ByVal comment As String, ByVal imeControl As Boolean)

        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.BtnClear.Enabled = False
        Me.TxtComment.Text = comment
        ' OK is disabled after the text is assigned because the assignment raises TextChanged when
        ' the text changes, and that handler enables OK; in this order OK enables only on a user
        ' edit.
        Me.BtnOK.Enabled = False
        If imeControl Then
            Me.TxtComment.ImeMode = System.Windows.Forms.ImeMode.On
        End If

    End Sub

    Public Result As ResultClass = Nothing

    Public Class ResultClass
        Public Comment As String = Nothing
        Public Sub New(ByVal comment As String)
            ' An empty string is stored as Nothing, so OK on an emptied box gives a Result whose
            ' Comment is Nothing, unlike Cancel, which leaves Result itself Nothing.
            If Not String.IsNullOrEmpty(comment) Then
                Me.Comment = comment
            End If
        End Sub
    End Class

    Private Sub FrmEditText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                Me.Close()
        End Select

    End Sub

    Private Sub TxtComment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtComment.TextChanged
        Me.BtnOK.Enabled = True
        Me.BtnClear.Enabled = Not String.IsNullOrEmpty(Me.TxtComment.Text)
    End Sub

    Private Sub BtnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClear.Click
        Me.TxtComment.Text = Nothing
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.Result = New ResultClass(Me.TxtComment.Text)
        Me.Close()
    End Sub

End Class
