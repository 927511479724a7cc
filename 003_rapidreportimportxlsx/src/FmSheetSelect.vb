Imports NPOI.XSSF.UserModel

''' <summary>
''' Lets the user pick the sheet of a workbook to import. SelectedSheet stays Nothing when the
''' dialog is cancelled.
''' </summary>
Public Class FmSheetSelect
    Inherits Form

    ''' <summary>
    ''' Set only by the OK path while a sheet is selected; closing the window any other way,
    ''' including its close box, leaves it Nothing.
    ''' </summary>
    Public SelectedSheet As XSSFSheet = Nothing

    Private _wb As XSSFWorkbook
    Private WithEvents LstSheets As New ListBox
    Private WithEvents BtnOK As New Button
    Private WithEvents BtnCancel As New Button

    Public Sub New(ByVal wb As XSSFWorkbook)
        _wb = wb
        Me.Text = "取り込むシートを選択してください"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(300, 260)

        LstSheets.SetBounds(12, 12, 276, 200)
        ' Items are added in sheet order, so a list index is also the sheet's index for
        ' GetSheetAt.
        For i As Integer = 0 To wb.NumberOfSheets - 1
            LstSheets.Items.Add(wb.GetSheetName(i))
        Next
        ' The first sheet starts selected so Enter or OK works at once; a workbook with no sheets
        ' leaves nothing selected, and OK then closes with Nothing.
        If LstSheets.Items.Count > 0 Then
            LstSheets.SelectedIndex = 0
        End If
        BtnOK.Text = "OK"
        BtnOK.SetBounds(132, 222, 75, 26)
        BtnCancel.Text = "キャンセル"
        BtnCancel.SetBounds(213, 222, 75, 26)
        Me.Controls.AddRange(New Control() {LstSheets, BtnOK, BtnCancel})
        Me.AcceptButton = BtnOK
        Me.CancelButton = BtnCancel
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        If LstSheets.SelectedIndex >= 0 Then
            ' GetSheetAt gives the ISheet interface; the cast gives the XSSFSheet that the
            ' importer takes.
            SelectedSheet = DirectCast(_wb.GetSheetAt(LstSheets.SelectedIndex), XSSFSheet)
        End If
        Me.Close()
    End Sub

    Private Sub LstSheets_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles LstSheets.DoubleClick
        ' A double-click goes through the OK button's click, so both ways of choosing end the same
        ' way.
        BtnOK.PerformClick()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnCancel.Click
        SelectedSheet = Nothing
        Me.Close()
    End Sub
End Class
