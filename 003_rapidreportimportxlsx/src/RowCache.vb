' Computes the vertical position of each worksheet row so that a row index can be mapped to an
' offset. The constructor walks the rows once and stores each row's running start and its height.
' Get then finds an entry by its index relative to From.
Imports NPOI.XSSF.UserModel

Public Class RowCache
    Private Const DEFAULT_ROW_HEIGHT As Decimal = 270D

    Public From As Integer
    Public [To] As Integer
    Private _grids As New List(Of GridCache)

#Region "Public Methods"
    Public Sub New(ByVal sheet As XSSFSheet, ByVal rowFrom As Integer, ByVal rowTo As Integer, ByVal rowLast As Integer)
        From = rowFrom
        [To] = rowTo

        ' Running total of earlier rows' heights. For example, heights 270 and 0 give starts of 0,
        ' 270 and 270.
        Dim lastH As Decimal = 0
        For r As Integer = From To rowLast
            Dim row As NPOI.SS.UserModel.IRow = sheet.GetRow(r)
            Dim h As Decimal
            If row Is Nothing Then
                h = DEFAULT_ROW_HEIGHT
            ElseIf row.ZeroHeight Then
                h = 0
            Else
                h = row.Height
            End If
            _grids.Add(New GridCache(lastH, h))
            lastH += h
        Next

    End Sub
    Public Function [Get](ByVal i As Integer) As Decimal
        Dim key As Integer = i - From
        ' An index at or past the cached count uses the last entry's To instead.
        If key < Size() Then
            Return _grids.Item(key).From
        Else
            'from‚Æ“¯“™‚Ìê‡
            Return _grids.Item(Size() - 1).[To]()
        End If
    End Function
    Public Function Size() As Integer
        Return _grids.Count
    End Function
#End Region
End Class
