''' <summary>
''' One row or column of the sheet: where it starts (From) and how high or wide it is, in twips
''' (1/20 point).
''' </summary>
Public Class GridCache
    Public From As Decimal
    Private _size As Decimal

    Public Sub New(ByVal from As Decimal, ByVal size As Decimal)
        Me.From = from
        Me._size = size
    End Sub

    Public Function [To]() As Decimal
        Return From + _size
    End Function
End Class
