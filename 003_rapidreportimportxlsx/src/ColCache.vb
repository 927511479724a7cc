Imports NPOI.XSSF.UserModel

''' <summary>
''' The left edges of the sheet's columns, in twips from the first column, like RowCache for rows.
''' A hidden column is 0 wide.
''' </summary>
Public Class ColCache
    ' One pixel at 96 dpi is 15 twips.
    Private Const TWIPS_PER_PIXEL As Decimal = 15D

    Public From As Integer
    Public [To] As Integer
    Private _grids As New List(Of GridCache)

#Region "Public Methods"
    Public Sub New(ByVal sheet As XSSFSheet, ByVal colFrom As Integer, ByVal colTo As Integer)
        From = colFrom
        [To] = colTo

        Dim lastW As Decimal = 0
        For c As Integer = From To [To]
            Dim w As Decimal
            If sheet.IsColumnHidden(c) Then
                w = 0
            Else
                w = CDec(sheet.GetColumnWidthInPixels(c)) * TWIPS_PER_PIXEL
            End If
            _grids.Add(New GridCache(lastW, w))
            lastW += w
        Next
    End Sub
    ''' <summary>
    ''' The left edge of column i; one past the last column gives the right edge of the last one.
    ''' </summary>
    Public Function [Get](ByVal i As Integer) As Decimal
        Dim key As Integer = i - From
        If key < Size() Then
            Return _grids.Item(key).From
        Else
            Return _grids.Item(Size() - 1).[To]()
        End If
    End Function
    Public Function Size() As Integer
        Return _grids.Count
    End Function
#End Region
End Class
