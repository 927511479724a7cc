''' <summary>
''' Picks one of the preview data's columns; Result is its name.
''' </summary>
Public Class FmSelectCol
    Inherits Form

    ''' <summary>
    ''' Stays Nothing when the dialog is closed by Cancel or the window's close box, which tells the
    ''' caller that no column was picked.
    ''' </summary>
    Public Result As String = Nothing
    Private LstCols As New ListBox()

    Public Sub New(ByVal cols As IEnumerable, ByVal current As Object)
        For Each c As Object In cols
            LstCols.Items.Add(c)
        Next
        If current IsNot Nothing Then
            LstCols.SelectedItem = current
        End If
        AddHandler LstCols.DoubleClick, AddressOf _Ok
        DialogLayout.SetUp(Me, "列の選択", 260, 320, LstCols,
            DialogLayout.NewButton("OK", AddressOf _Ok),
            DialogLayout.NewButton("キャンセル", Sub() Me.Close()))
    End Sub

    ''' <summary>
    ''' Does nothing while no row is selected, so OK, or a double click on empty space, leaves the
    ''' dialog open.
    ''' </summary>
    Private Sub _Ok(ByVal sender As Object, ByVal e As EventArgs)
        If LstCols.SelectedItem IsNot Nothing Then
            Me.Result = CStr(LstCols.SelectedItem)
            Me.Close()
        End If
    End Sub

End Class
