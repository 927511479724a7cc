Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel

''' <summary>
''' Turns the layout of one sheet into a report design: a paper from the sheet's print setup, and
''' one content whose elements are a text for each cell (or merged cell) with a value and a line for
''' each run of cell borders. Positions are in points from the top left of the sheet (cell A1); hidden
''' rows and columns take no room and give no elements.
''' </summary>
Public Class ImportXlsx
    ''' <summary>
    ''' Twips per point; a cell edge at 300 twips becomes 15 points in _point.
    ''' </summary>
    Private Const TWIPS_PER_POINT As Decimal = 20D
    ''' <summary>
    ''' GetMargin gives inches, so margins are multiplied by this to become points; 0.75 inch
    ''' becomes 54 points.
    ''' </summary>
    Private Const POINTS_PER_INCH As Double = 72

    ''' <summary>
    ''' A border line between two positions on one grid line, in twips.
    ''' </summary>
    Private Class Segment
        ''' <summary>
        ''' Both ends lie along the grid line, measured from the sheet's left edge for a horizontal
        ''' line or its top edge for a vertical one.
        ''' </summary>
        Public From As Decimal
        Public [To] As Decimal
    End Class

    ''' <summary>
    ''' Built anew by each Import call; _addBorders and _textElement read a row's top and bottom
    ''' edges from it as Get(r) and Get(r + 1).
    ''' </summary>
    Private _rows As RowCache
    ''' <summary>
    ''' Get(c) is the left edge of column c in twips, and Get(colTo + 1) falls back to the right
    ''' edge of the last cached column, so a cell's right edge can always be read as Get(c + 1).
    ''' </summary>
    Private _cols As ColCache
    ' Key "h|y|width" or "v|x|width" to the segments on that grid line.
    Private _lines As New Dictionary(Of String, List(Of Segment))

