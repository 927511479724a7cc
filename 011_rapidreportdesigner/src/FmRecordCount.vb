''' <summary>
''' Small dialog that asks for a record count: Enter or the OK button stores the number in Result
''' and closes, while Escape or Cancel closes with Result left Nothing.
''' </summary>
Public Class FmRecordCount
    ''' <summary>
    ''' Stays Nothing unless Decide succeeds, which lets a caller tell a confirmed count from a
    ''' cancel.
    ''' </summary>
    Public Result As CResult = Nothing
    Private Sub FmAddRecordSpecCount_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '初期値は１とする
        NumRecordCount.Value = 1
        ' Selecting the single character "1" lets the first keystroke replace it.
        NumRecordCount.Select(0, 1)
    End Sub

    Private Sub NumRecordCount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumRecordCount.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Decide()
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Decide()
    End Sub

    Public Sub Decide()
        Dim newResult As New CResult

        Try
            newResult.Count = Convert.ToInt32(NumRecordCount.Value)
            Me.Result = newResult
            Me.Close()
        Catch ex As Exception
            ' If the conversion throws, for example on overflow, the box is reset to 1 and
            ' refocused, and the form stays open with Result unchanged.
            NumRecordCount.Text = 1
            NumRecordCount.Select(0, 1)
            NumRecordCount.Focus()
        End Try
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Public Class CResult
        Public Count As Integer = 0 '選択レコード数
    End Class
End Class
