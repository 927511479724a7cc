Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel
Imports rapidreport.importxlsx
Imports Xunit

Public Class ImportXlsxTests

    ' Row heights are in twips: 300 twips are 15 points.
    Private Shared Function _row(ByVal sheet As XSSFSheet, ByVal r As Integer, ByVal height As Short) As IRow
        ' The row is created and its height set, so the import reads a known height in twips.
        Dim row As IRow = sheet.CreateRow(r)
        row.Height = height
        Return row
    End Function

    Private Shared Function _texts(ByVal desc As Hashtable) As List(Of Hashtable)
        Return _elements(desc).Where(Function(e) e("type") = "text").ToList()
    End Function

    Private Shared Function _elements(ByVal desc As Hashtable) As List(Of Hashtable)
        ' Every element the import made sits in the first content of the root group.
        Return DirectCast(desc("group")("contents")(0)("elements"), ArrayList).Cast(Of Hashtable)().ToList()
    End Function

    <Fact>
    Public Sub ImportTurnsCellsMergedCellsAndBordersIntoADesign()
        Dim wb As New XSSFWorkbook()
        Dim sheet As XSSFSheet = wb.CreateSheet("帳票")
        Dim bordered As ICellStyle = wb.CreateCellStyle()
        bordered.BorderBottom = BorderStyle.Thin
        _row(sheet, 0, 300).CreateCell(0).SetCellValue("請求書")
        ' The title is merged across columns 0 to 2 of row 0.
        sheet.AddMergedRegion(New CellRangeAddress(0, 0, 0, 2))
        Dim r1 As IRow = _row(sheet, 1, 300)
        r1.CreateCell(0).SetCellValue("品名")
        r1.CreateCell(1).SetCellValue(1200)
        For c As Integer = 0 To 2
            ' Cells 0 and 1 exist already; cell 2 is created only for its border.
            Dim cell As ICell = If(r1.GetCell(c), r1.CreateCell(c))
            cell.CellStyle = bordered
        Next

        Dim desc As Hashtable = New ImportXlsx().Import(wb, sheet)

        Assert.Equal("a4", desc("paper")("type"))
        Dim texts As List(Of Hashtable) = _texts(desc)
        Assert.Equal({"請求書", "品名", "1200"}, texts.Select(Function(e) CStr(e("text"))).ToArray())
        ' The merged title spans the three columns; the number stands on the right.
        Dim title As Hashtable = texts(0)("layout")
        ' Get(3) is the right edge of column 2 in twips, and dividing by 20 turns twips into
        ' points.
        Dim third As Decimal = New ColCache(sheet, 0, 2).Get(3) / 20D
        Assert.Equal(0D, title("x1"))
        Assert.Equal(Math.Round(third, 2), title("x2"))
        ' Row 0 is 300 twips high, which is 15 points.
        Assert.Equal(15D, title("y2"))
        Assert.Equal("right", texts(2)("halign"))
        ' The bottom borders of the three cells make one line under row 1.
        Dim lines As List(Of Hashtable) = _elements(desc).Where(Function(e) e("type") = "line").ToList()
        Assert.Single(lines)
        ' The line sits at the bottom of row 1, 600 twips, which is 30 points.
        Assert.Equal(30D, lines(0)("layout")("y1"))
        Assert.Equal(30D, lines(0)("layout")("y2"))
        Assert.Equal(Math.Round(third, 2), lines(0)("layout")("x2"))
    End Sub

    <Fact>
    Public Sub HiddenRowTakesNoRoomAndGivesNoElements()
        Dim wb As New XSSFWorkbook()
        Dim sheet As XSSFSheet = wb.CreateSheet("s")
        _row(sheet, 0, 270).CreateCell(0).SetCellValue("a")
        Dim hidden As IRow = _row(sheet, 1, 400)
        hidden.ZeroHeight = True
        hidden.CreateCell(0).SetCellValue("hidden")
        _row(sheet, 2, 300).CreateCell(0).SetCellValue("c")

        Dim rows As New RowCache(sheet, 0, 2, 2)
        ' The hidden row adds no height, so rows 1 and 2 both start at 270.
        Assert.Equal({0D, 270D, 270D}, {rows.Get(0), rows.Get(1), rows.Get(2)})
        ' One past the last row gives the bottom of the last row.
        Assert.Equal(570D, rows.Get(3))

        Dim texts As List(Of Hashtable) = _texts(New ImportXlsx().Import(wb, sheet))
        Assert.Equal({"a", "c"}, texts.Select(Function(e) CStr(e("text"))).ToArray())
        ' c starts at 270 twips, which is 13.5 points.
        Assert.Equal(13.5D, texts(1)("layout")("y1"))
    End Sub

    <Fact>
    Public Sub ThickBorderKeepsItsWidthAndEmptyRowsUseTheDefaultHeight()
        Dim wb As New XSSFWorkbook()
        Dim sheet As XSSFSheet = wb.CreateSheet("s")
        Dim thick As ICellStyle = wb.CreateCellStyle()
        thick.BorderLeft = BorderStyle.Thick
        ' Row 0 does not exist, so it has the default height of 270 twips.
        Dim cell As ICell = _row(sheet, 1, 300).CreateCell(1)
        cell.CellStyle = thick

        Dim desc As Hashtable = New ImportXlsx().Import(wb, sheet)

        Dim line As Hashtable = _elements(desc).Single()
        Assert.Equal("line", line("type"))
        Assert.Equal(2.25D, line("line_width"))
        ' Equal x ends make it a vertical line along the cell's left edge.
        Assert.Equal(line("layout")("x1"), line("layout")("x2"))
        Assert.Equal(13.5D, line("layout")("y1"))
        ' Row 1 runs from 270 to 570 twips, so 13.5 to 28.5 points.
        Assert.Equal(28.5D, line("layout")("y2"))
    End Sub

    <Fact>
    Public Sub EmptySheetIsRefused()
        Dim wb As New XSSFWorkbook()
        Dim sheet As XSSFSheet = wb.CreateSheet("空")
        ' An empty sheet throws ImportXlsxException, whose message carries the sheet's name.
        Dim ex As ImportXlsxException = Assert.Throws(Of ImportXlsxException)(Function() New ImportXlsx().Import(wb, sheet))
        Assert.Contains("空", ex.Message)
    End Sub
End Class