#Region "Public Methods"
    ''' <summary>
    ''' Throws ImportXlsxException for a sheet with no rows or for a cell whose value cannot be
    ''' formatted; otherwise gives a paper and a group holding a single content.
    ''' </summary>
    Public Function Import(ByVal wb As XSSFWorkbook, ByVal sheet As XSSFSheet) As Hashtable
        If sheet.PhysicalNumberOfRows = 0 Then
            Throw New ImportXlsxException("シート「" & sheet.SheetName & "」にはセルがありません")
        End If

        Dim rowFrom As Integer = 0
        Dim rowTo As Integer = sheet.LastRowNum
        ' colTo becomes the largest last-cell index over all rows, e.g. a row whose LastCellNum is
        ' 5 raises it to at least 4.
        Dim colTo As Integer = 0
        For r As Integer = rowFrom To rowTo
            Dim row As IRow = sheet.GetRow(r)
            If row IsNot Nothing AndAlso row.LastCellNum > 0 Then
                colTo = Math.Max(colTo, row.LastCellNum - 1)
            End If
        Next
        ' A merged region can reach past the last existing cell, so its last row and column widen
        ' the range; otherwise Get(lastCol + 1) would fall back to the last cached column's right
        ' edge.
        For Each m As CellRangeAddress In sheet.MergedRegions
            rowTo = Math.Max(rowTo, m.LastRow)
            colTo = Math.Max(colTo, m.LastColumn)
        Next

        _rows = New RowCache(sheet, rowFrom, rowTo, rowTo)
        _cols = New ColCache(sheet, 0, colTo)
        ' Segments from an earlier call are dropped, so reusing one instance does not carry old
        ' lines over.
        _lines.Clear()

        ' Cells covered by a merged region, other than its top-left one, give no text.
        Dim mergedAt As New Dictionary(Of String, CellRangeAddress)
        Dim covered As New HashSet(Of String)
        For Each m As CellRangeAddress In sheet.MergedRegions
            ' For a region B2:C3 the top-left key "1,1" maps to the region, and "1,2", "2,1" and
            ' "2,2" go into covered.
            mergedAt(_key(m.FirstRow, m.FirstColumn)) = m
            For r As Integer = m.FirstRow To m.LastRow
                For c As Integer = m.FirstColumn To m.LastColumn
                    If r <> m.FirstRow OrElse c <> m.FirstColumn Then
                        covered.Add(_key(r, c))
                    End If
                Next
            Next
        Next

        ' The evaluator lets FormatCellValue show a formula's computed result rather than its
        ' text; both objects serve every cell of the sheet.
        Dim evaluator As IFormulaEvaluator = wb.GetCreationHelper().CreateFormulaEvaluator()
        Dim formatter As New DataFormatter()
        Dim texts As New ArrayList
        For r As Integer = rowFrom To rowTo
            Dim row As IRow = sheet.GetRow(r)
            If row Is Nothing Then
                Continue For
            End If
            ' row.Cells holds only cells present in the file, so positions without a cell give
            ' neither text nor borders.
            For Each cell As ICell In row.Cells
                Dim c As Integer = cell.ColumnIndex
                ' A cell whose row or column has coinciding edges (zero height or width, as hidden
                ' ones have) is skipped entirely, borders included.
                If _rows.Get(r + 1) = _rows.Get(r) OrElse _cols.Get(c + 1) = _cols.Get(c) Then
                    Continue For
                End If
                ' Borders are recorded before the covered test, so every cell of a merged region
                ' still adds its own borders and the region's outline comes from them.
                _addBorders(cell, r, c)
                If covered.Contains(_key(r, c)) Then
                    Continue For
                End If
                ' A plain cell spans only itself; a region's top-left cell spans to the region's
                ' far corner, e.g. A1:B2 takes the edges from row 0 and column 0 to row 2 and
                ' column 2.
                Dim lastRow As Integer = r
                Dim lastCol As Integer = c
                If mergedAt.ContainsKey(_key(r, c)) Then
                    lastRow = mergedAt(_key(r, c)).LastRow
                    lastCol = mergedAt(_key(r, c)).LastColumn
                End If
                Dim text As String = _text(cell, formatter, evaluator)
                ' A cell that formats to an empty string adds no text element, though its borders
                ' were already recorded.
                If Not String.IsNullOrEmpty(text) Then
                    texts.Add(_textElement(wb, cell, text, r, c, lastRow, lastCol))
                End If
            Next
        Next

        ' Line elements come first in the list, text elements after them.
        Dim elements As New ArrayList
        elements.AddRange(_lineElements())
        elements.AddRange(texts)

        Dim content As New Hashtable
        content("elements") = elements
        Dim contents As New ArrayList
        contents.Add(content)
        Dim group As New Hashtable
        group("contents") = contents
        Dim desc As New Hashtable
        desc("paper") = _paper(sheet)
        desc("group") = group
        Return desc
    End Function
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Row and column joined as "r,c", e.g. 2 and 5 give "2,5"; the comma keeps row 1, column 12
    ''' apart from row 11, column 2.
    ''' </summary>
    Private Shared Function _key(ByVal r As Integer, ByVal c As Integer) As String
        Return r & "," & c
    End Function

    ''' <summary>
    ''' Points rounded to two decimals, e.g. 1234 twips / 20 = 61.7 points.
    ''' </summary>
    Private Shared Function _point(ByVal twips As Decimal) As Decimal
        Return Math.Round(twips / TWIPS_PER_POINT, 2)
    End Function

    ''' <summary>
    ''' Every output position passes through here, so all layouts are in points with two decimals.
    ''' </summary>
    Private Shared Function _layout(ByVal x1 As Decimal, ByVal y1 As Decimal, ByVal x2 As Decimal, ByVal y2 As Decimal) As Hashtable
        Dim layout As New Hashtable
        layout("x1") = _point(x1)
        layout("y1") = _point(y1)
        layout("x2") = _point(x2)
        layout("y2") = _point(y2)
        Return layout
    End Function

    ''' <summary>
    ''' The value as Excel shows it; a formula shows its result.
    ''' </summary>
    Private Shared Function _text(ByVal cell As ICell, ByVal formatter As DataFormatter, ByVal evaluator As IFormulaEvaluator) As String
        Try
            Return formatter.FormatCellValue(cell, evaluator)
        Catch ex As Exception
            ' Any failure from formatting or evaluation is rethrown with the cell's address, such
            ' as B3, and the original exception kept as the inner one.
            Throw New ImportXlsxException("セル" & cell.Address.FormatAsString() & "の値を読めませんでした", ex)
        End Try
    End Function

    Private Function _textElement(ByVal wb As XSSFWorkbook, ByVal cell As ICell, ByVal text As String, ByVal r As Integer, ByVal c As Integer, ByVal lastRow As Integer, ByVal lastCol As Integer) As Hashtable
        Dim element As New Hashtable
        element("type") = "text"
        element("layout") = _layout(_cols.Get(c), _rows.Get(r), _cols.Get(lastCol + 1), _rows.Get(lastRow + 1))
        element("text") = text

        Dim style As ICellStyle = cell.CellStyle
        ' Only center, center-across-selection, right and numeric General cells give an halign
        ' key; left and the unlisted alignments leave it out.
        Select Case style.Alignment
            Case HorizontalAlignment.Center, HorizontalAlignment.CenterSelection
                element("halign") = "center"
            Case HorizontalAlignment.Right
                element("halign") = "right"
            Case HorizontalAlignment.General
                ' Excel puts numbers on the right unless the cell says otherwise.
                Dim type As CellType = cell.CellType
                ' A formula cell is judged by the type of its cached result, so a formula giving a
                ' number goes right while one giving text does not.
                If type = CellType.Formula Then
                    type = cell.CachedFormulaResultType
                End If
                If type = CellType.Numeric Then
                    element("halign") = "right"
                End If
        End Select
        ' Only center and bottom give a valign key; top and any other value leave it out.
        Select Case style.VerticalAlignment
            Case VerticalAlignment.Center
                element("valign") = "center"
            Case VerticalAlignment.Bottom
                element("valign") = "bottom"
        End Select

        ' Only size, bold, italic and underline are carried over, and a false flag leaves its key
        ' out.
        Dim font As IFont = style.GetFont(wb)
        Dim fontDesc As New Hashtable
        fontDesc("size") = CDec(font.FontHeightInPoints)
        If font.IsBold Then
            fontDesc("bold") = True
        End If
        If font.IsItalic Then
            fontDesc("italic") = True
        End If
        ' Any underline type other than None, single or double, becomes one plain underline flag.
        If font.Underline <> FontUnderlineType.None Then
            fontDesc("underline") = True
        End If
        element("font") = fontDesc
        Return element
    End Function

    ''' <summary>
    ''' Records the cell's four borders as segments on the grid lines around it.
    ''' </summary>
    Private Sub _addBorders(ByVal cell As ICell, ByVal r As Integer, ByVal c As Integer)
        Dim style As ICellStyle = cell.CellStyle
        Dim top As Decimal = _rows.Get(r)
        Dim bottom As Decimal = _rows.Get(r + 1)
        Dim left As Decimal = _cols.Get(c)
        Dim right As Decimal = _cols.Get(c + 1)
        _addSegment("h", top, style.BorderTop, left, right)
        _addSegment("h", bottom, style.BorderBottom, left, right)
        _addSegment("v", left, style.BorderLeft, top, bottom)
        _addSegment("v", right, style.BorderRight, top, bottom)
    End Sub

    Private Sub _addSegment(ByVal direction As String, ByVal position As Decimal, ByVal border As BorderStyle, ByVal from As Decimal, ByVal [to] As Decimal)
        ' A side without a border gives no segment, so a cell without borders adds nothing to
        ' _lines.
        If border = BorderStyle.None Then
            Return
        End If
        ' Segments are grouped by direction, position and width, so borders of different widths on
        ' one grid line stay separate lines, e.g. "h|300|0" and "h|300|1.5".
        Dim key As String = direction & "|" & position & "|" & _lineWidth(border)
        If Not _lines.ContainsKey(key) Then
            _lines(key) = New List(Of Segment)
        End If
        ' A list gets its first segment as soon as it is created, so no key in _lines maps to an
        ' empty list.
        _lines(key).Add(New Segment With {.From = from, .To = [to]})
    End Sub

    ''' <summary>
    ''' The line width for a thicker border, or 0 for the report's own width.
    ''' </summary>
    Private Shared Function _lineWidth(ByVal border As BorderStyle) As Decimal
        ' Thin and the other unlisted styles give 0, which _lineElement turns into no line_width
        ' key.
        Select Case border
            Case BorderStyle.Medium, BorderStyle.MediumDashed, BorderStyle.MediumDashDot, BorderStyle.MediumDashDotDot, BorderStyle.SlantedDashDot, BorderStyle.Double
                Return 1.5D
            Case BorderStyle.Thick
                Return 2.25D
            Case Else
                Return 0D
        End Select
    End Function

    ''' <summary>
    ''' One line element for each run of touching segments on a grid line, so the borders of a row
    ''' of cells become a single line.
    ''' </summary>
    Private Function _lineElements() As ArrayList
        Dim ret As New ArrayList
        ' Each key is split back into its direction, position and width.
        For Each key As String In _lines.Keys
            Dim parts() As String = key.Split("|"c)
            Dim position As Decimal = CDec(parts(1))
            Dim width As Decimal = CDec(parts(2))
            ' Sorting by start lets one pass merge: a segment starting at or before the run's end
            ' extends it, so 0..960, 960..1920 and 2400..3000 give runs 0..1920 and 2400..3000.
            Dim segments As List(Of Segment) = _lines(key).OrderBy(Function(s) s.From).ToList()
            Dim run As Segment = Nothing
            For Each s As Segment In segments
                If run IsNot Nothing AndAlso s.From <= run.To Then
                    run.To = Math.Max(run.To, s.To)
                Else
                    If run IsNot Nothing Then
                        ret.Add(_lineElement(parts(0), position, width, run))
                    End If
                    ' The run is a new Segment, so widening it never changes the recorded
                    ' segments.
                    run = New Segment With {.From = s.From, .To = s.To}
                End If
            Next
            ' The last run is still open after the loop; it cannot be Nothing here because every
            ' list holds at least one segment.
            ret.Add(_lineElement(parts(0), position, width, run))
        Next
        Return ret
    End Function

    Private Shared Function _lineElement(ByVal direction As String, ByVal position As Decimal, ByVal width As Decimal, ByVal run As Segment) As Hashtable
        Dim element As New Hashtable
        element("type") = "line"
        ' A horizontal line keeps y at the grid position and runs along x; a vertical one keeps x
        ' fixed and runs along y.
        If direction = "h" Then
            element("layout") = _layout(run.From, position, run.To, position)
        Else
            element("layout") = _layout(position, run.From, position, run.To)
        End If
        If width > 0 Then
            element("line_width") = width
        End If
        Return element
    End Function

    ''' <summary>
    ''' Paper type, orientation and margins from the sheet's print setup; an unknown paper is A4.
    ''' </summary>
    Private Shared Function _paper(ByVal sheet As XSSFSheet) As Hashtable
        Dim paper As New Hashtable
        ' Only the paper codes listed here map to a named paper; any other code becomes a4.
        Select Case sheet.PrintSetup.PaperSize
            Case 8
                paper("type") = "a3"
            Case 11
                paper("type") = "a5"
            Case 12
                paper("type") = "b4"
            Case 13
                paper("type") = "b5"
            Case Else
                paper("type") = "a4"
        End Select
        If sheet.PrintSetup.Landscape Then
            paper("landscape") = True
        End If
        Dim margin As New Hashtable
        ' Each margin is inches times 72, rounded to one decimal, e.g. 0.7 inch gives 50.4 points.
        margin("top") = CDec(Math.Round(sheet.GetMargin(MarginType.TopMargin) * POINTS_PER_INCH, 1))
        margin("left") = CDec(Math.Round(sheet.GetMargin(MarginType.LeftMargin) * POINTS_PER_INCH, 1))
        margin("bottom") = CDec(Math.Round(sheet.GetMargin(MarginType.BottomMargin) * POINTS_PER_INCH, 1))
        margin("right") = CDec(Math.Round(sheet.GetMargin(MarginType.RightMargin) * POINTS_PER_INCH, 1))
        paper("margin") = margin
        Return paper
    End Function
#End Region
End Class
