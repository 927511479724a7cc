''' <summary>
''' Dialog that offers to save the controller's preview data, showing only the file name of Path. OK
''' saves straight to Path, while Save As opens a SaveFileDialog seeded with Path's folder and name
''' and filtered to rrdt and json. Both go through Controller.SavePreviewDataAs. Any exception is
''' caught, shown in a message box with the target file, and returned as False. The caller reads
''' Failed after the dialog closes. Failed is also True when the Save As file dialog is cancelled,
''' and stays False after Cancel. The parameterless constructor leaves Controller and Path unset.
''' </summary>
Public Class FmSavePreviewData
    Public Controller As Controller
    Public Path As String
    Public Failed As Boolean

    Public Sub New(ByVal controller As Controller, ByVal path As String)
        InitializeComponent()
        Me.Controller = controller
        Me.Path = path
        Me.Failed = False
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub FmSavePreviewData_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LblFileName.Text = System.IO.Path.GetFileName(Me.Path)
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.Failed = (Not Me.Save())
        Me.Close()
    End Sub

    Private Sub BtnSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveAs.Click
        Me.Failed = (Not Me.SaveAs())
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Public Function Save() As Boolean
        Try
            Me.Controller.SavePreviewDataAs(Me.Path)
        Catch ex As System.Exception
            MessageBox.Show(Me.Path & "の保存に失敗しました", "確認")
            Return False
        End Try
        Return True
    End Function

    Public Function SaveAs() As Boolean
        Dim sfd As New SaveFileDialog
        sfd.AddExtension = True
        sfd.Filter = "データ(*.rrdt)|*.rrdt|データ(*.json)|*.json"
        sfd.InitialDirectory = System.IO.Path.GetDirectoryName(Me.Path)
        sfd.FileName = System.IO.Path.GetFileName(Me.Path)
        If sfd.ShowDialog() = DialogResult.OK Then
            Try
                Me.Controller.SavePreviewDataAs(sfd.FileName)
            Catch ex As System.Exception
                MessageBox.Show(sfd.FileName & "の保存に失敗しました", "確認")
                Return False
            End Try
            Return True
        Else
            Return False
        End If
    End Function

End Class
