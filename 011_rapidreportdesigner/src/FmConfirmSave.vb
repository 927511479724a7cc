''' <summary>
''' Yes/No/Cancel confirmation dialog whose outcome is read from public fields after it closes. Yes
''' sets Result, Cancel or Escape sets Cancelled, and No leaves both False. Each of these exits
''' copies the skip-confirmation checkbox into SkipConfirm. Closing the window any other way leaves
''' all three fields False.
''' </summary>
Public Class FmConfirmSave

    Public Result As Boolean = False
    Public Cancelled As Boolean = False
    Public SkipConfirm As Boolean = False

    Public Sub New(ByVal message As String)
        InitializeComponent()
        LblMessage.Text = message
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FmConfirmSave_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Cancelled = True
                Me.SkipConfirm = Me.ChkSkipConfirm.Checked
                Me.Close()
        End Select
    End Sub

    Private Sub BtnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnYes.Click
        Me.Result = True
        Me.SkipConfirm = Me.ChkSkipConfirm.Checked
        Me.Close()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        Me.SkipConfirm = Me.ChkSkipConfirm.Checked
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Cancelled = True
        Me.SkipConfirm = Me.ChkSkipConfirm.Checked
        Me.Close()
    End Sub
End Class
