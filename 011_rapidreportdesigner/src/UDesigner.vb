' Hosts the report designer's editing surface. UpdateReport builds a report from the current
' design and fills it with dummy data. UpdateBuffer lays that report out at the current zoom and
' draws it into a cached bitmap. The Paint handler copies the bitmap to the screen at PaperOrigin
' and lets the selected component designer draw its grips on top. Mouse and key events are
' converted to page coordinates and passed to that component designer, which is swapped by the
' Select methods. Zoom, scroll bar values and PaperOrigin must agree, so every change to them ends
' in scrollBarUpdate or pageOriginUpdate, and the pixel/page conversions read all three.
Imports System.Drawing.Drawing2D
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report.data
Imports jp.co.systembase.report.renderer.gdi
Imports jp.co.systembase.report.renderer.gdi.imageloader
Imports jp.co.systembase.report.scanner

Public Class UDesigner
    Inherits Control
    Implements IPrintPreviewZoom

    '矩形グリップの大きさ
    Public Const GRIP_SIZE As Integer = 8

    Public Const GRIP_MARGIN As Integer = 8

    'コンテンツ矩形変更のグリップの大きさ
    Public Const CONTENTSIZE_GRIP_SIZE As Integer = 12

    'グループ矩形変更のグリップの大きさ
    Public Const GROUPSIZE_GRIP_SIZE As Integer = 13

    '移動グリップの大きさ
    Public Const MOVE_GRIP_SIZE As Integer = 13

    'クロス集計パーツグリップの大きさ
    Public Const CROSSTABPART_GRIP_SIZE As Integer = 13

    'クロス集計パーツとグリッドのオフセット
    Public Const CROSSTABPART_GRIP_OFFSET As Integer = 8

    ''' <summary>
    ''' Minimum gap in pixels between the control edge and the page; pageOriginUpdate clamps the
    ''' origin to it and scrollBarUpdate adds it on both sides when checking overflow.
    ''' </summary>
    Private Const MARGIN_VIEW As Integer = 12

    ''' <summary>
    ''' Thickness of both scroll bars, also used for the corner square painted where they meet and
    ''' reserved by ZoomFitWidth.
    ''' </summary>
    Private Const SCROLLBAR_WIDTH As Integer = 16

    ''' <summary>
    ''' Raised at the end of every Paint, after the buffer and the component overlay are drawn.
    ''' </summary>
    Public Event BufferUpdated() Implements IPrintPreviewZoom.UpdateReport

    Public WithEvents VScrollBar As New VScrollBar

    Public WithEvents HScrollBar As New HScrollBar

	Public Report As Report = Nothing

	''' <summary>
	''' Page image at the current zoom; recreated by UpdateBuffer and left Nothing when the computed
	''' size is zero or less, in which case no page is painted and the scroll bars stay hidden.
	''' </summary>
	Public PageBuffer As Bitmap = Nothing

	''' <summary>
	''' Actual paper size in points, set by UpdateBuffer; ZoomFit and ZoomFitWidth read it, so it
	''' must be set before they run.
	''' </summary>
	Public PaperSize As PaperSizeDesign = Nothing

	Public Controller As Controller = Nothing

	Public ComponentDesigner As IComponentDesigner = Nothing

	''' <summary>
	''' Pixel position of the buffer's top-left corner inside the control, already shifted by the
	''' scroll values; every ToPage and ToDisplay conversion is relative to it.
	''' </summary>
	Public PaperOrigin As Point

	''' <summary>
	''' Layout of the last UpdateBuffer, used for hit testing in MouseDown and by GetContentRegion;
	''' Nothing until the first buffer is drawn.
	''' </summary>
	Public ScanResult As DesignScanResult

	Public GridX As Single = 5

	Public GridY As Single = 5

	''' <summary>
	''' Count of dotted guide lines across the page; only values above 0 and below 100 are drawn.
	''' </summary>
	Public AuxX As Single = 0

	Public AuxY As Single = 0

	''' <summary>
	''' Set by Render just before Refresh and cleared at the end of Paint.
	''' </summary>
	Public BufferInvalid As Boolean = False

	''' <summary>
	''' True only while Commit is running Controller.Commit.
	''' </summary>
	Public Editing As Boolean = False

	Public BackgroundVisible As Boolean = False

	''' <summary>
	''' When True, clicking the page never changes which content is selected.
	''' </summary>
	Public SelectContentFix As Boolean = False

	Public BgNotSelectable As Boolean = False

	''' <summary>
	''' When True and a content is selected, only that content's elements are drawn, so selection
	''' changes must rebuild the buffer.
	''' </summary>
	Public VisibleOnlySelected As Boolean = False

	Public ElementLock As Boolean = False

	''' <summary>
	''' Modifier flags kept by the key handlers so that repeated KeyDown events of a held key can be
	''' told apart from the first press.
	''' </summary>
	Public ControlKeyDown As Boolean = False

	Public ShiftKeyDown As Boolean = False

	Public AltKeyDown As Boolean = False

    ''' <summary>
    ''' Scroll bars start hidden and are shown and sized only by scrollBarUpdate once a buffer
    ''' exists; double buffering keeps the full repaint in Paint from flickering.
    ''' </summary>
    Public Sub New()
		MyBase.New

		BackColor = SystemColors.ControlDarkDark

		With VScrollBar
			.Width = SCROLLBAR_WIDTH
			.Visible = False
		End With

		With HScrollBar
			.Height = SCROLLBAR_WIDTH
			.Visible = False
		End With

		Controls.Add(VScrollBar)

		Controls.Add(HScrollBar)

		DoubleBuffered = True

	End Sub

	''' <summary>
	''' Every selection change passes through here so the edit menu is refreshed for the new
	''' designer.
	''' </summary>
	Private Sub setComponentDesigner(componentDesigner As IComponentDesigner)
		Me.ComponentDesigner = componentDesigner
		Controller.FmDesigner.UpdateEditMenu()
	End Sub

	''' <summary>
	''' Returns at once if the report is already selected. Otherwise it swaps in a ReportDesigner;
	''' the buffer is redrawn only when VisibleOnlySelected makes the drawing depend on the
	''' selection, else a view update is enough.
	''' </summary>
	Public Sub SelectReport()
		If Controller.Env.ReportDesign Is GetSelectedReportDesign() Then
			Return
		End If

		Using Controller.UpdateBlock(IIf(VisibleOnlySelected,
																	   rapidreport.designer.Controller.EUpdateMode.BUFFER,
																	   rapidreport.designer.Controller.EUpdateMode.VIEW))

			setComponentDesigner(ReportDesigner.GetInstance(Me, Controller.Env.ReportDesign))

		End Using
	End Sub

	''' <summary>
	''' Same pattern as SelectReport, except that a group with alternative content also forces a
	''' buffer rebuild rather than just a view update.
	''' </summary>
	Public Sub SelectGroup(groupDesign As GroupDesign)
		If groupDesign Is GetSelectedGroupDesign() Then
			Return
		End If

		Dim b As Controller.EUpdateMode = rapidreport.designer.Controller.EUpdateMode.VIEW

		If VisibleOnlySelected Then
			b = Controller.EUpdateMode.BUFFER
		End If

		If Controller.HasAlternativeContent(groupDesign) Then
			b = Controller.EUpdateMode.BUFFER
		End If

		Using Controller.UpdateBlock(b)
			setComponentDesigner(GroupDesigner.GetInstance(Me, groupDesign))
		End Using
	End Sub

	''' <summary>
	''' Selecting the same content again is a no-op, so callers can call this freely; the buffer is
	''' rebuilt under the same two conditions as SelectGroup, checked on the content's parent group.
	''' </summary>
	Public Sub SelectContent(contentDesign As ContentDesign)
		If contentDesign Is GetSelectedContentDesign() Then
			Return
		End If

		Dim b As Controller.EUpdateMode = rapidreport.designer.Controller.EUpdateMode.VIEW

		If VisibleOnlySelected Then
			b = Controller.EUpdateMode.BUFFER
		End If

		If Controller.HasAlternativeContent(contentDesign.ParentGroupDesign) Then
			b = Controller.EUpdateMode.BUFFER
		End If

		Using Controller.UpdateBlock(b)
			setComponentDesigner(ContentDesigner.GetInstance(Me, contentDesign))
		End Using
	End Sub

	''' <summary>
	''' After SelectContent the current designer is a ContentDesigner, either already selected or
	''' freshly created, so the cast holds. A null elementDesc clears the element selection instead
	''' of selecting one.
	''' </summary>
	Public Sub SelectElement(contentDesign As ContentDesign, elementDesc As Hashtable)
		Using Controller.UpdateBlock()
			SelectContent(contentDesign)
			Dim c As ContentDesigner = CType(ComponentDesigner, ContentDesigner)
			If elementDesc IsNot Nothing Then
				c.ElementDesigner = New ElementDesigner(c, elementDesc)
			Else
				c.ElementDesigner = Nothing
			End If
		End Using
	End Sub

	''' <summary>
	''' Multi-element form of SelectElement; the element designer comes from
	''' ElementsDesigner.GetInstance with the whole list.
	''' </summary>
	Public Sub SelectElements(contentDesign As ContentDesign, elementDescs As List(Of Hashtable))
		Using Controller.UpdateBlock()
			SelectContent(contentDesign)
			Dim c As ContentDesigner = CType(ComponentDesigner, ContentDesigner)
			c.ElementDesigner = ElementsDesigner.GetInstance(c, elementDescs)
		End Using
	End Sub

	''' <summary>
	''' Each of these three getters returns Nothing unless the current designer is of the matching
	''' kind, so at most one of them is non-null at a time.
	''' </summary>
	Public Function GetSelectedReportDesign() As ReportDesign
		If TypeOf ComponentDesigner Is ReportDesigner Then
			Return CType(ComponentDesigner, ReportDesigner).ReportDesign
		Else
			Return Nothing
		End If
	End Function

	Public Function GetSelectedGroupDesign() As GroupDesign
		If TypeOf ComponentDesigner Is GroupDesigner Then
			Return CType(ComponentDesigner, GroupDesigner).GroupDesign
		Else
			Return Nothing
		End If
	End Function

	Public Function GetSelectedContentDesign() As ContentDesign
		If TypeOf ComponentDesigner Is ContentDesigner Then
			Return CType(ComponentDesigner, ContentDesigner).ContentDesign
		Else
			Return Nothing
		End If
	End Function

	''' <summary>
	''' Drops the element selection under a buffer update, so the page is redrawn and element grips
	''' disappear; report and group selections are left untouched.
	''' </summary>
	Public Sub UpdateAppearance()
		Using Controller.UpdateBlock(rapidreport.designer.Controller.EUpdateMode.BUFFER)
			If TypeOf ComponentDesigner Is ContentDesigner Then
				CType(ComponentDesigner, ContentDesigner).ElementDesigner = Nothing
			End If
		End Using
	End Sub

	Private Sub UDesigner_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
		Me.Focus()
	End Sub

	''' <summary>
	''' Auto fit modes are reapplied before the scroll bars are recalculated, since the zoom decides
	''' the buffer size those bars depend on.
	''' </summary>
	Private Sub UDesigner_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
		If AutoZoomFit Then
			ZoomFit()
		ElseIf AutoZoomFitWidth Then
			ZoomFitWidth()
		End If

		scrollBarUpdate()
	End Sub

	Private Sub UDesigner_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
		' Only a bare Ctrl zooms; with other modifiers held, the wheel scrolls as usual.
		If Control.ModifierKeys = Keys.Control Then
			If e.Delta > 0 Then
				ZoomIn()
			Else
				ZoomOut()
			End If
		Else
			If Me.VScrollBar.Visible Then
				If e.Delta > 0 Then
					' The wheel moves the vertical bar by SmallChange, clamped to 0 and to Maximum
					' minus LargeChange, the same upper limit scrollBarUpdate applies. Setting
					' Value raises ValueChanged, which moves the page.
					Dim s As Integer = VScrollBar.Value - VScrollBar.SmallChange
					If s < 0 Then s = 0
					VScrollBar.Value = s
				Else
					Dim mx As Integer = VScrollBar.Maximum - VScrollBar.LargeChange
					Dim s As Integer = VScrollBar.Value + VScrollBar.SmallChange
					If s > mx Then s = mx
					VScrollBar.Value = s
				End If
			End If
		End If

	End Sub

	Private Sub scrollBar_ValueChanged(sender As Object, e As EventArgs) Handles VScrollBar.ValueChanged, HScrollBar.ValueChanged
		pageOriginUpdate()
	End Sub

	''' <summary>
	''' Rebuilds the report model from the current design with dummy data and in-designer mode, then
	''' tells the selected designer so it can refresh its own state; this does not redraw the
	''' buffer.
	''' </summary>
	Public Sub UpdateReport()

		Report = New Report(Controller.Env.ReportDesign, New DesignCustomizer(Controller))
		Report.InDesigner = True

		Report.Fill(DummyDataSource.GetInstance())

		If ComponentDesigner IsNot Nothing Then
			ComponentDesigner.DesignUpdated()
		End If

	End Sub

	''' <summary>
	''' バッファ更新
	''' </summary>
	Public Sub UpdateBuffer()

		' The page covers the full range of the report's groups. The margin and paper size are
		' converted to points so they match the point-unit drawing below.
		Dim page As New ReportPage(Report, New GroupRange(Report.Groups), New PagingScanner())

		Dim paperDesign As PaperDesign = Controller.Env.ReportDesign.PaperDesign

		Dim margin As PaperMarginDesign = paperDesign.Margin.ToPoint(paperDesign)

		PaperSize = paperDesign.GetActualSize().ToPoint(paperDesign)

		' The old bitmap is disposed before a new one is made, so only one page image is held at a
		' time.
		If PageBuffer IsNot Nothing Then
			PageBuffer.Dispose()
			PageBuffer = Nothing
		End If

		' Bitmap size is paper points converted to screen pixels, times zoom; for example 595
		' points at 96 DPI gives 793 pixels, or 1586 at zoom 2.
		Dim w As Integer = ToPixelX(PaperSize.Width) * Zoom
		Dim h As Integer = ToPixelY(PaperSize.Height) * Zoom

		If w > 0 And h > 0 Then

			PageBuffer = New Bitmap(w, h)

			Using g As Graphics = Graphics.FromImage(PageBuffer)

				' -- background
				g.PageUnit = GraphicsUnit.Point

				g.ScaleTransform(Zoom, Zoom)

				g.FillRectangle(Brushes.White, 0, 0, PaperSize.Width, PaperSize.Height)

				If BackgroundVisible Then
					' The background image is drawn before the margin translation, so it is
					' positioned against the whole paper.
					Printer.DrawBackgroundImage(g, Controller.Env.BackgroundImage, Controller.Env.BackgroundSetting, paperDesign)
				End If

				' From here on the origin is the top-left of the printable area, so content
				' regions are drawn relative to the margin.
				g.TranslateTransform(margin.Left, margin.Top)
				Dim env As New RenderingEnv(g, Controller.Env.RendererSetting, New Dictionary(Of String, IGdiImageLoader))
				env.InDesigner = True

				Dim paperRegion As Region = paperDesign.GetRegion()

				Dim scanner As New DesignScanner

				' Rendering order is light-gray element outlines first, then background elements,
				' then the rest, so foreground elements paint over background ones. The scan is
				' kept for hit testing.
				page.Report.Groups.Scan(scanner, page.Range, paperRegion)
				renderElementsRect(env, scanner.ContentInstances)
				renderElements(env, paperRegion, scanner.ContentInstances, True)
				renderElements(env, paperRegion, scanner.ContentInstances, False)
				ScanResult = New DesignScanResult(scanner)

			End Using

		End If

		scrollBarUpdate()

	End Sub

	''' <summary>
	''' Outlines every element's region in light gray so elements without visible ink can still be
	''' seen. Reversed coordinates are normalised with Min and Abs, and each size is at least 1, so
	''' a zero-width line still shows.
	''' </summary>
	Private Sub renderElementsRect(env As RenderingEnv, contentInstances As List(Of ContentInstance))

		For Each ci As ContentInstance In contentInstances
			' With VisibleOnlySelected and a content selected, only that content is outlined; with
			' nothing selected, every content is drawn.
			If VisibleOnlySelected Then
				If GetSelectedContentDesign() IsNot Nothing Then
					If GetSelectedContentDesign() IsNot ci.Content.Design Then
						Continue For
					End If
				End If
			End If
			Dim descs As New ElementDesigns(ci.Content.Design)
			For Each d As ElementDesign In descs
				If ci.Region IsNot Nothing Then
					Dim r As Region = d.GetRegion(ci.Region).ToPointScale(Report.Design)
					env.Graphics.DrawRectangle(Pens.LightGray,
											   Math.Min(r.Left, r.Right),
											   Math.Min(r.Top, r.Bottom),
											   Math.Max(Math.Abs(r.Right - r.Left), 1),
											   Math.Max(Math.Abs(r.Bottom - r.Top), 1))
				End If
			Next
		Next
	End Sub

	''' <summary>
	''' Draws only the elements whose background flag matches the argument; UpdateBuffer calls it
	''' twice to layer background elements below the others.
	''' </summary>
	Private Sub renderElements(env As RenderingEnv, paperRegion As Region, contentInstances As List(Of ContentInstance), background As Boolean)

		For Each ci As ContentInstance In contentInstances
			If ci.Region IsNot Nothing Then
				If VisibleOnlySelected Then
					If GetSelectedContentDesign() IsNot Nothing Then
						If GetSelectedContentDesign() IsNot ci.Content.Design Then
							Continue For
						End If
					End If
				End If

				Dim descs As New ElementDesigns(ci.Content.Design)
				For Each d As ElementDesign In descs

					If d.Get("background") <> background Then
						Continue For
					End If

					Try
						' The renderer is looked up by the element's type and drawn into the
						' element's region inside its content instance.
						env.Setting.GetElementRenderer(d.Get("type")).Render(env, Report.Design, d.GetRegion(ci.Region), d, Nothing)

						' コメントが書かれていたら左上に朱記する
						If Not d.IsNull("comment") Then
							' An element with a comment gets a small red triangle, 5 points on
							' each side, in its top-left corner.
							Dim r As Region = d.GetRegion(ci.Region).ToPointScale(Report.Design)
							Dim points() As Point = _
							{
								New Point(r.Left, r.Top),
								New Point(r.Left + 5, r.Top),
								New Point(r.Left, r.Top + 5)
							}
							env.Graphics.FillPolygon(Brushes.Red, points)

						End If

					Catch ex As Exception

						' A failing element prints its exception text in red at its own position,
						' and the loop goes on to the remaining elements.
						Dim r As Region = d.GetRegion(ci.Region).ToPointScale(Report.Design)
						env.Graphics.DrawString(ex.ToString, Font, Brushes.Red, r.Left, r.Top)

					End Try
				Next
			End If
		Next

	End Sub

	''' <summary>
	''' Both bars start hidden and are shown only if the page plus margins overflows. Showing one
	''' bar shrinks the room for the other, so each is checked again with the other's width added.
	''' Example: page 800x1000, control 830x900: h = 1024 overflows and shows the vertical bar; w
	''' becomes 824 + 16 = 840 &gt; 830, so the horizontal bar is shown as well.
	''' </summary>
	Private Sub scrollBarUpdate()

		VScrollBar.Visible = False

		HScrollBar.Visible = False

		If PageBuffer IsNot Nothing Then

			Dim w As Integer = PageBuffer.Width + 2 * MARGIN_VIEW

			Dim h As Integer = PageBuffer.Height + 2 * MARGIN_VIEW

			If w > Width Then
				HScrollBar.Visible = True
			End If

			If h > Height Then
				VScrollBar.Visible = True
			End If

			If VScrollBar.Visible Then
				w = w + SCROLLBAR_WIDTH
				If w > Width Then
					HScrollBar.Visible = True
				End If
			End If

			If HScrollBar.Visible Then
				h = h + SCROLLBAR_WIDTH
				If h > Height Then
					VScrollBar.Visible = True
				End If
			End If

			' When both bars show, each is shortened by one bar width so they leave a free square
			' in the corner, which Paint fills.
			Dim leftMargin As Integer = 0

			If VScrollBar.Visible AndAlso HScrollBar.Visible Then
				leftMargin = SCROLLBAR_WIDTH
			End If

			With VScrollBar
				If .Visible Then

					.Location = New Point(Width - SCROLLBAR_WIDTH, 0)
					.Height = Height - leftMargin
					.Minimum = 0
					' Maximum is the whole scrolled height and LargeChange the visible height, so
					' the largest usable Value is Maximum minus LargeChange. The current Value is
					' clamped to it when the page has shrunk. SmallChange is a tenth of the view
					' plus 10, for example 100 for a 900-pixel view.
					.Maximum = h
					.LargeChange = Height
					.SmallChange = .LargeChange / 10 + 10
					If .Value > .Maximum - .LargeChange Then
						.Value = .Maximum - .LargeChange
					End If

				Else
					' A hidden bar is zeroed so its Value never shifts PaperOrigin.
					.Minimum = 0
					.Maximum = 0
					.LargeChange = 0
					.SmallChange = 0
					.Value = 0
				End If
			End With

			With HScrollBar
				If .Visible Then

					.Location = New Point(0, Height - SCROLLBAR_WIDTH)
					.Width = Width - leftMargin
					.Minimum = 0
					.Maximum = w
					.LargeChange = Width
					.SmallChange = .LargeChange / 10 + 10
					If .Value > .Maximum - .LargeChange Then
						.Value = .Maximum - .LargeChange
					End If

				Else
					.Minimum = 0
					.Maximum = 0
					.LargeChange = 0
					.SmallChange = 0
					.Value = 0
				End If
			End With

			pageOriginUpdate()

		End If

	End Sub

	''' <summary>
	''' Centres the buffer in the control, keeps it at least MARGIN_VIEW from the top-left, then
	''' shifts it by the scroll values. Example: width 1000 and buffer 800 give X = 100; with buffer
	''' 1200 the centred value -100 is raised to 12, and a scroll value of 50 leaves -38.
	''' </summary>
	Private Sub pageOriginUpdate()

		If PageBuffer IsNot Nothing Then
			Using Controller.UpdateBlock()
				PaperOrigin = New Point((Width - PageBuffer.Width) / 2, (Height - PageBuffer.Height) / 2)
				If PaperOrigin.X < MARGIN_VIEW Then
					PaperOrigin.X = MARGIN_VIEW
				End If
				If PaperOrigin.Y < MARGIN_VIEW Then
					PaperOrigin.Y = MARGIN_VIEW
				End If
				PaperOrigin.X -= HScrollBar.Value
				PaperOrigin.Y -= VScrollBar.Value
			End Using
		End If

	End Sub

	''' <summary>
	''' Refresh paints synchronously, so the page is redrawn immediately with BufferInvalid set
	''' during Paint.
	''' </summary>
	Public Sub Render()
		BufferInvalid = True
		Refresh()
	End Sub

	Private Sub UDesigner_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

		Dim g As Graphics = e.Graphics

		' The whole control is cleared each time, since double buffering gives Paint a fresh
		' surface.
		Using sb As New SolidBrush(Color.DimGray)
			g.FillRectangle(sb, 0, 0, Width, Height)
		End Using

		If PageBuffer IsNot Nothing Then

			g.DrawImage(PageBuffer, PaperOrigin.X, PaperOrigin.Y)

			Using dotPen As New Pen(Color.Black)
				' One frame around the page, one pixel outside it, and one around the whole
				' control.
				g.DrawRectangle(dotPen, PaperOrigin.X - 1, PaperOrigin.Y - 1, PageBuffer.Width + 1, PageBuffer.Height + 1)
				g.DrawRectangle(dotPen, 0, 0, Width - 1, Height - 1)
			End Using

			' Splits the page into AuxX + 1 equal columns; for example AuxX 3 on an 800-pixel
			' buffer draws lines at 200, 400 and 600.
			If AuxX > 0 And AuxX < 100 Then
				Using dotPen As New Pen(Color.Green)
					dotPen.DashStyle = DashStyle.Dot
					Dim x As Integer = AuxX
					For c As Integer = 1 To x
						Dim s As Integer = PageBuffer.Width * c / (AuxX + 1)
						g.DrawLine(dotPen, PaperOrigin.X + s, PaperOrigin.Y, PaperOrigin.X + s, PaperOrigin.Y + PageBuffer.Height)
					Next
				End Using
			End If

			If AuxY > 0 And AuxY < 100 Then
				Using dotPen As New Pen(Color.Green)
					dotPen.DashStyle = DashStyle.Dot
					Dim x As Integer = AuxY
					For c As Integer = 1 To x
						Dim s As Integer = PageBuffer.Height * c / (AuxY + 1)
						g.DrawLine(dotPen, PaperOrigin.X, PaperOrigin.Y + s, PaperOrigin.X + PageBuffer.Width, PaperOrigin.Y + s)
					Next
				End Using
			End If

			' Fills the square left free in the corner when both scroll bars are visible.
			If VScrollBar.Visible AndAlso HScrollBar.Visible Then
				Using sb As New SolidBrush(SystemColors.Control)
					g.FillRectangle(sb, Width - SCROLLBAR_WIDTH, Height - SCROLLBAR_WIDTH, SCROLLBAR_WIDTH, SCROLLBAR_WIDTH)
				End Using
			End If

		End If

		' The component overlay is drawn last, above the page and the guides.
		If ComponentDesigner IsNot Nothing Then
			ComponentDesigner.Render(g)
		End If

		RaiseEvent BufferUpdated()

		BufferInvalid = False

	End Sub

	''' <summary>
	''' Editing is reset in Finally, so it cannot stay True when the commit throws.
	''' </summary>
	Public Sub Commit(trans As IModifyTransaction)
		Try
			Editing = True
			Controller.Commit(trans)
		Finally
			Editing = False
		End Try

	End Sub

	''' <summary>
	''' Adds the paper margin, so coordinates are shown from the paper edge rather than from the
	''' printable area; for example a Left of 10 with a margin of 20 shows as 30. Returns Nothing
	''' for a null region.
	''' </summary>
	Public Function GetRegionInfo(region As Region) As String

		If region Is Nothing Then
			Return Nothing
		End If

		Return "(" & region.Left + GetPaperMargin().Left & ", " & region.Top + GetPaperMargin().Top & ")-(" & region.Right + GetPaperMargin().Left & ", " & region.Bottom + GetPaperMargin().Top & ")"

	End Function

	Public Function GetContentRegion(contentDesign As ContentDesign) As Region
		' Returns Nothing before the first buffer or for a content that did not appear in the last
		' scan.
		If ScanResult Is Nothing OrElse Not ScanResult.ContentRegionMap.ContainsKey(contentDesign) Then
			Return Nothing
		End If

		Return ScanResult.ContentRegionMap(contentDesign).Region
	End Function

	''' <summary>
	''' Merges the regions of the group's scanned contents; contents without a region are skipped,
	''' and Nothing is returned if none has one.
	''' </summary>
	Public Function GetGroupRegion(groupDesign As GroupDesign) As Region

		Dim ret As Region = Nothing

		For Each content As ContentDesign In groupDesign.ContentDesigns
			Dim region As Region = GetContentRegion(content)
			If region IsNot Nothing Then
				If ret Is Nothing Then
					ret = region
				Else
					ret = ret.GetMergedRegion(region)
				End If
			End If
		Next

		Return ret

	End Function


	Public Function GetSizeInfo(region As Region) As String

		If region Is Nothing Then
			Return Nothing
		End If

		' Width x height with up to two decimals, for example "12.5x4".
		Return Format(region.Right - region.Left, "0.##") & "x" & Format(region.Bottom - region.Top, "0.##")
	End Function

	Public Function GetPaperMargin() As PaperMarginDesign
		Return Controller.Env.ReportDesign.PaperDesign.Margin
	End Function


	Public Function GetScaleUnit() As Report.EScaleUnit Implements IPrintPreviewZoom.GetScaleUnit
		Return Controller.Env.ReportDesign.PaperDesign.ScaleUnit
	End Function


	''' <summary>
	''' Display pixel to page coordinate: subtract PaperOrigin, convert to points, undo zoom,
	''' convert to the report's scale unit, then subtract the margin. Example at 96 DPI, zoom 1,
	''' origin 12, a point scale unit and margin 20: x 108 gives 96 px, which is 72 points, so the
	''' result is 52.
	''' </summary>
	Public Function ToPageX(x As Integer) As Decimal Implements IPrintPreviewZoom.ToPageX
		Return (ReportUtil.PointTo(GetScaleUnit(), ToPointX(x - PaperOrigin.X) / Zoom)) - GetPaperMargin().Left
	End Function

	Public Function ToPageY(y As Integer) As Decimal Implements IPrintPreviewZoom.ToPageY
		Return (ReportUtil.PointTo(GetScaleUnit(), ToPointY(y - PaperOrigin.Y) / Zoom)) - GetPaperMargin().Top
	End Function

	''' <summary>
	''' Inverse of ToPageX: adds the margin back, converts to points, applies zoom, converts to
	''' pixels and adds PaperOrigin.
	''' </summary>
	Public Function ToDisplayX(x As Decimal) As Integer
		Return ToPixelX((ReportUtil.ToPoint(GetScaleUnit(), x + GetPaperMargin().Left)) * Zoom) + PaperOrigin.X
	End Function

	Public Function ToDisplayY(y As Decimal) As Integer
		Return ToPixelY((ReportUtil.ToPoint(GetScaleUnit(), y + GetPaperMargin().Top)) * Zoom) + PaperOrigin.Y
	End Function

	''' <summary>
	''' These four variants leave out the paper margin, so their values are measured from the paper
	''' edge instead of the printable area.
	''' </summary>
	Public Function ToPageX2(x As Integer) As Decimal
		Return ReportUtil.PointTo(GetScaleUnit(), ToPointX(x - PaperOrigin.X)) / Zoom
	End Function

	Public Function ToPageY2(y As Integer) As Decimal
		Return ReportUtil.PointTo(GetScaleUnit(), ToPointY(y - PaperOrigin.Y)) / Zoom
	End Function

	Public Function ToDisplayX2(x As Decimal) As Integer
		Return ToPixelX((ReportUtil.ToPoint(GetScaleUnit(), x)) * Zoom) + PaperOrigin.X
	End Function

	Public Function ToDisplayY2(y As Decimal) As Integer
		Return (ToPixelY(ReportUtil.ToPoint(GetScaleUnit(), y) * Zoom)) + PaperOrigin.Y
	End Function

	Public Function ToDisplayRect(region As Region) As Rectangle
		Return ToDisplayRect(region, GetEdgeWidth())
	End Function

	''' <summary>
	''' Converts both corners, orders them so the rectangle is never inverted, then grows it by w
	''' pixels on every side. Example: x from 100 to 50 with w 1 gives X 49 and width 52.
	''' </summary>
	Public Function ToDisplayRect(region As Region, w As Integer) As Rectangle

		Dim x1 As Integer = ToDisplayX(region.Left)
		Dim y1 As Integer = ToDisplayY(region.Top)
		Dim x2 As Integer = ToDisplayX(region.Right)
		Dim y2 As Integer = ToDisplayY(region.Bottom)

		Dim left As Integer
		Dim right As Integer
		If x1 <= x2 Then
			left = x1
			right = x2
		Else
			left = x2
			right = x1
		End If

		Dim top As Integer
		Dim bottom As Integer
		If y1 <= y2 Then
			top = y1
			bottom = y2
		Else
			top = y2
			bottom = y1
		End If
		Return New Rectangle(left - w, top - w, right - left + (2 * w), bottom - top + (2 * w))
	End Function

	''' <summary>
	''' Same as ToDisplayRect, but the far corner comes from MaxRight and MaxBottom.
	''' </summary>
	Public Function ToDisplayMaxRect(region As Region, w As Integer) As Rectangle

		Dim x1 As Integer = ToDisplayX(region.Left)
		Dim y1 As Integer = ToDisplayY(region.Top)
		Dim x2 As Integer = ToDisplayX(region.MaxRight)
		Dim y2 As Integer = ToDisplayY(region.MaxBottom)

		Dim left As Integer
		Dim right As Integer
		If x1 <= x2 Then
			left = x1
			right = x2
		Else
			left = x2
			right = x1
		End If

		Dim top As Integer
		Dim bottom As Integer
		If y1 <= y2 Then
			top = y1
			bottom = y2
		Else
			top = y2
			bottom = y1
		End If
		Return New Rectangle(left - w, top - w, right - left + (2 * w), bottom - top + (2 * w))
	End Function

	''' <summary>
	''' Reads the control's current DPI through a temporary Graphics on every call; 72 points make
	''' one inch, and the pixel result is rounded to an Integer.
	''' </summary>
	Public Function ToPixelX(v As Decimal) As Integer Implements IPrintPreviewZoom.ToPixelX
		Using g As Graphics = CreateGraphics()
			Return v * g.DpiX / 72
		End Using
	End Function

	Public Function ToPointX(v As Integer) As Decimal Implements IPrintPreviewZoom.ToPointX
		Using g As Graphics = CreateGraphics()
			Return (72 * v) / g.DpiX
		End Using
	End Function

	Public Function ToPixelY(v As Decimal) As Integer Implements IPrintPreviewZoom.ToPixelY
		Using g As Graphics = CreateGraphics()
			Return v * g.DpiY / 72
		End Using
	End Function

	Public Function ToPointY(v As Integer) As Decimal Implements IPrintPreviewZoom.ToPointY
		Using g As Graphics = CreateGraphics()
			Return (72 * v) / g.DpiY
		End Using
	End Function

	''' <summary>
	''' Edge inflation for hit rectangles grows with zoom but is never below 1 pixel.
	''' </summary>
	Public Function GetEdgeWidth() As Single
		Return Math.Max(Zoom, 1)
	End Function

	''' <summary>
	''' Wraps the raw event with its position converted to page coordinates, so component designers
	''' work in report units.
	''' </summary>
	Private Function createContentMouseEventArgs(e As MouseEventArgs) As Object
		Dim d As New DesignerMouseEventArgs()
		d.MouseEventArgs = e
		d.Location = New PointF(ToPageX(e.Location.X), ToPageY(e.Location.Y))
		Return d
	End Function

	''' <summary>
	''' Runs under an update block with mode NONE. The current designer gets MouseDownPre first and
	''' can claim the click through Handled, which stops the selection logic below.
	''' </summary>
	Private Sub UDesigner_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
		Using Controller.UpdateBlock(rapidreport.designer.Controller.EUpdateMode.NONE)
			Dim p As DesignerMouseEventArgs = createContentMouseEventArgs(e)
			If ComponentDesigner IsNot Nothing Then
				ComponentDesigner.MouseDownPre(p)
			End If
			If p.Handled Then
				Return
			End If

			If ScanResult IsNot Nothing Then

				Me.Focus()

				' Walks the scanned instances from last to first, so the last matching instance in
				' scan order wins. Each rectangle is grown by 1 pixel so contents of zero height
				' can still be clicked.
				For c As Integer = ScanResult.ContentDesignInstances.Count - 1 To 0 Step -1
					Dim cdi As DesignScanResult.ContentDesignInstance = ScanResult.ContentDesignInstances(c)

					If cdi.Region IsNot Nothing Then

						If ToDisplayRect(cdi.Region, 1).Contains(e.Location) Then
							If Not SelectContentFix Then
								Controller.SelectContent(cdi.Content.Design, True)
							End If
							If ComponentDesigner IsNot Nothing Then
								ComponentDesigner.MouseDown(p)
							End If
							Return
						End If
					End If

				Next

				' A click on no content selects a default content, but only when the current
				' selection is not already a content.
				If Not SelectContentFix Then
					If Not TypeOf (ComponentDesigner) Is ContentDesigner Then
						Controller.SelectContent(_getDefaultContent(Controller.Env.ReportDesign.GroupDesign), True)
					End If
				End If
			End If
		End Using
	End Sub

	''' <summary>
	''' Takes the group's last content, steps into its last sub-content if it has any, and repeats
	''' into a nested group, so it ends at the last content at the deepest level. The group must
	''' have at least one content.
	''' </summary>
	Private Function _getDefaultContent(groupDesign As GroupDesign) As ContentDesign
		Dim ret As ContentDesign = groupDesign.ContentDesigns(groupDesign.ContentDesigns.Count - 1)
		If ret.SubContentDesigns IsNot Nothing Then
			ret = ret.SubContentDesigns(ret.SubContentDesigns.Count - 1)
		End If
		If ret.GroupDesign IsNot Nothing Then
			Return _getDefaultContent(ret.GroupDesign)
		Else
			Return ret
		End If
	End Function

	Private Sub UDesigner_MouseUp(sender As Object, e As MouseEventArgs) Handles MyBase.MouseUp
		Dim p As DesignerMouseEventArgs = createContentMouseEventArgs(e)
		If ComponentDesigner IsNot Nothing Then
			ComponentDesigner.MouseUp(p)
		End If
	End Sub

	Dim _MouseLastLocate As Point = New Point(0, 0)

	Private Sub UDesigner_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove
		' Events whose position has not changed since the last one are dropped, so designers see
		' each position only once.
		If Not e.Location.Equals(_MouseLastLocate) Then
			_MouseLastLocate = e.Location
			Dim p As DesignerMouseEventArgs = createContentMouseEventArgs(e)
			If ComponentDesigner IsNot Nothing Then
				ComponentDesigner.MouseMove(p)
			End If
		End If

	End Sub

	Private Sub UDesigner_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDoubleClick
		Dim p As DesignerMouseEventArgs = createContentMouseEventArgs(e)
		If ComponentDesigner IsNot Nothing Then
			ComponentDesigner.MouseDoubleClick(p)
		End If
	End Sub

	''' <summary>
	''' Tab and the arrow keys are claimed as input keys, so they reach KeyDown instead of moving
	''' focus; one further combined key value is claimed as well.
	''' </summary>
	Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
		Select Case keyData
			Case Keys.Tab, Keys.Left, Keys.Up, Keys.Right, Keys.Down, _
				 Keys.LButton + Keys.Back + Keys.Shift
				Return True
			Case Else
				Return MyBase.IsInputKey(keyData)
		End Select
	End Function


	Private Sub UDesigner_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

		Dim viewChangeOnly As Boolean = False
		' Only the first press of a modifier sets viewChangeOnly; auto-repeat KeyDown events while
		' the key is held find the flag already set.
		Select Case e.KeyCode
		Case Keys.ControlKey
			If Not ControlKeyDown Then
				viewChangeOnly = True
			End If
			ControlKeyDown = True
		Case Keys.ShiftKey
			If Not ShiftKeyDown Then
				viewChangeOnly = True
			End If
			ShiftKeyDown = True
		Case Keys.Menu
			If Not AltKeyDown Then
				viewChangeOnly = True
			End If
			AltKeyDown = True
		End Select

		If ComponentDesigner IsNot Nothing Then

			' A modifier's first press asks for a view update; any other key runs with mode NONE.
			Using Controller.UpdateBlock(CType(IIf(viewChangeOnly,
																						 rapidreport.designer.Controller.EUpdateMode.VIEW,
																						 rapidreport.designer.Controller.EUpdateMode.NONE),
																						 Controller.EUpdateMode))
				ComponentDesigner.KeyDown(e)
			End Using

		End If

	End Sub

    Private Sub UDesigner_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp

        Dim viewChangeOnly As Boolean = False

        ' Mirror of KeyDown: releasing a modifier that was recorded as down asks for a view
        ' update.
        Select Case e.KeyCode
            Case Keys.ControlKey
                If ControlKeyDown Then
                    viewChangeOnly = True
                End If
                ControlKeyDown = False
            Case Keys.ShiftKey
                If ShiftKeyDown Then
                    viewChangeOnly = True
                End If
                ShiftKeyDown = False
            Case Keys.Menu
                If AltKeyDown Then
                    viewChangeOnly = True
                End If
                AltKeyDown = False
        End Select

        If ComponentDesigner IsNot Nothing Then

            Using Controller.UpdateBlock(CType(IIf(viewChangeOnly,
                                                   rapidreport.designer.Controller.EUpdateMode.VIEW,
                                                   rapidreport.designer.Controller.EUpdateMode.NONE),
                                               Controller.EUpdateMode))

                ComponentDesigner.KeyUp(e)

            End Using

        End If

    End Sub

	''' <summary>
	''' Clears the modifier flags when focus leaves, since the matching KeyUp would then go to
	''' another control and the flags would stay set.
	''' </summary>
	Private Sub UDesigner_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus
		ResetKeyState()
	End Sub

	Public Sub ResetKeyState()

		ControlKeyDown = False
		ShiftKeyDown = False
		AltKeyDown = False

	End Sub

    ''' <summary>
    ''' Square grip: red outline when grip is set, otherwise blue; silver fill when rev is set. An
    ''' empty rectangle draws nothing, as in all the helpers below.
    ''' </summary>
    Public Shared Sub RenderGripRect(g As Graphics, r As Rectangle, grip As Boolean, rev As Boolean)
        If Not r.IsEmpty Then
            g.FillRectangle(IIf(rev, Brushes.Silver, Brushes.White), r)
            g.DrawRectangle(IIf(grip, Pens.Red, Pens.Blue), r)
        End If
    End Sub

    Public Shared Sub RenderComponentGripRect(g As Graphics, r As Rectangle, grip As Boolean, rev As Boolean)
        If Not r.IsEmpty Then
            Using solidBrush As New SolidBrush(IIf(rev, Color.Silver, Color.FromArgb(&HC0, &HFF, &HC0)))
                g.FillRectangle(solidBrush, r)
            End Using
            g.DrawRectangle(IIf(grip, Pens.Red, Pens.Green), r)
        End If
    End Sub

    ''' <summary>
    ''' Triangle pointing down from the top edge. A gripped handle is white with a red outline;
    ''' otherwise it is silver if rev, else light green, with a green outline.
    ''' </summary>
    Public Shared Sub RenderContentSizeVGripRect(g As Graphics, r As Rectangle, grip As Boolean, rev As Boolean)
        If Not r.IsEmpty Then
            Dim pg As PointF() = New PointF() { _
             New PointF(r.Left, r.Top), _
             New PointF(r.Right, r.Top), _
             New PointF((r.Left + r.Right) / 2, r.Bottom)}
            Using solidBrush As New SolidBrush(IIf(grip, Color.White, IIf(rev, Color.Silver, Color.FromArgb(&HC0, &HFF, &HC0))))
                g.FillPolygon(solidBrush, pg)
            End Using
            g.DrawPolygon(IIf(grip, Pens.Red, Pens.Green), pg)
        End If
    End Sub

    ''' <summary>
    ''' Same as the vertical version, but the triangle points right from the left edge.
    ''' </summary>
    Public Shared Sub RenderContentSizeHGripRect(g As Graphics, r As Rectangle, grip As Boolean, rev As Boolean)
        If Not r.IsEmpty Then
            Dim pg As PointF() = New PointF() { _
             New PointF(r.Left, r.Top), _
             New PointF(r.Left, r.Bottom), _
             New PointF(r.Right, (r.Top + r.Bottom) / 2)}
            Using solidBrush As New SolidBrush(IIf(grip, Color.White, IIf(rev, Color.Silver, Color.FromArgb(&HC0, &HFF, &HC0))))
                g.FillPolygon(solidBrush, pg)
            End Using
            g.DrawPolygon(IIf(grip, Pens.Red, Pens.Green), pg)
        End If
    End Sub

    ''' <summary>
    ''' Picks one of three images; grip takes priority over spec.
    ''' </summary>
    Public Shared Sub RenderGroupSizeVGripRect(g As Graphics, r As Rectangle, grip As Boolean, spec As Boolean)
        If Not r.IsEmpty Then
            If grip Then
                g.DrawImage(My.Resources.GroupSizeV_Grip3_Image, r)
            ElseIf spec Then
                g.DrawImage(My.Resources.GroupSizeV_Grip1_Image, r)
            Else
                g.DrawImage(My.Resources.GroupSizeV_Grip2_Image, r)
            End If
        End If
    End Sub

    Public Shared Sub RenderGroupSizeHGripRect(g As Graphics, r As Rectangle, grip As Boolean, spec As Boolean)
        If Not r.IsEmpty Then
            If grip Then
                g.DrawImage(My.Resources.GroupSizeH_Grip3_Image, r)
            ElseIf spec Then
                g.DrawImage(My.Resources.GroupSizeH_Grip1_Image, r)
            Else
                g.DrawImage(My.Resources.GroupSizeH_Grip2_Image, r)
            End If
        End If
    End Sub

    Public Shared Sub RenderCrosstabPartsVGripRect(g As Graphics, r As Rectangle, grip As Boolean)
        If Not r.IsEmpty Then
            If grip Then
                g.DrawImage(My.Resources.CrosstabPartsV_Grip2, r)
            Else
                g.DrawImage(My.Resources.CrosstabPartsV_Grip1, r)
            End If
        End If
    End Sub

    Public Shared Sub RenderCrosstabPartsHGripRect(g As Graphics, r As Rectangle, grip As Boolean)
        If Not r.IsEmpty Then
            If grip Then
                g.DrawImage(My.Resources.CrosstabPartsH_Grip2, r)
            Else
                g.DrawImage(My.Resources.CrosstabPartsH_Grip1, r)
            End If
        End If
    End Sub

    Public Shared Sub RenderMoveGripRect(g As Graphics, r As Rectangle, grip As Boolean)
        If Not r.IsEmpty Then
            If grip Then
                g.DrawImage(My.Resources.Move_Grip2_Image, r)
            Else
                g.DrawImage(My.Resources.Move_Grip1_Image, r)
            End If
        End If
    End Sub

    Public Shared Sub RenderComponentMoveGripRect(g As Graphics, r As Rectangle, grip As Boolean)
        If Not r.IsEmpty Then
            If grip Then
                g.DrawImage(My.Resources.ComponentMove_Grip2_Image, r)
            Else
                g.DrawImage(My.Resources.ComponentMove_Grip1_Image, r)
            End If
        End If
    End Sub

