' Wizard runs a chain of modal setup dialogs and then builds a report template from the choices,
' handing it with the preview data to Controller. Run shows the form for the current Step until
' Step becomes CANCEL, EXECUTE or IMPORT_XLSX, then picks a builder from TemplateType and
' ExcelMode. The builders share state that must be prepared first: UpdateLayout sets SingleLayout
' or MultiLayout, CreateColsSetting turns SelectSetting into ColsSetting, and CreateColsType fills
' ColsType. Data holds the column names under data/[root]/cols and the rows as string lists under
' data/[root]/data.
Imports System.Math
Imports systembase.common

Public Class Wizard
	Public Controller As Controller
	Public Data As Hashtable
	''' <summary>
	''' Per-column choices keyed by column name, read for show, caption, optional format, align and
	''' sum. It starts as Nothing, so it must be assigned before CreateColsSetting calls ContainsKey
	''' on it.
	''' </summary>
	Public SelectSetting As Hashtable = Nothing
	''' <summary>
	''' One Hashtable per shown column, in data column order, built by CreateColsSetting; every Exec
	''' builder except ExecBlank iterates it.
	''' </summary>
	Public ColsSetting As ArrayList
	''' <summary>
	''' Maps each column name to a table with a "type" of date, bool, number, string or null, plus
	''' "len" ({integer digits, decimal digits}) for numbers.
	''' </summary>
	Public ColsType As Hashtable
	''' <summary>
	''' Run dispatches on this value; the dialogs receive the wizard itself, so they are where it
	''' can change.
	''' </summary>
	Public [Step] As EStep = EStep.START
	Public TemplateType As ETemplateType
	Public Title As String = "タイトル"
	Public PaperType As String = "a4"
	Public Landscape As Boolean = False
	''' <summary>
	''' Only used when TemplateType is MULTI, where it switches Run from ExecMulti to
	''' ExecMultiExcel.
	''' </summary>
	Public ExcelMode As Boolean = False
	''' <summary>
	''' Only one of SingleLayout and MultiLayout is non-Nothing after UpdateLayout, matching
	''' TemplateType; both stay Nothing for BLANK or an unknown paper type.
	''' </summary>
	Public SingleLayout As SingleLayoutClass = Nothing
	Public MultiLayout As MultiLayoutClass = Nothing
	''' <summary>
	''' Upper clamp on a column's share in _GetUnitWidth; in ExecMultiExcel it is passed to Max, so
	''' there it sets the minimum column size.
	''' </summary>
	Private Const MAX_UNIT As Integer = 50
	''' <summary>
	''' Lower clamp on a column's share in _GetUnitWidth; its adjustment pass likewise never shrinks
	''' a column below 6.
	''' </summary>
	Private Const MIN_UNIT As Integer = 6
	''' <summary>
	''' Points per layout unit: ExecMulti multiplies unit offsets by this to get x coordinates.
	''' </summary>
	Private Const UNIT As Single = 5

	Public Enum EStep
		START
		SETUP
		DATA
		[SELECT]
		CANCEL
		EXECUTE
		IMPORT_XLSX
	End Enum

	Public Enum ETemplateType
		BLANK
		[SINGLE]
		MULTI
	End Enum

	''' <summary>
	''' Page size plus a grid of caption/field pairs for ExecSingle: Cols pairs across and Rows
	''' down, each field FieldWidth wide after a 100-wide caption.
	''' </summary>
	Public Class SingleLayoutClass
		Public Width As Integer
		Public Height As Integer
		Public Cols As Integer
		Public Rows As Integer
		''' <summary>
		''' Width of the value box; the horizontal step between pairs is 105 plus this.
		''' </summary>
		Public FieldWidth As Single

		Public Sub New(width As Integer, height As Integer, cols As Integer, rows As Integer, fieldWidth As Single)
			Me.Width = width
			Me.Height = height
			Me.Cols = cols
			Me.Rows = rows
			Me.FieldWidth = fieldWidth
		End Sub
	End Class

	''' <summary>
	''' Page size for the multi-row template; _GetUnitWidth reads Width to decide how many units the
	''' columns share.
	''' </summary>
	Public Class MultiLayoutClass
		Public Width As Integer
		Public Height As Integer
		Public MaxCols As Integer

		Public Sub New(width As Integer, height As Integer, maxCols As Integer)
			Me.Width = width
			Me.Height = height
			Me.MaxCols = maxCols
		End Sub
	End Class

	''' <summary>
	''' Data is filled right away from DataRefact with no input, so ExecBlank and the Create methods
	''' have a data/[root] table to read even before any data step runs.
	''' </summary>
	Public Sub New(controller As Controller)
		Me.Controller = controller
		Me.Data = PreviewDataUtil.DataRefact(Nothing, Nothing)
	End Sub

	''' <summary>
	''' Sizes are in points (A4 portrait is 595 by 842), and landscape swaps width and height.
	''' Example: single A4 portrait gives 2 by 22 = 44 caption/field slots.
	''' </summary>
	Public Sub UpdateLayout()
		' Both are cleared first, so a stale layout from an earlier template or paper choice
		' cannot survive a call that matches no case.
		Me.MultiLayout = Nothing
		Me.SingleLayout = Nothing
		Select Case Me.TemplateType
			Case Wizard.ETemplateType.SINGLE
				Dim s_w, s_h, cols, rows As Integer
				Dim fieldWidth As single
				if Not Me.Landscape Then
					Select Case Me.PaperType
						Case "a3"
							s_w = 842
							s_h = 1192
							cols = 2
							rows = 34
							fieldWidth = 295
						Case "a4"
							s_w = 595
							s_h = 842
							cols = 2
							rows = 22
							fieldWidth = 175
						Case "a5"
							s_w = 420
							s_h = 595
							cols = 1
							rows = 14
							fieldWidth = 280
						Case "b4"
							s_w = 728
							s_h = 1031
							cols = 2
							rows = 28
							fieldWidth = 240
						Case "b5"
							s_w = 515
							s_h = 728
							cols = 2
							rows = 18
							fieldWidth = 135
						' An unrecognised paper type exits before a layout is created, leaving
						' SingleLayout Nothing; ExecSingle would then fail on its first
						' SingleLayout access.
						Case Else
							Return
					End Select
					Me.SingleLayout = New SingleLayoutClass(s_w, s_h, cols, rows, fieldWidth)
				Else
					Select Case Me.PaperType
						Case "a3"
							s_w = 1192
							s_h = 842
							cols = 3
							rows = 22
							fieldWidth = 280
						Case "a4"
							s_w = 842
							s_h = 595
							cols = 3
							rows = 14
							fieldWidth = 160
						Case "a5"
							s_w = 595
							s_h = 420
							cols = 2
							rows = 8
							fieldWidth = 175
						Case "b4"
							s_w = 1031
							s_h = 728
							cols = 3
							rows = 18
							fieldWidth = 225
						Case "b5"
							s_w = 728
							s_h = 515
							cols = 3
							rows = 11
							fieldWidth = 125
						Case Else
							Return
					End Select
					Me.SingleLayout = New SingleLayoutClass(s_w, s_h, cols, rows, fieldWidth)
				End If

			' Only width, height and a column count are needed here because ExecMulti derives
			' column widths from the data instead of a fixed grid.
			Case Wizard.ETemplateType.MULTI
				if Not Me.Landscape Then
					Select Case Me.PaperType
						Case "a3"
							Me.MultiLayout = New MultiLayoutClass(842, 1192, 15)
						Case "a4"
							Me.MultiLayout = New MultiLayoutClass(595, 842, 10)
						Case "a5"
							Me.MultiLayout = New MultiLayoutClass(420, 595, 7)
						Case "b4"
							Me.MultiLayout = New MultiLayoutClass(728, 1031, 12)
						Case "b5"
							Me.MultiLayout = New MultiLayoutClass(515, 728, 8)
					End Select
				Else
					Select Case Me.PaperType
						Case "a3"
							Me.MultiLayout = New MultiLayoutClass(1192, 842, 20)
						Case "a4"
							Me.MultiLayout = New MultiLayoutClass(842, 595, 15)
						Case "a5"
							Me.MultiLayout = New MultiLayoutClass(595, 420, 10)
						Case "b4"
							Me.MultiLayout = New MultiLayoutClass(1031, 728, 20)
						Case "b5"
							Me.MultiLayout = New MultiLayoutClass(728, 515, 12)
					End Select
				End If
		End Select
	End Sub

	''' <summary>
	''' Run returns only after one of the terminal steps; the template builders run after the dialog
	''' loop, never between dialogs.
	''' </summary>
	Public Sub Run()
		' Each pass opens a fresh modal form for the current Step; if a form closes without
		' changing Step, the same form opens again.
		Do While True
			Select Case Me.Step
				Case EStep.CANCEL
					Exit Do
				Case EStep.EXECUTE
					Exit Do
				Case EStep.IMPORT_XLSX
					Exit Do
				Case EStep.START
					Dim fm As FmWizardStart = New FmWizardStart(Me)
					fm.ShowDialog()
				Case EStep.SETUP
					Dim fm As FmWizardSetUp = New FmWizardSetUp(Me)
					fm.ShowDialog()
				Case EStep.DATA
					Dim fm As FmWizardData = New FmWizardData(Me)
					fm.ShowDialog()
				Case EStep.SELECT
					Dim fm As FmWizardSelect = New FmWizardSelect(Me)
					fm.ShowDialog()
			End Select
		Loop

		' CANCEL falls through both branches, so cancelling builds nothing and leaves the
		' Controller untouched.
		If Me.Step = EStep.EXECUTE Then
			Select Case Me.TemplateType
				Case ETemplateType.BLANK
					Me.ExecBlank()
				Case ETemplateType.SINGLE
					Me.ExecSingle()
				Case ETemplateType.MULTI
					' ExecMultiExcel reads each column's "width", which CreateColsSetting only
					' adds for MULTI, so this branch is nested under MULTI.
					If Me.ExcelMode Then
						Me.ExecMultiExcel()
					Else
						Me.ExecMulti()
					End If
			End Select
		ElseIf Me.Step = EStep.IMPORT_XLSX Then
			Controller.ImportXlsx()
		End If
	End Sub

	''' <summary>
	''' Walks columns in data order, so ColsSetting keeps the data's column order, not the order of
	''' SelectSetting.
	''' </summary>
	Public Sub CreateColsSetting()
		ColsSetting = New ArrayList

		Dim cols As ArrayList = Data("data")("[root]")("cols")
		For i As Integer = 0 To cols.Count -1
			Dim col_name As String = CType(cols(i), String)
			' Columns with no entry in SelectSetting are dropped rather than shown with defaults.
			If Not SelectSetting.ContainsKey(col_name) Then
				Continue For
			End If

			Dim setting = SelectSetting(col_name)
			' setting("show") goes through CBool, so any value CBool accepts works, such as a
			' Boolean or a "True" string.
			If Not CBool(setting("show")) Then
				Continue For
			End If

			Dim colSetting As Hashtable = New Hashtable()
			colSetting.Add("col_name", col_name)
			colSetting.Add("caption", setting("caption"))
			If setting.ContainsKey("format") Then
				colSetting.Add("format", setting("format"))
			End If
			colSetting.Add("align", setting("align"))
			colSetting.Add("sum", setting("sum"))

			Select TemplateType
				Case ETemplateType.MULTI
					' i is the column's position in the data, not in ColsSetting, so _GetColWidth
					' reads the matching value from each row even when earlier columns were
					' skipped.
					colSetting.Add("width", _GetColWidth(i))
			End Select

			ColsSetting.Add(colSetting)
		Next
	End Sub

	''' <summary>
	''' The type is taken from the first row whose value parses to something non-Nothing; later rows
	''' are not checked against it.
	''' </summary>
	Public Sub CreateColsType()
		ColsType = New Hashtable

		Dim cols As ArrayList = Data("data")("[root]")("cols")
		Dim dataval As ArrayList = Data("data")("[root]")("data")
		For i As Integer = 0 To cols.Count -1
			Dim colInfo As Hashtable = New Hashtable
			' val(i) is cast to String before parsing, so rows are expected to hold string cells
			' in column order.
			For Each val As ArrayList In dataval
				Dim obj As Object = PreviewDataUtil.ParseValue(CType(val(i),String))
				If obj Is Nothing Then
					Continue For
				End If

				' DateTime and Boolean are tested before the number check, so a parsed value that
				' could count as both is typed date or bool.
				If TypeOf obj Is DateTime Then
					colInfo.Add("type", "date")
				ElseIf TypeOf obj Is Boolean Then
					colInfo.Add("type", "bool")
				ElseIf _IsNumber(obj) Then
					colInfo.Add("type", "number")
				Else
					colInfo.Add("type", "string")
				End If
				' Exit For stops after the first usable value, which keeps Add from being called
				' twice for "type" on this table.
				Exit For
			Next

			' A column whose every value parses to Nothing, or a table with no rows, is typed
			' "null".
			If Not colInfo.ContainsKey("type") Then
				colInfo.Add("type", "null")
			ElseIf colInfo("type")= "number" Then
				colInfo.Add("len", _GetNumLength(i))
			End If

			' Keyed by the column name; a repeated name makes Hashtable.Add throw.
			ColsType.Add(cols(i), colInfo)
		Next
	End Sub

	''' <summary>
	''' Decides numeric typing for CreateColsType and which values _GetNumLength measures.
	''' </summary>
	Private Function _IsNumber(v As Object) As boolean
		Return ( TypeOf v Is Integer _
				OrElse TypeOf v Is UInt16 _
				OrElse TypeOf v Is UInt32 _
				OrElse TypeOf v Is UInt64 _
				OrElse TypeOf v Is Int64 _
				OrElse TypeOf v Is ULong _
				OrElse TypeOf v Is Single _
				OrElse TypeOf v Is Double _
				OrElse TypeOf v Is Decimal _
				OrElse TypeOf v Is Byte _
				OrElse TypeOf v Is SByte)
	End Function

	''' <summary>
	''' Returns {widest integer part, widest decimal part} over all numeric values in the column.
	''' Example: values -123.45 and 7.5 give {3, 2}.
	''' </summary>
	Private Function _GetNumLength(colIndex As Integer) As ArrayList
		Dim intMax As Integer = 0
		Dim decimalMax As Integer = 0

		Dim dataval As ArrayList = Data("data")("[root]")("data")
		For Each val As ArrayList In dataval
			Dim obj As Object = PreviewDataUtil.ParseValue(CType(val(colIndex),String))
			If Not _IsNumber(obj) Then
				Continue For
			End If

			' Digits are counted on the ToString text, so a leading minus sign is stripped first
			' so it does not count as a digit.
			Dim str As String = obj.ToString
			If str.StartsWith("-") Then
				str = str.Substring(1)
			End If
			' Without a "." the whole length is integer digits; otherwise the dot splits the text.
			' For "123.45" the dot is at 3, giving 3 integer and 6 - 4 = 2 decimal digits.
			Dim pointIndex As Integer = str.IndexOf(".")
			Dim length As Integer = str.Length
			If pointIndex < 0 Then
				intMax = Max(intMax, length)
			Else
				intMax = Max(intMax, pointIndex)
				decimalMax = Max(decimalMax, length - (pointIndex + 1))
			End If
		Next

		' Values that are not numbers are skipped, so a column with no numeric value returns {0,
		' 0}.
		Return New ArrayList From { intMax, decimalMax }
	End Function

	''' <summary>
	''' Counts the widest value in the column in characters; the result is relative and is later
	''' scaled by ExecMulti or ExecMultiExcel.
	''' </summary>
	Private Function _GetColWidth(colIndex As Integer) As Integer
		Dim r As Integer = 0

		For Each val As ArrayList In Data("data")("[root]")("data")
			Dim obj As Object = PreviewDataUtil.ParseValue(CType(val(colIndex),String))
			If obj Is Nothing Then
				Continue For
			End If

			Dim count As Integer = 0
			' Dates are counted as a fixed 10 characters instead of their ToString length; strings
			' are counted with LenW, and everything else by ToString length.
			If TypeOf obj Is DateTime Then
				count = 10
			ElseIf TypeOf obj Is String Then
				count = LenW( CType( obj, String ) )
			Else
				count = obj.ToString().Length
			End If

			If count > r Then
				r = count
			End If
		Next

		' The extra 1 keeps the width positive: a column with only Nothing values gets 1, which
		' _GetUnitWidth divides by the total.
		Return r + 1
	End Function

	''' <summary>
	''' Starts an empty report that only carries the preview data; no template elements are built.
	''' </summary>
	Public Sub ExecBlank()
		Controller.NewReport()
		Controller.LoadPreviewData( Data, Nothing )
		' The data is flagged as modified only when it actually has columns, so an empty default
		' dataset leaves the flag alone.
		If Controller.Env.PreviewData("data")("[root]")("cols").Count > 0 Then
			Controller.Env.PreviewDataModified = true
		End If
	End Sub

	''' <summary>
	''' Requires UpdateLayout to have set SingleLayout for SINGLE, and CreateColsSetting to have run
	''' first. It lays out a title, a grid of caption/field pairs, and a page counter in one detail
	''' band with page_break set.
	''' </summary>
	Public Sub ExecSingle()
		Dim template = _GetInitialReportDesc()
		template.Add("caption", Title)

		' Relies on the initial group description having at least one entry in "contents"; that
		' entry becomes the detail band.
		Dim group = template("group")
		Dim body = group("contents")(0)
		Dim elements = New ArrayList

		group.add("caption", "明細グループ")
		group.Add("detail", True)
		group.Add("page_break", True)
		body.add("caption", "明細")
		body.Add("aggregate_src", True)
		body.Add("elements", elements)

		Dim bodySize = New Hashtable
		bodySize.add("initial", 0)
		bodySize.add("rev_initial", True)
		body.Add("size", bodySize)

		' タイトル
		Dim titleItem = New Hashtable
		Dim title_layout = New Hashtable
		Dim title_font = New Hashtable
		titleItem.add("type", "text")
		titleItem.add("caption", "タイトル")
		title_layout.add("x1", 0)
		title_layout.add("y1", 10)
		title_layout.add("x2", 0)
		title_layout.add("rev_x2", True)
		title_layout.add("y2", 40)
		titleItem.add("layout", title_layout)
		title_font.add("size", 20)
		titleItem.add("font", title_font)
		titleItem.add("halign", "center")
		titleItem.add("valign", "center")
		titleItem.add("text", Title)
		elements.add(titleItem)

		' Exactly Cols * Rows slots are emitted: columns past the grid's capacity are not placed,
		' and surplus slots get an empty caption and a field with no expression.
		For i As Integer = 0 To SingleLayout.Cols * SingleLayout.Rows -1
			' Slot i goes to grid column i mod Cols and row Fix(i / Cols). Example with Cols 2 and
			' FieldWidth 175: i = 3 gives x = 280, y = 130, caption 280–380, field 380–555.
			Dim x As Single = (i mod SingleLayout.Cols) * (105.0F+SingleLayout.FieldWidth)
			Dim y As Double = 100.0 + Fix(i / SingleLayout.Cols) * 30.0

			Dim col As Hashtable = Nothing
			Dim colType As Hashtable = Nothing
			' Slots at or past the number of shown columns keep col as Nothing, which the caption
			' and field code below test for.
			If i < ColsSetting.Count Then
				col = ColsSetting(i)
				colType = ColsType(col)
			End If

			Dim caption = New Hashtable
			Dim caption_layout = New Hashtable
			Dim caption_rect = New Hashtable
			caption.Add("type", "text")
			caption_layout.add("x1", x)
			caption_layout.add("y1", y)
			caption_layout.add("x2", x+100)
			caption_layout.add("y2", y+30)
			caption.Add("layout", caption_layout)
			caption_rect.Add("fill_color", "lightgray")
			caption.Add("valign", "center")
			caption.Add("rect", caption_rect)

			' A slot with no column keeps its grey caption box but gets no text; a blank caption
			' falls back to the column name.
			If col Is Nothing Then
			ElseIf Not String.IsNullOrEmpty(col("caption")) Then
				caption.Add("text", col("caption"))
			Else
				caption.Add("text", col("col_name"))
			End If

			elements.add(caption)

			Dim field = New Hashtable
			Dim field_layout = New Hashtable
			Dim field_rect = New Hashtable
			field.Add("type", "field")
			field_layout.add("x1", x+100)
			field_layout.add("y1", y)
			field_layout.add("x2", x+100+SingleLayout.FieldWidth)
			field_layout.add("y2", y+30)
			field.Add("layout", field_layout)
			field.Add("rect", field_rect)
			field.Add("valign", "center")

			' Only bound slots get an expression and formatting; unbound fields stay as empty
			' boxes.
			If col IsNot Nothing Then
				field.add("exp", "." + DesignerUtil.SanitizeField(CType(col("col_name"),string)))
				_SetUpElement(field, col)
			End If

			elements.Add(field)
		Next

		Dim page = New Hashtable
		Dim page_layout = New Hashtable
		page.Add("type", "text")
		page.add("caption", "ページ数")
		page_layout.add("x1", 0)
		page_layout.add("y1", 30)
		page_layout.add("rev_y1", True)
		page_layout.add("x2", 0)
		page_layout.add("rev_x2", True)
		page_layout.add("y2", 0)
		page_layout.add("rev_y2", True)

		page.Add("layout", page_layout)
		page.add("halign", "center")
		page.add("valign", "center")
		page.add("text", "#{page_count}/#{page_count.total}")
		elements.add(page)

		' The template and preview data are loaded inside one DESIGN_DATA update block that is
		' disposed at End Using; ExecMulti and ExecMultiExcel finish the same way.
		Using Controller.UpdateBlock(Controller.EUpdateMode.DESIGN_DATA)
			Controller.LoadTemplate( template )
			Controller.LoadPreviewData( Data, Nothing )
			Controller.Env.PreviewDataModified = True
		End Using
	End Sub

	''' <summary>
	''' Builds a one-line header and one detail row per record on a fixed 4000 by 1000 paper, with
	''' no paper type or orientation. Header cells and data fields use the same size formula, so
	''' they line up column by column.
	''' </summary>
	Public Sub ExecMultiExcel()
		Dim template = New Hashtable()
		template.add("caption", Title)

		Dim paper = New Hashtable
		Dim psize = New Hashtable
		paper.add("margin", _GetMarginDesc())
		' A very wide fixed page, so all columns fit in one row no matter how many there are.
		psize.add("width", 4000)
		psize.add("height", 1000)
		paper.add("size", psize)
		template.add("paper", paper)

		template.add("group", DesignerUtil.GetInitialGroupDesc())
		Dim contents = template("group")("contents")
		Dim body = contents(0)
		Dim bodyElements = New ArrayList
		Dim group = New Hashtable
		Dim groupGroup = New Hashtable
		Dim groupContents = New ArrayList
		Dim detail = New Hashtable
		Dim detailElements = New ArrayList

		body.add("elements", bodyElements)
		' The root group's first content becomes the repeating header; the added entry holds a
		' nested group whose only content is the detail band.
		contents.add(group)
		group.add("group", groupGroup)
		groupGroup.add("contents", groupContents)
		groupContents.add(detail)
		detail.add("elements", detailElements)

		body.add("caption", "ヘッダ")
		' every_page is set on the header band, and both bands are 15 high, matching the y2 of 15
		' on their elements.
		body.add("every_page", True)
		Dim bodySize = New Hashtable
		bodySize.add("initial", 15)
		body.add("size", bodySize)

		Dim sx As Integer = 0
		For i As Integer = 0 To ColsSetting.Count -1
			Dim col As Hashtable = ColsSetting(i)
			' Size is (width + 1) * 5, clamped between 50 and 300. Example: width 9 gives 50,
			' width 20 gives 105, width 70 gives 355, capped at 300.
			Dim colSize As Integer = Min(Max( ((col("width") + 1) * 5), MAX_UNIT), 300)

			Dim cell = New Hashtable
			Dim cellLayout = New Hashtable
			Dim cellRect = New Hashtable
			cell.add("type", "text")
			cellLayout.add("x1", sx)
			cellLayout.add("y1", 0)
			cellLayout.add("x2", sx + colSize)
			cellLayout.add("y2", 15)
			cell.add("layout", cellLayout)
			cell.add("valign", "center")
			If Not String.IsNullOrEmpty(col("caption")) Then
				cell.add("text", col("caption") )
			Else
				cell.add("text", col("col_name") )
			End If
			cell.add("rect", cellRect)
			bodyElements.add(cell)

			sx += colSize
		Next

		group.add("caption", "ボディ")
		groupGroup.add("caption", "明細グループ")
		groupGroup.add("detail", True)

		detail.add("caption", "明細")
		Dim detailSize = New Hashtable
		detailSize.add("initial", 15)
		detail.add("size", detailSize)

		' dx restarts at 0 and uses the same formula as sx above, so each field sits directly
		' under its header cell.
		Dim dx As Integer = 0
		For i As Integer = 0 To ColsSetting.Count -1
			Dim col As Hashtable = ColsSetting(i)
			Dim colSize As Integer = Min(Max( ((col("width") + 1) * 5), MAX_UNIT), 300)

			Dim dataItem = New Hashtable
			Dim dataLayout = New Hashtable
			Dim dataRect = New Hashtable
			dataItem.add("type", "field")
			dataLayout.add("x1", dx)
			dataLayout.add("y1", 0)
			dataLayout.add("x2", dx + colSize)
			dataLayout.add("y2", 15)
			dataItem.add("layout", dataLayout)
			dataItem.add("valign", "center")
			dataItem.add("exp", "." + DesignerUtil.SanitizeField(CType(col("col_name"),String)) )
			' Passing True asks _SetUpElement to add an xls_format key and default number columns
			' to "0".
			_SetUpElement(dataItem, col, True)
			dataItem.add("rect", dataRect)
			detailElements.add(dataItem)

			dx += colSize
		Next

		Using Controller.UpdateBlock(Controller.EUpdateMode.DESIGN_DATA)
			Controller.LoadTemplate( template )
			Controller.LoadPreviewData( Data, Nothing )
			Controller.Env.PreviewDataModified = True
		End Using
	End Sub

	''' <summary>
	''' Requires MultiLayout from UpdateLayout and ColsSetting with widths. It builds a background
	''' band holding the page counter, plus a group of header (title and captions), a detail group
	''' of data rows and a footer with totals. All three share the unit offsets from _GetUnitWidth.
	''' </summary>
	Public Sub ExecMulti()
		Dim template = _GetInitialReportDesc()
		template.Add("caption", Title)
		' units(i) is a column's width in units; running sums of them give each column's left
		' edge, reused for captions, fields and totals.
		Dim units As ArrayList = _GetUnitWidth()

		Dim group = template("group")
		Dim body = group("contents")(0)
		Dim bodyGroup = New Hashtable
		Dim bodyGroup2 = New Hashtable
		Dim bodyGroupContent = New ArrayList
		Dim bodyGroup2Content = New ArrayList
		Dim header = New Hashtable
		Dim detail = New Hashtable
		Dim footer = New Hashtable
		Dim detail2 = New Hashtable

		Dim bodyElements = New ArrayList
		Dim headerElements = New ArrayList
		Dim detailElements = New ArrayList
		Dim footerElements = New ArrayList

		' Nesting: body → group contents [header, detail, footer]; detail → group contents
		' [detail2], which holds the per-record fields.
		body.add("group", bodyGroup)
		body.add("elements", bodyElements)
		bodyGroup.add("contents", bodyGroupContent)
		bodyGroupContent.add(header)
		bodyGroupContent.add(detail)
		bodyGroupContent.add(footer)

		header.add("elements", headerElements)
		detail.add("group", bodyGroup2)
		bodyGroup2.add("contents", bodyGroup2Content)
		bodyGroup2Content.add(detail2)
		detail2.add("elements", detailElements)
		footer.add("elements", footerElements)

		body.add("caption", "背景")
		Dim bodySize = New Hashtable
		bodySize.Add("initial", 0)
		bodySize.Add("rev_initial", True)
		body.add("size", bodySize)

		Dim headerSize = New Hashtable
		' The header is 100 high: the title sits at y 10–40 and the column captions at y 70–100.
		headerSize.Add("initial", 100)
		header.add("size", headerSize)
		header.add("caption", "ヘッダ")
		header.add("every_page", True)

		' タイトル
		Dim titleItem = New Hashtable
		Dim title_layout = New Hashtable
		Dim title_font = New Hashtable
		titleItem.add("type", "text")
		titleItem.add("caption", "タイトル")
		title_layout.add("x1", 0)
		title_layout.add("y1", 10)
		title_layout.add("x2", 0)
		title_layout.add("rev_x2", True)
		title_layout.add("y2", 40)
		titleItem.add("layout", title_layout)
		title_font.add("size", 20)
		titleItem.add("font", title_font)
		titleItem.add("halign", "center")
		titleItem.add("valign", "center")
		titleItem.add("text", Title)
		headerElements.add(titleItem)

		' cx counts units, so a column's edges are cx * 5 and (cx + colUnit) * 5 points.
		Dim cx As Integer = 0
		For i As Integer = 0 To ColsSetting.Count -1
			Dim col As Hashtable = ColsSetting(i)
			Dim colUnit As Integer = units(i)

			Dim caption = New Hashtable
			Dim caption_layout = New Hashtable
			Dim caption_rect = New Hashtable
			caption.Add("type", "text")
			' Caption and field loops both start at 0 and add units(i) in the same order, so each
			' caption sits over its field.
			caption_layout.add("x1", cx * UNIT)
			caption_layout.add("y1", 70)
			caption_layout.add("x2", (cx + colUnit) * UNIT)
			caption_layout.add("y2", 100)
			caption.Add("layout", caption_layout)
			caption.add("halign", "center")
			caption.add("valign", "center")
			If Not String.IsNullOrEmpty(col("caption")) Then
				caption.add("text", col("caption"))
			Else
				caption.add("text", col("col_name"))
			End If
			caption_rect.add("fill_color", "lightgray")

			caption.Add("rect", caption_rect)
			headerElements.add(caption)

			cx += colUnit
		Next

		detail.add("caption", "ボディ")
		bodyGroup2.add("caption", "明細グループ")
		bodyGroup2.Add("detail", True)

		Dim groupLayout = new Hashtable
		' max_count is set to 20 on the detail group's layout.
		groupLayout.add("max_count", 20)
		bodyGroup2.add("layout", groupLayout)

		detail2.add("caption", "明細")
		Dim detail2Size = New Hashtable
		detail2Size.add("initial", 30)
		detail2.add("size", detail2Size)

		Dim dx As Integer = 0
		For i As Integer = 0 To ColsSetting.Count -1
			Dim col As Hashtable = ColsSetting(i)
			Dim colUnit As Integer = units(i)

			Dim dataItem = New Hashtable
			Dim data_layout = New Hashtable
			Dim data_rect = New Hashtable
			dataItem.add("type", "field")
			' Detail rows are 30 high, matching detail2's initial size of 30.
			data_layout.add("x1", dx * UNIT)
			data_layout.add("y1", 0)
			data_layout.add("x2", (dx + colUnit) * UNIT)
			data_layout.add("y2", 30)
			dataItem.add("layout", data_layout)
			dataItem.add("valign", "center")
			dataItem.add("exp", "." + DesignerUtil.SanitizeField(CType(col("col_name"),string)))
			_SetUpElement(dataItem, col)
			dataItem.add("rect", data_rect)

			detailElements.add(dataItem)
			dx += colUnit
		Next

		footer.add("caption", "フッタ")
		Dim footerSize = New Hashtable
		footerSize.add("initial", 30)
		footer.add("size", footerSize)

		Dim fx As Integer = 0
		For i As Integer = 0 To ColsSetting.Count -1
			Dim col As Hashtable = ColsSetting(i)
			Dim colUnit As Integer = units(i)
			' Only columns with sum true get footer elements, but fx advances for every column, so
			' totals stay under their own columns.
			If CType( col("sum"), Boolean ) Then
				' 合計枠作成
				Dim rect = New Hashtable()
				Dim rect_layout = New Hashtable()
				rect.Add("type", "rect")
				rect_layout.Add("x1", fx * UNIT)
				rect_layout.Add("y1", 0)
				rect_layout.Add("x2", (fx + colUnit) * UNIT)
				rect_layout.Add("y2", 30)
				rect.Add("layout", rect_layout)
				rect.Add("background", True)
				footerElements.Add(rect)

				' ラベル作成
				Dim label = New Hashtable()
				Dim label_layout = New Hashtable()
				label.Add("type", "text")
				label_layout.Add("x1", fx * UNIT)
				label_layout.Add("y1", 0)
				' The label takes the first 3 units; since each unit count is at least MIN_UNIT
				' (6), the total field keeps at least 3 units.
				label_layout.Add("x2", (fx+3) * UNIT)
				label_layout.Add("y2", 30)
				label.Add("layout", label_layout)
				label.Add("halign", "center")
				label.Add("valign", "center")
				label.Add("text", "計")
				footerElements.Add(label)

				' フィールド作成
				Dim field = New Hashtable()
				Dim field_layout = New Hashtable()
				field.Add("type", "field")
				' The field starts where the label ends and runs to the column's right edge.
				field_layout.Add("x1", (fx+3) * UNIT)
				field_layout.Add("y1", 0)
				field_layout.Add("x2", (fx+colUnit) * UNIT)
				field_layout.Add("y2", 30)
				field.Add("layout", field_layout)
				field.Add("valign", "center")
				' The expression is the sanitised column name with a "sum." prefix, while detail
				' fields use a bare "." prefix.
				field.Add("exp", "sum." + DesignerUtil.SanitizeField(CType(col("col_name"),string)) )
				_SetUpElement(field, col)
				footerElements.add(field)
			End If

			fx += colUnit
		Next

		Dim page = New Hashtable
		Dim page_layout = New Hashtable
		page.Add("type", "text")
		page.add("caption", "ページ数")
		page_layout.add("x1", 0)
		page_layout.add("y1", 30)
		page_layout.add("rev_y1", True)
		page_layout.add("x2", 0)
		page_layout.add("rev_x2", True)
		page_layout.add("y2", 0)
		page_layout.add("rev_y2", True)

		page.Add("layout", page_layout)
		page.add("halign", "center")
		page.add("valign", "center")
		page.add("text", "#{page_count}/#{page_count.total}")
		' The page counter goes in the background band, not the header, so it is laid out against
		' the whole page.
		bodyElements.add(page)

		Using Controller.UpdateBlock(Controller.EUpdateMode.DESIGN_DATA)
			Controller.LoadTemplate( template )
			Controller.LoadPreviewData( Data, Nothing )
			Controller.Env.PreviewDataModified = True
		End Using
	End Sub

	''' <summary>
	''' Shared start for ExecSingle and ExecMulti: paper type, orientation and 20-point margins from
	''' the wizard fields, plus the initial group description.
	''' </summary>
	Private Function _GetInitialReportDesc() As Hashtable
		Dim template = New Hashtable()
		Dim paper = New Hashtable()
		paper.add("type", PaperType)
		paper.add("landscape", Landscape)
		paper.add("margin", _GetMarginDesc())
		template.add("paper", paper)
		template.add("group", DesignerUtil.GetInitialGroupDesc())
		Return template
	End Function

	''' <summary>
	''' A new Hashtable is built on each call, so every template gets its own margin table.
	''' </summary>
	Private Function _GetMarginDesc() As HashTable
		Return New HashTable From {
			{"top", 20},
			{"left", 20},
			{"bottom", 20},
			{"right", 20}
		}
	End function

	Private Sub _SetUpElement(e As Hashtable, col As Hashtable)
		_SetUpElement(e, col, False)
	End Sub

	''' <summary>
	''' Adds a formatter when the column has a "format" key, and copies the alignment to halign.
	''' Only for Excel output (xlsFormat True) does it also set xls_format, and give number columns
	''' a "0" default that a recognised format overrides.
	''' </summary>
	Private Sub _SetUpElement(e As Hashtable, col As Hashtable, xlsFormat As Boolean)
		If col.ContainsKey("format") Then
			Dim xlsFmt As String = Nothing
			Dim colName As String = col("col_name")
			' ColsType is indexed by name here, so CreateColsType must have run before any builder
			' that formats fields.
			If xlsFormat AndAlso ColsType(colName)("type")="number" Then
				xlsFmt = "0"
			End If
			' Formats not listed keep the earlier value: "0" for Excel number columns, otherwise
			' Nothing, in which case no formatter is added.
			Select Case col("format")
				Case "comma"
					xlsFmt = _GetCommaFormat(colName)
				Case "zero"
					xlsFmt = _GetZeroFormat(colName)
				Case "date"
					xlsFmt = "yyyy/MM/dd"
				Case "time"
					xlsFmt = "yyyy/MM/dd HH:mm:ss"
				Case "datek"
					xlsFmt = "yyyy年MM月dd日"
				Case "timek"
					xlsFmt = "yyyy年MM月dd日 HH時mm分ss秒"
			End Select

			If xlsFmt IsNot Nothing Then
				Dim formatter = New Hashtable
				formatter.add("type", "default")
				formatter.add("format", xlsFmt)
				e.add("formatter", formatter)
				' The same format string is used for the formatter and for xls_format.
				If xlsFormat Then
					e.add("xls_format", xlsFmt)
				End If
			End If
		End If

		If col.ContainsKey("align") Then
			e.add("halign", col("align"))
		End If
	End Sub

	''' <summary>
	''' Grouped integer format with as many decimal places as the widest decimal part. Example: len
	''' {3, 2} gives "#,##0.00"; a column without len gives "#,##0".
	''' </summary>
	Private Function _GetCommaFormat(colName As String) As String
		Dim fmt As String = "#,##0"
		Dim col As Hashtable = ColsType(colName)
		If col.ContainsKey("len") Then
			' len(1) is the decimal digit count from _GetNumLength.
			Dim dotLen As Integer = col("len")(1)
			If dotLen > 0 Then
				fmt += "."
				For i As Integer = 0 To dotLen -1
					fmt += "0"
				Next
			End If
		End If


		Return fmt
	End Function

	''' <summary>
	''' Zero-padding format sized to the widest integer part. Example: len {5, 0} gives "00000".
	''' </summary>
	Private Function _GetZeroFormat(colName As String) As String
		Dim fmt As String = ""
		Dim col As Hashtable = ColsType(colName)
		If col.ContainsKey("len") Then
			' len(0) is the integer digit count from _GetNumLength.
			For i As Integer = 0 To col("len")(0) - 1
				fmt += "0"
			Next
		Else
			' Columns not typed as number have no len and get a fixed eight-digit pad.
			fmt = "00000000"
		End If
		Return fmt
	End Function

	''' <summary>
	''' Splits the printable width into UNIT-sized units and shares them among columns in proportion
	''' to their width, with the parts summing exactly to the total.
	''' </summary>
	Private Function _GetUnitWidth() As ArrayList
		Dim r As New ArrayList()
		' The 40 subtracted matches the two 20-point side margins from _GetMarginDesc. Example: A4
		' portrait gives Fix(555 / 5) = 111 units.
		Dim unitCount As Integer = Fix(CType( Multilayout.Width-40, Single) / UNIT)
		Dim unitSum As Integer
		Dim ttlWidth As Integer = 0

		For Each col As Hashtable In ColsSetting
			ttlWidth += col("width")
		Next

		For Each col As Hashtable In ColsSetting
			' Each share is truncated, then clamped to 6–50. Example with widths 5, 10, 5 on 111
			' units: 27, 55 capped to 50, 27, for a sum of 104.
			r.Add( Max( Min(Fix(unitCount*col("width")/ttlWidth), MAX_UNIT), MIN_UNIT) )
		Next
		unitSum = 0
		For Each v As Integer In r
			unitSum += v
		Next

		' Adds or removes one unit per column in turn until the sum matches. Continuing the
		' example: 28/51/28, then 29/52/29, then the first column reaches 30, for 111. Added units
		' can push a column above MAX_UNIT.
		Do While unitSum <> unitCount
			For i As Integer = 0 To r.Count - 1
				' Columns at 6 units or fewer are never shrunk here.
				If (unitSum > unitCount) And r(i) > 6 Then
					r(i) -= 1
					unitSum -= 1
				ElseIf unitSum < unitCount Then
					r(i) += 1
					unitSum += 1
				End If

				If unitSum = unitCount Then
					Exit Do
				End If
			Next
		Loop

		Return r
	End Function
End Class