#Region "ズーム機能関連メソッド＆フィールド"

    Private _Zoom As Decimal = 1

    ''' <summary>
    ''' Setting Zoom from outside turns off both auto fit modes, so a manual zoom is not undone by
    ''' the next resize; the fit methods call _SetZoom directly to keep their mode on.
    ''' </summary>
    Public Property Zoom As Decimal
        Get
            Return _Zoom
        End Get
        Set(value As Decimal)
            AutoZoomFit = False
            AutoZoomFitWidth = False
            _SetZoom(value)
        End Set
    End Property

	Private Const ZOOM_MIN As Decimal = 0.3

    Private Const ZOOM_MAX As Decimal = 3

    ''' <summary>
    ''' Fixed steps for ZoomIn and ZoomOut, in ascending order from ZOOM_MIN to ZOOM_MAX.
    ''' </summary>
    Private ZOOM_DEGREE As Decimal() = {0.3, 0.4, 0.5, 0.6, 0.7, 0.8, 0.9, 1, 1.25, 1.5, 1.75, 2, 2.5, 3}

    ''' <summary>
    ''' Picks the first step above the current zoom, or the last step if none is. Example: zoom 1
    ''' gives 1.25, and zoom 2.7 gives 3.
    ''' </summary>
    Public Sub ZoomIn()

        Dim n As Integer = ZOOM_DEGREE.Length - 2

        Dim p As Integer = 0

        While p <= n

            If ZOOM_DEGREE(p) > Zoom Then
                Exit While
            End If
            p += 1
        End While
        Zoom = ZOOM_DEGREE(p)
    End Sub

    ''' <summary>
    ''' Picks the last step below the current zoom, or the first step if none is. Example: zoom 1
    ''' gives 0.9, and 0.35 gives 0.3.
    ''' </summary>
    Public Sub ZoomOut()

        Dim p As Integer = ZOOM_DEGREE.Length - 1

        While p >= 1

            If ZOOM_DEGREE(p) < Zoom Then
                Exit While
            End If
            p -= 1
        End While
        Zoom = ZOOM_DEGREE(p)
    End Sub

    Private _AutoZoomFit As Boolean = False

    ''' <summary>
    ''' The two auto modes exclude each other; switching one on clears the other and applies its fit
    ''' at once.
    ''' </summary>
    Public Property AutoZoomFit As Boolean
        Get
            Return _AutoZoomFit
        End Get
        Set
            If Value Then
                AutoZoomFitWidth = False
            End If
            _AutoZoomFit = Value
            If AutoZoomFit Then
                ZoomFit()
            End If
        End Set
    End Property

    Private _AutoZoomFitWidth As Boolean = False

    Public Property AutoZoomFitWidth As Boolean
        Get
            Return _AutoZoomFitWidth
        End Get
        Set
            If Value Then
                AutoZoomFit = False
            End If
            _AutoZoomFitWidth = Value
            If AutoZoomFitWidth Then
                ZoomFitWidth()
            End If
        End Set
    End Property

    Public Sub ZoomFit()

        ' Largest zoom at which the whole page fits, leaving 24 pixels, twice MARGIN_VIEW, around
        ' it.
        _SetZoom(Math.Min((Width - 24) / ToPixelX(PaperSize.Width), (Height - 24) / ToPixelY(PaperSize.Height)))

    End Sub

    Public Sub ZoomFitWidth()

        ' Fits the page width, leaving three margins plus a vertical scroll bar, but never goes
        ' below the whole-page fit. Example: width 1000 and a paper 800 pixels wide give (1000 -
        ' 36 - 16) / 800 = 1.185.
        Dim minZoom As Decimal = Math.Min((Width - 24) / ToPixelX(PaperSize.Width), (Height - 24) / ToPixelY(PaperSize.Height))

        Dim maxZoom As Decimal = CType((Width - 12 * 3 - SCROLLBAR_WIDTH) / ToPixelX(PaperSize.Width), Decimal)

        _SetZoom(Math.Max(minZoom, maxZoom))

    End Sub

    ''' <summary>
    ''' Clamps to 0.3..3 and rebuilds the buffer, since the bitmap size depends on zoom.
    ''' </summary>
    Private Sub _SetZoom(zoom As Decimal)

        Using Controller.UpdateBlock(rapidreport.designer.Controller.EUpdateMode.BUFFER)

            _Zoom = zoom

            If _Zoom < ZOOM_MIN Then

                _Zoom = ZOOM_MIN

            End If

            If _Zoom > ZOOM_MAX Then

                _Zoom = ZOOM_MAX

            End If

        End Using

    End Sub

#End Region


End Class
