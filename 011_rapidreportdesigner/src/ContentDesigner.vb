' Handles one report content on the design surface: it draws the content's outlines and grips,
' turns mouse and key input into edits, and commits those edits through Designer.Commit. Input
' first reaches MouseDownPre, which checks the content-size, sub-content, group and crosstab grips
' in a fixed order and installs a Command or a group command on a hit. MouseDown then picks
' elements or starts a rubber-band Dragging. MouseMove and MouseUp go to Command first, then
' Dragging, then ElementDesigner. Elements keep their layouts as hashtables relative to this
' content's region, and rev flags measure an edge from the right or bottom side instead. Pasting
' parses clipboard text, relocates the elements and commits all additions in one
' ModifyTransaction.
Imports System.Drawing.Drawing2D
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report

''' <summary>
''' Fills the IComponentDesigner contract for a content, so the surrounding designer can forward
''' painting, mouse, key and status-text calls to it.
''' </summary>
Public Class ContentDesigner
	Implements IComponentDesigner

	''' <summary>
	''' The owning designer, used for coordinate conversion, grid settings, the controller and
	''' committing modifications.
	''' </summary>
	Public Designer As UDesigner
	Public ContentDesign As ContentDesign
	''' <summary>
	''' When set, element-level editing is active and receives forwarded mouse and key events.
	''' DesignUpdated resets it to Nothing when the selected elements leave the design.
	''' </summary>
	Public ElementDesigner As IElementDesigner = Nothing
	''' <summary>
	''' The grip-drag operation in progress. MouseDownPre sets it and MouseUp clears it after
	''' forwarding. While it is set, Render draws only the command.
	''' </summary>
	Public Command As IContentCommand = Nothing
	''' <summary>
	''' The rubber-band selection rectangle. It exists only between a left press on empty space
	''' (with no element designer) and the next MouseUp.
	''' </summary>
	Public Dragging As DraggingClass = Nothing

	''' <summary>
	''' These menu items are created once per designer and added again to every context menu.
	''' WithEvents lets the Handles clauses below wire their clicks, and MenuPaste.Tag carries the
	''' click location that createMenu stores.
	''' </summary>
	Private WithEvents _
		MenuAddSubContent As New ToolStripMenuItem("サブコンテントを追加"), _
		MenuEditElement As New ToolStripMenuItem("要素の直接編集"), _
		MenuPaste As New ToolStripMenuItem("貼り付け")
	
	''' <summary>
	''' Holds the two corners of a rubber-band drag in design coordinates. LocationFrom stays where
	''' the press happened and LocationTo follows the mouse.
	''' </summary>
	Public Class DraggingClass
		Public LocationFrom As PointF
		Public LocationTo As PointF
		Public Sub New(ByVal locationFrom As PointF)
			Me.LocationFrom = locationFrom
			' Both corners start at the press point, so the first region has zero size and
			' findElements(Region) selects nothing until the mouse moves.
			Me.LocationTo = locationFrom
		End Sub
		''' <summary>
		''' Orders the corners so that Left &lt;= Right and Top &lt;= Bottom whatever the drag
		''' direction. For example, dragging from (50,40) to (10,60) gives Left 10, Top 40, Right
		''' 50, Bottom 60.
		''' </summary>
		Public Function GetRegion() As Region
			Return New Region() With { _
			.Left = Math.Min(LocationFrom.X, LocationTo.X), _
			.Top = Math.Min(LocationFrom.Y, LocationTo.Y), _
			.Right = Math.Max(LocationFrom.X, LocationTo.X), _
			.Bottom = Math.Max(LocationFrom.Y, LocationTo.Y)}

		End Function
	End Class

	''' <summary>
	''' Cache for GetBaseContentDesigner, built on first use and then reused for the life of this
	''' designer.
	''' </summary>
	Private _BaseContentDesigner As ContentDesigner = Nothing

	''' <summary>
	''' Factory that sets only the designer and the content. Command, Dragging and ElementDesigner
	''' start as Nothing.
	''' </summary>
	Public Shared Function GetInstance(ByVal designer As UDesigner, ByVal contentDesign As jp.co.systembase.report.component.ContentDesign) As ContentDesigner
		Dim d As New ContentDesigner
		d.Designer = designer
		d.ContentDesign = contentDesign
		Return d
	End Function

	''' <summary>
	''' Drawing order matters: outlines first, then group or crosstab grips, the content size grip
	''' and the sub-content grips, then the element designer on top, and the drag rectangle last so
	''' it stays visible.
	''' </summary>
	Public Sub Render(ByVal g As Graphics) Implements IComponentDesigner.Render
		' During a grip drag the command does all the drawing, so the usual outlines and grips are
		' hidden until MouseUp clears Command.
		If Me.Command IsNot Nothing Then
			Command.Render(g)
			Return
		End If

		Dim region As jp.co.systembase.report.component.Region = Me.GetRegion()

		' GetContentRegion can return Nothing, and in that case only a drag rectangle can still be
		' drawn.
		If region IsNot Nothing Then
			Me.RenderRect(g, region)

			' An exclusive element designer suppresses every content, group and crosstab grip and
			' keeps only its own drawing.
			If TypeOf ElementDesigner IsNot IElementDesignerExclusive Then
				Dim crosstab As Boolean = False
				'クロス集計のレンダリング
				Dim gd As GroupDesign = _FindDesignableGroup()
				' The group is a crosstab detail group found among the ancestors, or else the
				' parent group, but only when this content is its first content or the group has
				' alternative_content.
				If gd IsNot Nothing Then
					If gd.CrosstabPartType = Report.ECrosstabPartType.DETAIL Then
						GroupDesigner.RenderCrosstab(g, Designer, gd)
						GroupDesigner.RenderGripCrosstab(g, Designer, gd)
						crosstab = True
					End If
					' Group move and size grips are drawn whether or not the group is a crosstab,
					' and MouseDownPre tests the same rectangles.
					Dim region2 As Region = Designer.GetGroupRegion(gd)
					If GroupDesigner.IsGroupMovable(gd) Then
						UDesigner.RenderComponentMoveGripRect(g, GroupDesigner.GetLocationGripRect(Designer, region2), False)
					End If
					Select Case gd.Layout.Direction
						Case Report.EDirection.VERTICAL
							UDesigner.RenderGroupSizeVGripRect(g, GroupDesigner.GetSizeVGripRect(Designer, region2), False, gd.Layout.SpecSize)
						Case Report.EDirection.HORIZONTAL
							UDesigner.RenderGroupSizeHGripRect(g, GroupDesigner.GetSizeHGripRect(Designer, region2), False, gd.Layout.SpecSize)
					End Select
				End If
				' In a crosstab detail group the crosstab grips take over sizing, so the content
				' size grip and the sub-content grips are skipped.
				If Not crosstab Then
					'主コンテントのサイズ変更用のグリップを描画
					Dim cd As ContentDesign = Me._GetDesignableContent()
					Dim region2 As Region = Designer.GetContentRegion(cd)
					Select Case cd.ParentGroupDesign.Layout.Direction
						Case Report.EDirection.VERTICAL
							UDesigner.RenderContentSizeVGripRect(g, Me.GetContentSizeVGripRect(region2), False, cd.Size.RevInitial)
						Case Report.EDirection.HORIZONTAL
							UDesigner.RenderContentSizeHGripRect(g, Me.GetContentSizeHGripRect(region2), False, cd.Size.RevInitial)
					End Select
					' The eight edge and corner grips appear only for a sub-content with no
					' element selected. The last argument passes the rev state, and a corner
					' counts as reversed only when both of its edges are reversed.
					If Me.ContentDesign.BaseContentDesign IsNot Nothing And Me.ElementDesigner Is Nothing Then
						UDesigner.RenderComponentGripRect(g, Me.GetX1GripRect(region), False, Me.GetSubContentX1Rev())
						UDesigner.RenderComponentGripRect(g, Me.GetY1GripRect(region), False, Me.GetSubContentY1Rev())
						UDesigner.RenderComponentGripRect(g, Me.GetX2GripRect(region), False, Me.GetSubContentX2Rev())
						UDesigner.RenderComponentGripRect(g, Me.GetY2GripRect(region), False, Me.GetSubContentY2Rev())
						UDesigner.RenderComponentGripRect(g, Me.GetX1Y1GripRect(region), False, Me.GetSubContentX1Rev() And Me.GetSubContentY1Rev())
						UDesigner.RenderComponentGripRect(g, Me.GetX1Y2GripRect(region), False, Me.GetSubContentX1Rev() And Me.GetSubContentY2Rev())
						UDesigner.RenderComponentGripRect(g, Me.GetX2Y1GripRect(region), False, Me.GetSubContentX2Rev() And Me.GetSubContentY1Rev())
						UDesigner.RenderComponentGripRect(g, Me.GetX2Y2GripRect(region), False, Me.GetSubContentX2Rev() And Me.GetSubContentY2Rev())
						UDesigner.RenderComponentMoveGripRect(g, Me.GetMoveGripRect(region), False)
					End If
				End If
			End If
			If Me.ElementDesigner IsNot Nothing Then
				Me.ElementDesigner.Render(g)
			End If
		End If

		If Dragging IsNot Nothing Then
			Me.RenderDraggingRect(g, Dragging.GetRegion())
		End If
	End Sub

	''' <summary>
	''' Draws the base outline first, then an olive dotted rectangle for the maximum extent from
	''' ToDisplayMaxRect, a red dotted rectangle for the actual region, and pink outlines for each
	''' direct sub-content.
	''' </summary>
	Public Sub RenderRect(ByVal g As Graphics, ByVal region As jp.co.systembase.report.component.Region)
		' Line width comes from the designer's edge width and is also passed to the rectangle
		' conversions.
		Dim zl As Decimal = Designer.GetEdgeWidth
		Me.RenderBaseRect(g)
		Using pen As New Pen(Color.Olive, zl)
			pen.DashStyle = DashStyle.Dot
			g.DrawRectangle(pen, Designer.ToDisplayMaxRect(region, zl))
		End Using

		Using pen As New Pen(Color.Red, zl)
			pen.DashStyle = DashStyle.Dot
			g.DrawRectangle(pen, Designer.ToDisplayRect(region, zl))
		End Using

		' When only the selected item is to be shown, the sub-content outlines are left out.
		If Not Designer.VisibleOnlySelected AndAlso ContentDesign.SubContentDesigns IsNot Nothing Then
			For Each cd As ContentDesign In ContentDesign.SubContentDesigns
				Dim r As Region = Designer.GetContentRegion(cd)
				If r IsNot Nothing Then
					Using pen As New Pen(Color.Pink, zl)
						pen.DashStyle = DashStyle.Dot
						g.DrawRectangle(pen, Designer.ToDisplayRect(r, zl))
					End Using
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Does anything only for a sub-content: it outlines the base content and every sibling
	''' sub-content in pink, so the sub-content can be placed against them.
	''' </summary>
	Public Sub RenderBaseRect(ByVal g As Graphics)
		Dim zl As Decimal = Designer.GetEdgeWidth

		If ContentDesign.BaseContentDesign IsNot Nothing Then
			'基準矩形
			Dim region As Region = Me.GetBaseRegion()
			If region IsNot Nothing Then
				Using pen As New Pen(Color.Pink, zl)
					pen.DashStyle = DashStyle.Dot
					g.DrawRectangle(pen, Designer.ToDisplayRect(region, zl))
				End Using
			End If

			'基準コンテントのサブコンテントの矩形を描画(自分を除く)
			For Each cd As ContentDesign In ContentDesign.BaseContentDesign.SubContentDesigns
				' The comparison is by reference, so this content is skipped and its red outline
				' from RenderRect is not covered.
				If ContentDesign IsNot cd Then
					Dim r As Region = Designer.GetContentRegion(cd)
					If r IsNot Nothing Then
						Using pen As New Pen(Color.Pink, zl)
							pen.DashStyle = DashStyle.Dot
							g.DrawRectangle(pen, Designer.ToDisplayRect(r, zl))
						End Using
					End If
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Pen width follows the zoom but never drops below 1, so the rectangle stays visible when
	''' zoomed out.
	''' </summary>
	Public Sub RenderDraggingRect(ByVal g As Graphics, ByVal region As jp.co.systembase.report.component.Region)
		Using pen As New Pen(Color.LightBlue, CSng(Math.Max(Designer.Zoom, 1)))
			g.DrawRectangle(pen, Designer.ToDisplayRect(region, 0))
		End Using
	End Sub

	''' <summary>
	''' Absolute region of this content in design coordinates. Grip hit tests, snapping and layout
	''' conversion all build on it.
	''' </summary>
	Public Function GetRegion() As jp.co.systembase.report.component.Region
		Return Designer.GetContentRegion(Me.ContentDesign)
	End Function

	''' <summary>
	''' A content inside a nested group takes its parent content's region, while a content in a
	''' top-level group takes the paper region. SetRevInitial measures against its far edge.
	''' </summary>
	Public Function GetParentRegion() As jp.co.systembase.report.component.Region
		Dim parentRegion As jp.co.systembase.report.component.Region

		'親の矩形取得
		If Me.ContentDesign.ParentGroupDesign.ParentContentDesign IsNot Nothing Then
			parentRegion = Designer.GetContentRegion(Me.ContentDesign.ParentGroupDesign.ParentContentDesign)
		Else
			parentRegion = Me.ContentDesign.GetReportDesign.PaperDesign.GetRegion
		End If
		Return parentRegion
	End Function

	Public Function GetBaseRegion() As jp.co.systembase.report.component.Region
		Return Designer.GetContentRegion(Me.ContentDesign.BaseContentDesign)
	End Function

	''' <summary>
	''' Converts an element's layout desc into an absolute region anchored on this content's current
	''' region.
	''' </summary>
	Public Function GetElementRegion(ByVal desc As System.Collections.Hashtable) As jp.co.systembase.report.component.Region
		Return DesignerUtil.GetElementRegion(Me.GetRegion, desc)
	End Function

	''' <summary>
	''' Picks the grip below the content for vertical flow and the grip to its right for horizontal
	''' flow. Any other direction leaves the default empty Rectangle, which contains no point.
	''' </summary>
	Public Function GetContentSizeGripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim r As Rectangle
		Select Case Me.ContentDesign.ParentGroupDesign.Layout.Direction
			Case Report.EDirection.VERTICAL
				r = GetContentSizeVGripRect(region)
			Case Report.EDirection.HORIZONTAL
				r = GetContentSizeHGripRect(region)
		End Select
		Return r
	End Function

	''' <summary>
	''' Centres the grip horizontally and puts it 10 pixels below the bottom edge. For example,
	''' l=100 and r=300 give x = 100 + (200 - CONTENTSIZE_GRIP_SIZE)/2, and the quotient is
	''' converted back to whole pixels.
	''' </summary>
	Public Function GetContentSizeVGripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Return New Rectangle( _
																		l + (r - l - UDesigner.CONTENTSIZE_GRIP_SIZE) / 2, _
																		b + 8 + 2, _
																		UDesigner.CONTENTSIZE_GRIP_SIZE, _
																		UDesigner.CONTENTSIZE_GRIP_SIZE)
	End Function

	''' <summary>
	''' Same idea turned sideways: the grip sits 10 pixels right of the right edge and is centred
	''' vertically between top and bottom.
	''' </summary>
	Public Function GetContentSizeHGripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Return New Rectangle( _
																		r + 8 + 2, _
																		t + (b - t - UDesigner.CONTENTSIZE_GRIP_SIZE) / 2, _
																		UDesigner.CONTENTSIZE_GRIP_SIZE, _
																		UDesigner.CONTENTSIZE_GRIP_SIZE)
	End Function

	''' <summary>
	''' Puts the move grip above the top-left corner. The test uses half the display width minus 10
	''' pixels; a 100-pixel-wide region gives 45, so a grip no larger than that sits just inside the
	''' left edge.
	''' </summary>
	Public Function GetMoveGripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Dim d As Rectangle
		' Math.Abs and the IIf choices of the smaller coordinate keep the placement correct when
		' the region is inverted (Left beyond Right or Top below Bottom).
		If (Math.Abs(r - l) - 8 - 2) / 2 >= UDesigner.MOVE_GRIP_SIZE Then
			d = New Rectangle( _
																			IIf(l < r, l, r) + 1, _
																			IIf(t < b, t, b) - UDesigner.MOVE_GRIP_SIZE - 1, _
																			UDesigner.MOVE_GRIP_SIZE, _
																			UDesigner.MOVE_GRIP_SIZE)
		Else
			' On narrow regions the grip moves 8 pixels right and a further 8 pixels up, past the
			' 8-pixel corner grip band, so it does not cover the X1Y1 corner grip.
			d = New Rectangle( _
																			IIf(l < r, l, r) + 8, _
																			IIf(t < b, t, b) - 8 - UDesigner.MOVE_GRIP_SIZE, _
																			UDesigner.MOVE_GRIP_SIZE, _
																			UDesigner.MOVE_GRIP_SIZE)
		End If
		Return d
	End Function

	''' <summary>
	''' An 8x8 square just outside the left edge and centred vertically. When the region is
	''' inverted, the IIf leaves it to the right of l, which is then the outer side.
	''' </summary>
	Public Function GetX1GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Dim ext As Integer = 0
		' On regions under 8 pixels tall the grip moves another 8 pixels out so it clears the Y1
		' and Y2 grips. For example, l=100, t=50, b=54 gives a square at (84, 48).
		If Math.Abs(t - b) < 8 Then
			ext = 8
		End If
		Return New Rectangle( _
																		l - IIf(l > r, 0, 8) - ext, _
																		(b + t - 8) / 2, _
																		8, _
																		8)
	End Function

	''' <summary>
	''' Mirror of the X1 grip for the top edge: horizontally centred, 8 pixels above the top, and
	''' pushed up a further 8 when the region is narrower than 8 pixels.
	''' </summary>
	Public Function GetY1GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Dim ext As Integer = 0
		If Math.Abs(l - r) < 8 Then
			ext = 8
		End If
		Return New Rectangle( _
																		l + (r - l - 8) / 2, _
																		t - IIf(t > b, 0, 8) - ext, _
																		8, _
																		8)
	End Function

	''' <summary>
	''' Just outside the right edge. When the region is inverted it moves left by its own width, so
	''' it again lies on the outer side.
	''' </summary>
	Public Function GetX2GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Dim ext As Integer = 0
		If Math.Abs(t - b) < 8 Then
			ext = 8
		End If
		Return New Rectangle( _
																		r - IIf(r < l, 8, 0) + ext, _
																		t + (b - t - 8) / 2, _
																		8, _
																		8)
	End Function


	''' <summary>
	''' Just below the bottom edge and horizontally centred, with the same inversion and
	''' narrow-region rules as the other edge grips.
	''' </summary>
	Public Function GetY2GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Dim ext As Integer = 0
		If Math.Abs(l - r) < 8 Then
			ext = 8
		End If
		Return New Rectangle( _
																		l + (r - l - 8) / 2, _
																		b - IIf(b < t, 8, 0) + ext, _
																		8, _
																		8)
	End Function


	''' <summary>
	''' The corner grips sit diagonally outside each corner. They never get the extra push, because
	''' the edge grips move out of their way instead.
	''' </summary>
	Public Function GetX1Y1GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Return New Rectangle( _
																		l - IIf(l > r, 0, 8), _
																		t - IIf(t > b, 0, 8), _
																		8, _
																		8)
	End Function

	Public Function GetX1Y2GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Return New Rectangle( _
																		l - IIf(l > r, 0, 8), _
																		b - IIf(b < t, 8, 0), _
																		8, _
																		8)
	End Function

	Public Function GetX2Y1GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Return New Rectangle( _
																		r - IIf(r < l, 8, 0), _
																		t - IIf(t > b, 0, 8), _
																		8, _
																		8)

	End Function

	Public Function GetX2Y2GripRect(ByVal region As jp.co.systembase.report.component.Region) As Rectangle
		Dim l As Integer = Designer.ToDisplayX(region.Left)
		Dim t As Integer = Designer.ToDisplayY(region.Top)
		Dim r As Integer = Designer.ToDisplayX(region.Right)
		Dim b As Integer = Designer.ToDisplayY(region.Bottom)
		Return New Rectangle( _
																		r - IIf(r < l, 8, 0), _
																		b - IIf(b < t, 8, 0), _
																		8, _
																		8)

	End Function

	''' <summary>
	''' Hit elements come back topmost first. With Alt held and the current element among the hits,
	''' the next hit is chosen, wrapping around; for hits [A,B,C] with C selected, Alt picks A. A
	''' right click keeps the current element, and otherwise the topmost hit wins.
	''' </summary>
	Public Sub MouseDown(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDown
		Dim region As jp.co.systembase.report.component.Region = Me.GetRegion

		'クリックした要素(Alt押下時は重なった要素を順次選択)
		Dim element As System.Collections.Hashtable = Nothing
		Dim elements As List(Of System.Collections.Hashtable) = findElements(e.Location)
		If elements.Count > 0 Then
			Dim idx As Integer = -1
			' Only a single-element designer has a current element to cycle from. A multi-element
			' selection gives idx -1, so the topmost hit is chosen.
			If TypeOf Me.ElementDesigner Is ElementDesigner Then
				idx = elements.IndexOf(CType(Me.ElementDesigner, ElementDesigner).ElementDesc)
			End If
			If idx >= 0 Then
				If Designer.AltKeyDown Then
					element = elements((idx + 1) Mod elements.Count)
				ElseIf e.MouseEventArgs.Button = Windows.Forms.MouseButtons.Right Then
					element = elements(idx)
				End If
			End If
			If element Is Nothing Then
				element = elements(0)
			End If
		End If

		If element IsNot Nothing Then
			Dim selected As List(Of System.Collections.Hashtable) = GetSelectedElements()
			' Shift toggles membership, but only when something is already selected. A right click
			' never removes an element, so a context menu can open over the existing selection.
			If Designer.ShiftKeyDown Then
				If selected.Count > 0 Then
					If selected.Contains(element) Then
						If e.MouseEventArgs.Button = MouseButtons.Left Then
							selected.Remove(element)
						End If
					Else
						selected.Add(element)
					End If
					SelectElements(selected)
				End If
			Else
				' Clicking an element that is already part of a multi-selection keeps the whole
				' selection, so the group can be dragged together.
				If Not selected.Contains(element) Then
					SelectElement(element)
				End If
			End If
			'選択された要素はそのまま要素デザイナに転送
			If GetSelectedElements.Contains(element) Then
				Me.ElementDesigner.MouseDown(e)
			End If
		Else
			' A press on empty space clears the element selection.
			SelectElement(Nothing)
		End If

		Select Case e.MouseEventArgs.Button
			Case Windows.Forms.MouseButtons.Left
				' A rubber band starts only when no element designer took the press, meaning the
				' click landed on empty space.
				If Me.ElementDesigner Is Nothing Then
					Me.Dragging = New DraggingClass(e.Location)
				End If
			Case Windows.Forms.MouseButtons.Right
				'右クリック
				Dim menu As ContextMenuStrip = createMenu(e.Location, element)
				menu.Show(Cursor.Position)
		End Select
	End Sub

	''' <summary>
	''' Runs before MouseDown and claims the press by setting e.Handled. The precedence is: the
	''' element designer, the content size grip, the sub-content grips, the group move and size
	''' grips, and last the crosstab grips.
	''' </summary>
	Public Sub MouseDownPre(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDownPre
		If Me.ElementDesigner IsNot Nothing Then
			Me.ElementDesigner.MouseDownPre(e)
			If e.Handled Then
				Return
			End If
		End If

		Dim gd As GroupDesign = _FindDesignableGroup()
		' The empty Then branch means a crosstab detail group offers no content size or
		' sub-content grips; only the group checks below apply.
		If gd IsNot Nothing AndAlso gd.CrosstabPartType = Report.ECrosstabPartType.DETAIL Then
		Else
			Dim cd As ContentDesign = Me._GetDesignableContent
			Dim region As jp.co.systembase.report.component.Region = Designer.GetContentRegion(cd)
			If Me.GetContentSizeGripRect(region).Contains(e.MouseEventArgs.Location) Then
				' After SelectContent the command is placed on whichever ContentDesigner is then
				' current, because cd may be the base content and not Me.
				Using Designer.Controller.UpdateBlock
					Designer.Controller.SelectContent(cd)
					CType(Designer.ComponentDesigner, ContentDesigner).Command = New ContentSizeMoveCommand(Designer.ComponentDesigner, e.Location)
					e.Handled = True
				End Using
				Return
			ElseIf (Me.ContentDesign.BaseContentDesign IsNot Nothing) AndAlso (Me.ElementDesigner Is Nothing) Then
				region = Me.GetRegion()
				If Me.GetX1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentX1MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetY1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentY1MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetX2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentX2MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetY2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentY2MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetX1Y1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentX1Y1MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetX1Y2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentX1Y2MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetX2Y1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentX2Y1MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetX2Y2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentX2Y2MoveCommand(Me, e.Location)
						e.Handled = True
					End Using
					Return
				ElseIf Me.GetMoveGripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Me.Command = New SubContentMoveCommand(Me, e.Location, True)
						e.Handled = True
					End Using
					Return
				End If
			End If
		End If

		'コンテントが該当しない、または、マウスダウンされていない場合
		If gd IsNot Nothing Then
			Dim gRegion As Region = Designer.GetGroupRegion(gd)
			If GroupDesigner.IsGroupMovable(gd) Then
				If GroupDesigner.GetLocationGripRect(Designer, gRegion).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Designer.Controller.SelectGroup(gd)
						CType(Designer.ComponentDesigner, GroupDesigner).Command = New GroupLocationMoveCommand(Designer.ComponentDesigner, e.Location)
					End Using
					e.Handled = True
					Return
				End If
			End If
			If gd.Layout.Direction = Report.EDirection.VERTICAL Then
				If GroupDesigner.GetSizeVGripRect(Designer, gRegion).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Designer.Controller.SelectGroup(gd)
						CType(Designer.ComponentDesigner, GroupDesigner).Command = New GroupSizeMoveCommand(Designer.ComponentDesigner, e.Location)
					End Using
					e.Handled = True
					Return
				End If
			Else
				If GroupDesigner.GetSizeHGripRect(Designer, gRegion).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Designer.Controller.SelectGroup(gd)
						CType(Designer.ComponentDesigner, GroupDesigner).Command = New GroupSizeMoveCommand(Designer.ComponentDesigner, e.Location)
					End Using
					e.Handled = True
					Return
				End If
			End If
			' Crosstab grips are tested in this order: vertical summary, detail and caption, then
			' horizontal summary, detail and caption. The first hit claims the press.
			If gd.CrosstabPartType = Report.ECrosstabPartType.DETAIL Then
				Dim crosstabRegion As Region = Designer.GetGroupRegion(gd)
				If _MouseDownPre_Crosstab_v_aux(e, crosstabRegion, gd, GroupDesigner.GetCrosstabVSummaryContent(gd)) Then
					e.Handled = True
					Return
				End If
				If _MouseDownPre_Crosstab_v_aux(e, crosstabRegion, gd, GroupDesigner.GetCrosstabVDetailContent(gd)) Then
					e.Handled = True
					Return
				End If
				If _MouseDownPre_Crosstab_v_aux(e, crosstabRegion, gd, GroupDesigner.GetCrosstabVCaptionContent(gd)) Then
					e.Handled = True
					Return
				End If
				If _MouseDownPre_Crosstab_h_aux(e, crosstabRegion, gd, GroupDesigner.GetCrosstabHSummaryContents(gd)) Then
					e.Handled = True
					Return
				End If
				If _MouseDownPre_Crosstab_h_aux(e, crosstabRegion, gd, GroupDesigner.GetCrosstabHDetailContents(gd)) Then
					e.Handled = True
					Return
				End If
				If _MouseDownPre_Crosstab_h_aux(e, crosstabRegion, gd, GroupDesigner.GetCrosstabHCaptionContents(gd)) Then
					e.Handled = True
					Return
				End If
			End If
		End If

	End Sub

	''' <summary>
	''' Returns False when the content is missing or has no region, so absent crosstab parts are
	''' skipped without error.
	''' </summary>
	Private Function _MouseDownPre_Crosstab_v_aux(ByVal e As DesignerMouseEventArgs, ByVal r As Region, ByVal gd As GroupDesign, ByVal cd As ContentDesign) As Boolean
		If cd IsNot Nothing Then
			Dim region2 As Region = Designer.GetContentRegion(cd)
			If region2 IsNot Nothing Then
				If GroupDesigner.GetCrosstabVGripRect(Designer, r, region2).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Designer.Controller.SelectGroup(gd)
						CType(Designer.ComponentDesigner, GroupDesigner).Command = New GroupCrosstabVSizeMoveCommand(Designer.ComponentDesigner, cd)
					End Using
					Return True
				End If
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' The hit test uses only the first content's region, but the command receives the whole list
	''' so all the horizontal parts resize together. An empty list returns False.
	''' </summary>
	Private Function _MouseDownPre_Crosstab_h_aux(ByVal e As DesignerMouseEventArgs, ByVal r As Region, ByVal gd As GroupDesign, ByVal cds As List(Of ContentDesign)) As Boolean
		If cds.Count > 0 Then
			Dim region2 As Region = Designer.GetContentRegion(cds(0))
			If region2 IsNot Nothing Then
				If GroupDesigner.GetCrosstabHGripRect(Designer, r, region2).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock
						Designer.Controller.SelectGroup(gd)
						CType(Designer.ComponentDesigner, GroupDesigner).Command = New GroupCrosstabHSizeMoveCommand(Designer.ComponentDesigner, cds)
					End Using
					Return True
				End If
			End If
		End If
		Return False
	End Function

	''' <summary>
	''' Priority is Command, then Dragging, then ElementDesigner. The command finishes inside a
	''' DESIGN-mode update block and is then cleared, so later moves fall through to the other
	''' handlers.
	''' </summary>
	Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseUp
		If Me.Command IsNot Nothing Then
			Using Designer.Controller.UpdateBlock(Controller.EUpdateMode.DESIGN)
				Me.Command.MouseUp(e)
				Me.Command = Nothing
			End Using
		ElseIf Me.Dragging IsNot Nothing Then
			Using Designer.Controller.UpdateBlock
				' The elements were already selected during MouseMove, so ending the drag only
				' drops the rectangle.
				Me.Dragging = Nothing
			End Using
		ElseIf Me.ElementDesigner IsNot Nothing Then
			Me.ElementDesigner.MouseUp(e)
		End If
	End Sub

	Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseMove
		If Me.Command IsNot Nothing Then
			Using Designer.Controller.UpdateBlock
				Me.Command.MouseMove(e)
			End Using
		ElseIf Me.Dragging IsNot Nothing Then
			Using Designer.Controller.UpdateBlock
				Me.Dragging.LocationTo = e.Location
				' Selection is recomputed on every move from all selectable elements that
				' intersect the normalized rectangle, so shrinking the band deselects elements
				' again.
				Me.SelectElements(findElements(Me.Dragging.GetRegion()))
			End Using
		ElseIf Me.ElementDesigner IsNot Nothing Then
			Me.ElementDesigner.MouseMove(e)
		End If
	End Sub

	''' <summary>
	''' With no element designer, a double-click on a grip flips a reference edge. For a top-level
	''' content that means the size grip's initial edge; for a sub-content it means the rev flag of
	''' the clicked layout edge.
	''' </summary>
	Public Sub MouseDoubleClick(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDoubleClick
		If Me.ElementDesigner IsNot Nothing Then
			Me.ElementDesigner.MouseDoubleClick(e)
		Else
			If Me.ContentDesign.BaseContentDesign Is Nothing Then
				Dim region As jp.co.systembase.report.component.Region = Me.GetRegion()
				If Me.GetContentSizeGripRect(region).Contains(e.MouseEventArgs.Location) Then
					Using Designer.Controller.UpdateBlock(Controller.EUpdateMode.DESIGN)
						' Works on a copy, so the content's desc changes only through the
						' committed ModifyContent.
						Dim size As System.Collections.Hashtable = CType(Me.CloneSize, System.Collections.Hashtable)
						Me.SetRevInitial(size)
						Designer.Commit(New ModifyContent(Me.ContentDesign, New Modify("size", size)))
					End Using
				End If
			Else
				Dim region As jp.co.systembase.report.component.Region = Me.GetRegion()
				Dim bRegion As jp.co.systembase.report.component.Region = Me.GetBaseRegion()
				' Edge toggles are converted against the base region, because a sub-content's
				' layout coordinates are relative to its base content.
				If Me.GetX1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					DesignerUtil.SetX1Rev(bRegion, size, Not Me.GetSubContentX1Rev)
					Me.CommitSubContentLayout(size)
					Return
				ElseIf Me.GetY1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					DesignerUtil.SetY1Rev(bRegion, size, Not Me.GetSubContentY1Rev)
					Me.CommitSubContentLayout(size)
					Return
				ElseIf Me.GetX2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					DesignerUtil.SetX2Rev(bRegion, size, Not Me.GetSubContentX2Rev)
					Me.CommitSubContentLayout(size)
					Return
				ElseIf Me.GetY2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					DesignerUtil.SetY2Rev(bRegion, size, Not Me.GetSubContentY2Rev)
					Me.CommitSubContentLayout(size)
					Return
				ElseIf Me.GetX1Y1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					' A corner reverses both edges unless both already are. For example, X1
					' reversed and Y1 not gives flg True, so both become reversed; a second
					' double-click clears both.
					Dim flg = Not (Me.GetSubContentX1Rev And Me.GetSubContentY1Rev)
					DesignerUtil.SetX1Rev(bRegion, size, flg)
					DesignerUtil.SetY1Rev(bRegion, size, flg)
					Me.CommitSubContentLayout(size)
					Return
				ElseIf Me.GetX2Y1GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					Dim flg = Not (Me.GetSubContentX2Rev And Me.GetSubContentY1Rev)
					DesignerUtil.SetX2Rev(bRegion, size, flg)
					DesignerUtil.SetY1Rev(bRegion, size, flg)
					Me.CommitSubContentLayout(size)
					Return
				ElseIf Me.GetX1Y2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					Dim flg = Not (Me.GetSubContentX1Rev And Me.GetSubContentY2Rev)
					DesignerUtil.SetX1Rev(bRegion, size, flg)
					DesignerUtil.SetY2Rev(bRegion, size, flg)
					Me.CommitSubContentLayout(size)
					Return
				ElseIf Me.GetX2Y2GripRect(region).Contains(e.MouseEventArgs.Location) Then
					Dim size As System.Collections.Hashtable = Me.CloneSubContentLayout
					Dim flg = Not (Me.GetSubContentX2Rev And Me.GetSubContentY2Rev)
					DesignerUtil.SetX2Rev(bRegion, size, flg)
					DesignerUtil.SetY2Rev(bRegion, size, flg)
					Me.CommitSubContentLayout(size)
					Return
				End If

			End If
		End If
	End Sub

	''' <summary>
	''' Tab moves forward unless the modifiers are exactly Shift, so Ctrl+Shift+Tab still moves
	''' forward. The key is then passed on to any element designer.
	''' </summary>
	Public Sub KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs) Implements IComponentDesigner.KeyDown
		Select Case e.KeyCode
			Case Windows.Forms.Keys.Tab
				'タブキーのナビゲート
				Me.NextElement(e.Modifiers <> Keys.Shift)
			Case Windows.Forms.Keys.Escape
				'選択解除
				If (Me.ContentDesign.BaseContentDesign IsNot Nothing) AndAlso (Me.ElementDesigner Is Nothing) Then
					Designer.Controller.SelectContent(Me.ContentDesign.BaseContentDesign)
				Else
					Me.SelectElement(Nothing)
				End If
			Case Windows.Forms.Keys.Delete
				'削除
				If (Me.ContentDesign.BaseContentDesign IsNot Nothing) AndAlso (Me.ElementDesigner Is Nothing) Then
					' Delete removes this sub-content from its base content by its sub index. With
					' an element selected, Delete is left to the element designer.
					Designer.Commit(New ModifyContentRemoveSubContent(Me.ContentDesign.BaseContentDesign, Me.ContentDesign.GetSubIndex))
				End If
		End Select

		' This runs after the switch, so the element designer that gets the key may be the one
		' installed by the Tab or Escape handling above.
		If Me.ElementDesigner IsNot Nothing Then
			Me.ElementDesigner.KeyDown(e)
		End If
	End Sub

	Public Sub KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs) Implements IComponentDesigner.KeyUp
		If Me.ElementDesigner IsNot Nothing Then
			Me.ElementDesigner.KeyUp(e)
		End If
	End Sub

	''' <summary>
	''' Commits only when the new layout differs from the stored one, so a gesture that changes
	''' nothing adds no modification.
	''' </summary>
	Public Sub CommitSubContentLayout(ByVal layout As System.Collections.Hashtable)
		If Not DesignerUtil.DescEq(Me.ContentDesign.Desc("layout"), layout) Then
			Designer.Commit(GetModify(New Modify("layout", layout)))
		End If
	End Sub

	''' <summary>
	''' Returns a copy of the size desc, or an empty hashtable when none exists, so callers can
	''' change it freely.
	''' </summary>
	Public Function CloneSize() As Object
		Dim size As System.Collections.Hashtable = CType(DesignerUtil.CloneDesc(Me.ContentDesign.Desc("size")), System.Collections.Hashtable)
		If size Is Nothing Then
			size = New System.Collections.Hashtable()
		End If
		Return size
	End Function

	''' <summary>
	''' Same contract as CloneSize, but for the sub-content layout desc.
	''' </summary>
	Public Function CloneSubContentLayout() As System.Collections.Hashtable
		Dim layout As System.Collections.Hashtable = CType(DesignerUtil.CloneDesc(Me.ContentDesign.Desc("layout")), System.Collections.Hashtable)
		If layout Is Nothing Then
			layout = New System.Collections.Hashtable()
		End If
		Return layout
	End Function

	''' <summary>
	''' Toggles rev_initial and converts initial so that the same edge stays in place. Horizontally,
	''' with parent MaxRight 500, content Left 100 and initial 150, the result is 250; applying it
	''' again gives 150 back.
	''' </summary>
	Public Sub SetRevInitial(ByVal size As System.Collections.Hashtable)
		If CBool(size("rev_initial")) Then
			size.Remove("rev_initial")
		Else
			size("rev_initial") = True
		End If

		If Me.ContentDesign.ParentGroupDesign.Layout.Direction = Report.EDirection.HORIZONTAL Then
			size("initial") = Me.GetParentRegion.MaxRight - Me.GetRegion.Left - size("initial")
		Else
			size("initial") = Me.GetParentRegion.MaxBottom - Me.GetRegion.Top - size("initial")
		End If
	End Sub

	''' <summary>
	''' The four rev readers pass this content's layout desc to DesignerUtil and are used by the
	''' grip drawing and the double-click toggles.
	''' </summary>
	Public Function GetSubContentX1Rev() As Boolean
		Return DesignerUtil.GetX1Rev(CType(Me.ContentDesign.Desc("layout"), System.Collections.Hashtable))
	End Function

	Public Function GetSubContentX2Rev() As Boolean
		Return DesignerUtil.GetX2Rev(CType(Me.ContentDesign.Desc("layout"), System.Collections.Hashtable))
	End Function

	Public Function GetSubContentY1Rev() As Boolean
		Return DesignerUtil.GetY1Rev(CType(Me.ContentDesign.Desc("layout"), System.Collections.Hashtable))
	End Function

	Public Function GetSubContentY2Rev() As Boolean
		Return DesignerUtil.GetY2Rev(CType(Me.ContentDesign.Desc("layout"), System.Collections.Hashtable))
	End Function

	''' <summary>
	''' Builds a new list on each call, which MouseDown then changes before passing it back. A
	''' single-element designer gives one entry, a multi-element designer gives its list, and any
	''' other designer gives an empty list.
	''' </summary>
	Public Function GetSelectedElements() As List(Of System.Collections.Hashtable)
		Dim elements As New List(Of System.Collections.Hashtable)
		If TypeOf Me.ElementDesigner Is ElementDesigner Then
			elements.Add(CType(Me.ElementDesigner, ElementDesigner).ElementDesc)
		ElseIf TypeOf Me.ElementDesigner Is ElementsDesigner Then
			elements.AddRange(CType(Me.ElementDesigner, ElementsDesigner).ElementDescs)
		End If
		Return elements
	End Function

	Public Sub SelectElement(ByVal desc As System.Collections.Hashtable)
		Designer.Controller.SelectElement(Me.ContentDesign, desc)
	End Sub

	Public Sub SelectElements(ByVal descs As List(Of System.Collections.Hashtable))
		Designer.Controller.SelectElements(Me.ContentDesign, descs)
	End Sub

	''' <summary>
	''' Snaps to the grid measured from the content's left edge and clamps to the content. For
	''' example, Left 10, grid 5 and x 23 give offset 13, or 2.6 steps, rounded to 3, which is 25.
	''' The 0.01 floor avoids dividing by a zero grid.
	''' </summary>
	Public Function RegularizeX(ByVal x As Single) As Single
		Dim region As Region = Me.GetRegion
		Dim dx As Single = x - region.Left
		Dim gx As Single = Math.Max(0.01, Designer.GridX)
		dx = ReportUtil.Round5(dx / gx, 0) * gx
		dx = dx + region.Left
		If dx < region.Left Then
			dx = region.Left
		End If
		If dx > region.Right Then
			dx = region.Right
		End If
		Return dx
	End Function

	''' <summary>
	''' Vertical counterpart of RegularizeX, snapping from the content top and clamping between Top
	''' and Bottom.
	''' </summary>
	Public Function RegularizeY(ByVal y As Single) As Single
		Dim region As Region = Me.GetRegion
		Dim dy As Single = y - region.Top
		Dim gy As Single = Math.Max(0.01, Designer.GridY)
		dy = ReportUtil.Round5(dy / gy, 0) * gy
		dy = dy + region.Top
		If dy < region.Top Then
			dy = region.Top
		End If
		If dy > region.Bottom Then
			dy = region.Bottom
		End If
		Return dy
	End Function

	''' <summary>
	''' Single-region form, which wraps the region in a list and returns the one moved result.
	''' </summary>
	Public Function LocateRegion(ByVal r As Region, ByVal x As Single, ByVal y As Single) As Region
		Dim rs As New List(Of Region)
		rs.Add(r)
		Return LocateRegion(rs, x, y)(0)
	End Function
	''' <summary>
	''' Shifts all regions by one offset so that their merged bounding box starts at (x, y). The box
	''' is first pulled back from the content's right and bottom edges and then floored at 0, and
	''' the spacing between the regions is kept.
	''' </summary>
	Public Function LocateRegion(ByVal rs As List(Of Region), ByVal x As Single, ByVal y As Single) As List(Of Region)

		Dim nrs As New List(Of Region)

		Dim merged As Region = DesignerUtil.MergeRegion(rs)

		Dim cRegion As Region = Me.GetRegion
		Dim X2 As Single = x
		Dim Y2 As Single = y
		' For example, a box 40 wide with x 80 inside a content whose Right is 100 moves back to
		' 60. With the box's Left at 20, every region then shifts by 40.
		If X2 + merged.GetWidth > cRegion.Right Then
			X2 = cRegion.Right - merged.GetWidth
		End If
		If Y2 + merged.GetHeight > cRegion.Bottom Then
			Y2 = cRegion.Bottom - merged.GetHeight
		End If
		X2 = Math.Max(X2, 0)
		Y2 = Math.Max(Y2, 0)
		X2 -= merged.Left
		Y2 -= merged.Top

		For Each r As Region In rs
			Dim nr As New Region()
			nr.Left = r.Left + X2
			nr.Right = r.Right + X2
			nr.Top = r.Top + Y2
			nr.Bottom = r.Bottom + Y2
			nrs.Add(nr)
		Next
		Return nrs
	End Function

	Public Function MoveRegion(ByVal region As Region, ByVal dx As Single, ByVal dy As Single) As Region
		Dim rs As New List(Of Region)
		rs.Add(region)
		Return MoveRegion(rs, dx, dy)(0)
	End Function
	''' <summary>
	''' Moves the merged box's top-left by (dx, dy), snaps that point to the grid, and relocates all
	''' regions so they travel together.
	''' </summary>
	Public Function MoveRegion(ByVal regions As List(Of Region), ByVal dx As Single, ByVal dy As Single) As List(Of Region)


		Dim merged As Region = DesignerUtil.MergeRegion(regions)

		Return LocateRegion(regions, RegularizeX(merged.Left + dx), RegularizeY(merged.Top + dy))

	End Function

	''' <summary>
	''' Expresses an absolute region as a layout measured from the content's top-left, with rounding
	''' by ReportUtil.Round5 and no rev flags.
	''' </summary>
	Public Function RegionToLayout(ByVal region As Region) As System.Collections.Hashtable
		Dim layout As New System.Collections.Hashtable
		Dim cr As Region = Me.GetRegion
		layout("x1") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Left - cr.Left), -2)
		layout("y1") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Top - cr.Top), -2)
		layout("x2") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Right - cr.Left), -2)
		layout("y2") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Bottom - cr.Top), -2)
		Return layout
	End Function
	''' <summary>
	''' Pairs layouts and regions by index, so layouts needs at least as many entries as regions.
	''' </summary>
	Public Function UpdateLayout(ByVal layouts As List(Of System.Collections.Hashtable), ByVal regions As List(Of Region)) As List(Of System.Collections.Hashtable)
		Dim newLayouts As New List(Of System.Collections.Hashtable)
		For idx As Integer = 0 To regions.Count - 1
			newLayouts.Add(Me.UpdateLayout(layouts(idx), regions(idx)))
		Next
		Return newLayouts
	End Function
	''' <summary>
	''' Keeps each edge's rev flag from the old layout. A reversed edge is measured back from the
	''' content's right or bottom. For example, with the content from 0 to 200 and the region Left
	''' at 50, a reversed x1 becomes 150 and a normal one becomes 50.
	''' </summary>
	Public Function UpdateLayout(ByVal layout As System.Collections.Hashtable, ByVal region As Region) As System.Collections.Hashtable
		Dim newLayout As New System.Collections.Hashtable
		Dim cr As Region = Me.GetRegion
		If DesignerUtil.GetX1Rev(layout) Then
			newLayout("x1") = jp.co.systembase.report.ReportUtil.Round5(CDec(cr.Right - region.Left), -2)
			newLayout("rev_x1") = True
		Else
			newLayout("x1") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Left - cr.Left), -2)
		End If
		If DesignerUtil.GetY1Rev(layout) Then
			newLayout("y1") = jp.co.systembase.report.ReportUtil.Round5(CDec(cr.Bottom - region.Top), -2)
			newLayout("rev_y1") = True
		Else
			newLayout("y1") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Top - cr.Top), -2)
		End If
		If DesignerUtil.GetX2Rev(layout) Then
			newLayout("x2") = jp.co.systembase.report.ReportUtil.Round5(CDec(cr.Right - region.Right), -2)
			newLayout("rev_x2") = True
		Else
			newLayout("x2") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Right - cr.Left), -2)
		End If
		If DesignerUtil.GetY2Rev(layout) Then
			newLayout("y2") = jp.co.systembase.report.ReportUtil.Round5(CDec(cr.Bottom - region.Bottom), -2)
			newLayout("rev_y2") = True
		Else
			newLayout("y2") = jp.co.systembase.report.ReportUtil.Round5(CDec(region.Bottom - cr.Top), -2)
		End If
		Return newLayout
	End Function

	''' <summary>
	''' Cycles through elements in desc order, wrapping at both ends. With no single selected
	''' element (none, or a multi-selection) it starts at the first element.
	''' </summary>
	Public Sub NextElement(ByVal forward As Boolean)
		If Me.ContentDesign.Desc.ContainsKey("elements") Then
			Dim elements As System.Collections.ArrayList = CType(Me.ContentDesign.Desc("elements"), System.Collections.ArrayList)
			Dim elementDesigner As ElementDesigner = Nothing
			If Me.ElementDesigner IsNot Nothing Then
				If TypeOf Me.ElementDesigner Is ElementDesigner Then
					elementDesigner = CType(Me.ElementDesigner, ElementDesigner)
				End If
			End If
			If elements.Count > 0 Then
				If elementDesigner Is Nothing Then
					Me.SelectElement(CType(elements(0), System.Collections.Hashtable))
				Else
					Dim idx As Integer
					If forward Then
						' If the current element is not in the list, IndexOf returns -1, so
						' forward lands on index 0 and backward wraps to the last element.
						idx = elements.IndexOf(elementDesigner.ElementDesc) + 1
						If idx >= elements.Count Then
							idx = 0
						End If
					Else
						idx = elements.IndexOf(elementDesigner.ElementDesc) - 1
						If idx < 0 Then
							idx = elements.Count - 1
						End If
					End If
					Me.SelectElement(CType(elements(idx), System.Collections.Hashtable))
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Centres the pasted elements' bounding box in the content and snaps it. For example, a
	''' 200-wide content with a 50-wide box puts the box 75 units from the left edge.
	''' </summary>
	Public Sub Paste()
		If Clipboard.ContainsText Then
			Dim elements As DesignerUtil.JsonToElementResult = DesignerUtil.JsonToElement(Clipboard.GetText, Me.GetRegion)
			Dim r As Region = Me.GetRegion
			_paste(elements.ElementDescs _
					, elements.Regions _
					, New PointF(Me.RegularizeX(r.Left + (r.GetWidth - elements.MergedContext.GetWidth) / 2), _
												Me.RegularizeY(r.Top + (r.GetHeight - elements.MergedContext.GetHeight) / 2) _
												))
			elements = Nothing
		End If
	End Sub
	''' <summary>
	''' Pastes with the bounding box's top-left at the snapped click location, as stored in
	''' MenuPaste.Tag.
	''' </summary>
	Public Sub Paste(ByVal location As PointF)
		If Clipboard.ContainsText Then
			Dim elements As DesignerUtil.JsonToElementResult = DesignerUtil.JsonToElement(Clipboard.GetText, Me.GetRegion)
			_paste(elements.ElementDescs, elements.Regions, New PointF(Me.RegularizeX(location.X), Me.RegularizeY(location.Y)))
			elements = Nothing
		End If
	End Sub
	''' <summary>
	''' Each original layout decides which edges stay reversed, LocateRegion decides the new
	''' positions, and UpdateLayout converts them back into layouts.
	''' </summary>
	Private Sub _paste(ByVal elementDescs As System.Collections.Generic.List(Of System.Collections.Hashtable), ByVal regions As System.Collections.Generic.List(Of Region), ByVal locates As PointF)

		Dim layouts As New List(Of System.Collections.Hashtable)
		For Each element As System.Collections.Hashtable In elementDescs
			layouts.Add(CType(element("layout"), System.Collections.Hashtable))
		Next

		Dim lays As List(Of System.Collections.Hashtable) = Me.UpdateLayout(layouts, _
																		Me.LocateRegion(regions, _
																			locates.X, _
																			locates.Y _
																			) _
																		)

		' Every addition plus a final select of the pasted count go into one transaction, so the
		' paste is committed as a single unit.
		Dim tran As New ModifyTransaction
		For idx As Integer = 0 To elementDescs.Count - 1
			' Each element is copied before its layout is replaced, so the parsed descs are not
			' changed.
			Dim element As System.Collections.Hashtable = CType(DesignerUtil.CloneDesc(elementDescs(idx)), System.Collections.Hashtable)
			element("layout") = lays(idx)
			tran.Modifies.Add(New ModifyContent(Me.ContentDesign, _
						   New ModifyArrayAddItem("elements", element)))
		Next
		tran.Modifies.Add(New ModifyElementsSelect(Me.ContentDesign, elementDescs.Count))
		Designer.Commit(tran)
	End Sub

	''' <summary>
	''' Returns the selectable elements whose area contains the point, ordered so that later
	''' elements in the desc (drawn on top) come first.
	''' </summary>
	Private Function findElements(ByVal location As PointF) As List(Of System.Collections.Hashtable)
		Dim low As New List(Of System.Collections.Hashtable)
		Dim elementDescs As List(Of System.Collections.Hashtable) = getSelectableElements()

		'サイズの小さい要素は選択しやすいよう判定範囲を広げるため、その閾値と幅を算出する
		If elementDescs.Count > 0 Then
			Dim paperDesign As PaperDesign = Designer.Controller.Env.ReportDesign.PaperDesign
			' An element whose width or height is no more than 5 points, in the paper's scale
			' unit, gets a 4-point margin on every side so that thin lines stay clickable.
			Dim minW As Single = ReportUtil.PointTo(paperDesign.ScaleUnit, 5)
			Dim minA As Single = ReportUtil.PointTo(paperDesign.ScaleUnit, 4)

			Dim region As Region = Me.GetRegion
			For Each desc As System.Collections.Hashtable In elementDescs
				Dim r As Region = GetElementRegion(desc)
				Dim zl As Single = 0
				If (Math.Abs(r.GetWidth) <= minW) Or (Math.Abs(r.GetHeight) <= minW) Then
					zl = minA
				End If
				If regionToRect(r, zl).Contains(location) Then
					low.Add(desc)
				End If
			Next
		End If

		' Reversing puts the last-listed elements first, and MouseDown treats index 0 as the
		' topmost hit.
		low.Reverse()
		Return low
	End Function

	''' <summary>
	''' Returns the selectable elements that overlap the rubber-band region. A region with no extent
	''' in either direction selects nothing.
	''' </summary>
	Private Function findElements(ByVal region As Region) As List(Of System.Collections.Hashtable)
		Dim low As New List(Of System.Collections.Hashtable)
		If region.GetWidth > 0 Or region.GetHeight Then
			Dim r As RectangleF = regionToRect(region, 0)
			For Each desc As System.Collections.Hashtable In getSelectableElements()
				If r.IntersectsWith(regionToRect(GetElementRegion(desc), 0)) Then
					low.Add(desc)
				End If
			Next
		End If
		Return low
	End Function

	''' <summary>
	''' When the designer marks background elements as not selectable, they are left out of clicking
	''' and rubber-band selection.
	''' </summary>
	Private Function getSelectableElements() As List(Of System.Collections.Hashtable)
		Dim low As New List(Of System.Collections.Hashtable)
		If Me.ContentDesign.Desc.ContainsKey("elements") Then
			For Each desc As System.Collections.Hashtable In CType(Me.ContentDesign.Desc("elements"), System.Collections.IEnumerable)
				If Not (Designer.BgNotSelectable AndAlso CBool(desc("background"))) Then
					low.Add(desc)
				End If
			Next
		End If
		Return low
	End Function

	''' <summary>
	''' Normalizes inverted regions and grows the rectangle by m on every side, so the width and
	''' height each grow by 2m.
	''' </summary>
	Private Function regionToRect(ByVal region As Region, ByVal m As Single) As RectangleF
		Return New RectangleF(Math.Min(region.Left, region.Right) - m, Math.Min(region.Top, region.Bottom) - m, Math.Abs(region.GetWidth) + m * 2, Math.Abs(region.GetHeight) + m * 2)
	End Function

	''' <summary>
	''' The element-type submenu is rebuilt on every call, and each item's Tag holds its type string
	''' for MenuAddElement_Click. The translated label is used when the setting is on and the type
	''' has a ja entry.
	''' </summary>
	Private Function createMenu(ByVal l As PointF, ByVal element As System.Collections.Hashtable) As ContextMenuStrip
		Dim menu As New ContextMenuStrip
		Dim elementMenu As New ToolStripMenuItem("要素を追加")
		For Each et As System.Collections.Hashtable In Designer.Controller.Env.ElementTypes
			Dim type As String = CStr(et("type")), label As String = type
			If Designer.Controller.Env.DesignerSetting.Translate AndAlso et.ContainsKey("ja") Then
				label = CStr(et("ja"))
			End If
			Dim item As ToolStripMenuItem = New ToolStripMenuItem(label)
			item.Tag = type
			AddHandler item.Click, AddressOf Me.MenuAddElement_Click
			elementMenu.DropDownItems.Add(item)
		Next
		menu.Items.Add(elementMenu)

		menu.Items.Add(Me.MenuAddSubContent)
		menu.Items.Add(Me.MenuEditElement)
		menu.Items.Add(New System.Windows.Forms.ToolStripSeparator())

		' The element designer can add its own items between the separator and the paste item.
		If Me.ElementDesigner IsNot Nothing Then
			Me.ElementDesigner.CreateMenu(menu, element)
		End If

		menu.Items.Add(Me.MenuPaste)
		' Paste is enabled only when the clipboard text parses as valid elements. The press
		' location stored in Tag later becomes the paste position.
		Me.MenuPaste.Enabled = Clipboard.ContainsText AndAlso DesignerUtil.JsonToElement(Clipboard.GetText, Me.GetRegion).Valid
		Me.MenuPaste.Tag = l

		Return menu
	End Function

	Private Sub MenuAddElement_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Using Designer.Controller.UpdateBlock
			' The element type comes late-bound from the clicked item's Tag. Placement is handed
			' to an adding element designer and is not committed here.
			Me.ElementDesigner = New AddElementDesigner(Me, sender.Tag)
		End Using
	End Sub

	Private Sub MenuAddSubContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuAddSubContent.Click
		Using Designer.Controller.UpdateBlock
			Me.ElementDesigner = New AddSubContentDesigner(Me)
		End Using
	End Sub

	Private Sub MenuEditElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEditElement.Click
		Designer.Controller.EditElements(ContentDesign)
	End Sub

	Private Sub MenuPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPaste.Click
		' Reads the design location that createMenu stored for this menu's right click.
		Dim location As PointF = CType(sender.Tag, PointF)
		Me.Paste(location)
	End Sub

	''' <summary>
	''' Gives the interface its ContentDesign member through a private function.
	''' </summary>
	Private Function GetContentDesign() As jp.co.systembase.report.component.ContentDesign Implements IComponentDesigner.ContentDesign
		Return Me.ContentDesign
	End Function

	''' <summary>
	''' Called after the design changes. If the elements key is gone, or any selected element is no
	''' longer in the list by reference, the element designer is dropped and the property table
	''' returns to the content.
	''' </summary>
	Public Sub DesignUpdated() Implements IComponentDesigner.DesignUpdated

		If Not Me.ContentDesign.Desc.ContainsKey("elements") Then
			Me.ElementDesigner = Nothing
			Designer.Controller.PropertyTable.SelectContent(Me.ContentDesign)
		Else
			For Each element As System.Collections.Hashtable In Me.GetSelectedElements
				If Not Me.ContentDesign.Desc("elements").Contains(element) Then
					Me.ElementDesigner = Nothing
					Designer.Controller.PropertyTable.SelectContent(Me.ContentDesign)
					Return
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Builds a content modification that sets one property on the element at the given index in
	''' the elements array.
	''' </summary>
	Public Function GetElementModify(ByVal elementIndex As Integer, ByVal propertyKey As String, ByVal value As Object) As IModifyTransaction
		Return GetModify(New Modify(GetElementKey(elementIndex), propertyKey, value, True))
	End Function

	Public Function GetModify(ByVal innerModify As IInnerModify) As IModifyTransaction
		Return New ModifyContent(Me.ContentDesign, innerModify)
	End Function

	''' <summary>
	''' Finds the element by reference; IndexOf gives -1 when it is absent.
	''' </summary>
	Public Function GetElementIndex(ByVal elementDesc As System.Collections.Hashtable) As Integer
		Return Me.ContentDesign.Desc("elements").IndexOf(elementDesc)
	End Function

	Public Function GetElementKey(ByVal elementIndex As Integer) As ObjectPicker
		Return New ObjectPicker("elements", elementIndex)
	End Function

	''' <summary>
	''' Status text comes from the active command, then the element designer, and otherwise from the
	''' region and size summary of the content.
	''' </summary>
	Public Function GetEditInfo() As String Implements IComponentDesigner.GetEditInfo
		If Me.Command IsNot Nothing Then
			Return Me.Command.GetEditInfo
		ElseIf Me.ElementDesigner IsNot Nothing Then
			Return Me.ElementDesigner.GetEditInfo
		Else
			Return Me.Designer.GetRegionInfo(Me.GetRegion) & " | " & Me.GetContentSizeInfo(Me.GetRegion, CType(Me.ContentDesign.Desc("size"), System.Collections.Hashtable))
		End If
	End Function

	''' <summary>
	''' The precedence here is element designer before command, the reverse of GetEditInfo. A
	''' top-level content's hint depends on its extent in the flow direction and on whether it has
	''' elements; sub-contents get the reverse-by-double-click hint.
	''' </summary>
	Public Function GetHelpInfo() As String Implements IComponentDesigner.GetHelpInfo
		If Me.ElementDesigner IsNot Nothing Then
			Return Me.ElementDesigner.GetHelpInfo
		ElseIf Me.Command IsNot Nothing Then
			Return Me.Command.GetHelpInfo
		ElseIf Me.ContentDesign.BaseContentDesign Is Nothing Then
			Dim sz As Integer = 0
			If Me.GetRegion Is Nothing Then
			ElseIf Me.ContentDesign.ParentGroupDesign.Layout.Direction = Report.EDirection.VERTICAL Then
				sz = Me.GetRegion.GetHeight
			Else
				sz = Me.GetRegion.GetWidth
			End If
			If sz = 0 Then
				Return "▽をドラッグでコンテントのサイズを拡張"
			ElseIf Me.ContentDesign.Desc.ContainsKey("elements") AndAlso CType(Me.ContentDesign.Desc("elements"), System.Collections.ArrayList).Count > 0 Then
				Return "ドラッグによる範囲選択またはShift+クリックで要素を複数選択"
			Else
				Return "右クリック > 要素を追加 で、テキストやフィールドや図形などの要素をコンテントに追加"
			End If
		Else
			Return "□をダブルクリックで基準反転"
		End If
	End Function

	''' <summary>
	''' Shows the region's extent across the flow and the initial size along it. Vertical flow with
	''' width 120.5 and a reversed initial of 30 gives "120.5x30R", and a missing size or initial
	''' shows "[0]".
	''' </summary>
	Public Function GetContentSizeInfo(ByVal region As jp.co.systembase.report.component.Region, ByVal size As System.Collections.Hashtable) As String
		Dim info As String = ""
		Select Case Me.ContentDesign.ParentGroupDesign.Layout.Direction
			Case Report.EDirection.VERTICAL
				info &= Format(region.Right - region.Left, "0.##") & "x"
				If size Is Nothing Then
					info &= "[0]"
				ElseIf size.ContainsKey("initial") Then
					info &= size("initial")
					If CBool(size("rev_initial")) Then
						info &= "R"
					End If
				Else
					info &= "[0]"
				End If
			Case Report.EDirection.HORIZONTAL
				If size Is Nothing Then
					info &= "[0]"
				ElseIf size.ContainsKey("initial") Then
					info &= size("initial")
					If CBool(size("rev_initial")) Then
						info &= "R"
					End If
				Else
					info &= "[0]"
				End If
				info &= "x" & Format(region.Bottom - region.Top, "0.##")
		End Select
		Return info
	End Function

	''' <summary>
	''' Missing x1 or y1 shows as [0] and missing x2 or y2 as [max]. For example, x1 10 with a
	''' reversed x2 of 5 gives "(10, [0])-(5R, [max])".
	''' </summary>
	Public Function GetLayoutInfo(ByVal layout As System.Collections.Hashtable) As String
		If layout Is Nothing Then
			Return "[(0, 0)-(max, max)]"
		Else

			Dim s As String = "("
			If layout.ContainsKey("x1") Then
				s &= Format(layout("x1"), "0.##")
				If CBool(layout("rev_x1")) Then
					s &= "R"
				End If
			Else
				s &= "[0]"
			End If
			s &= ", "
			If layout.ContainsKey("y1") Then
				s &= Format(layout("y1"), "0.##")
				If CBool(layout("rev_y1")) Then
					s &= "R"
				End If
			Else
				s &= "[0]"
			End If

			s &= ")-("
			If layout.ContainsKey("x2") Then
				s &= Format(layout("x2"), "0.##")
				If CBool(layout("rev_x2")) Then
					s &= "R"
				End If
			Else
				s &= "[max]"
			End If
			s &= ", "
			If layout.ContainsKey("y2") Then
				s &= Format(layout("y2"), "0.##")
				If CBool(layout("rev_y2")) Then
					s &= "R"
				End If
			Else
				s &= "[max]"
			End If
			s &= ")"
			Return s
		End If
	End Function

	''' <summary>
	''' Only an element designer can disable the Alt menu; the content itself never does.
	''' </summary>
	Public Function AltMenuDisabled() As Boolean Implements IComponentDesigner.AltMenuDisabled
		If Me.ElementDesigner IsNot Nothing Then
			Return Me.ElementDesigner.AltMenuDisabled()
		End If
		Return False
	End Function

	''' <summary>
	''' Computes the smallest size that still holds every element's and sub-content's layout
	''' coordinates, by taking maxima over all of them.
	''' </summary>
	Public Function GetSizeMin() As System.Drawing.Size
		Dim size As New Drawing.Size(0, 0)
		'要素を調査
		If Me.ContentDesign.Desc.ContainsKey("elements") Then
			For Each desc As System.Collections.Hashtable In CType(Me.ContentDesign.Desc("elements"), System.Collections.IEnumerable)
				_UpdateSizeMin_Element(desc, size)
			Next
		End If
		'サブコンテントを調査
		If Me.ContentDesign.SubContentDesigns IsNot Nothing Then
			For Each subContent As ContentDesign In Me.ContentDesign.SubContentDesigns
				_UpdateSizeMin_SubContent(subContent.Layout, size)
			Next
		End If
		Return size
	End Function

	Private Sub _UpdateSizeMin_Element(ByVal d As System.Collections.Hashtable, ByRef size As Drawing.Size)
		If d.ContainsKey("layout") Then
			Dim layout As System.Collections.Hashtable = CType(d("layout"), System.Collections.Hashtable)
			Dim reversible As Boolean = CBool(Me.Designer.Controller.Env.GetElementType(CStr(d("type")))("reversible"))
			Dim reversedX1 As Boolean = CBool(layout("rev_x1"))
			Dim reversedX2 As Boolean = CBool(layout("rev_x2"))
			Dim reversedY1 As Boolean = CBool(layout("rev_y1"))
			Dim reversedY2 As Boolean = CBool(layout("rev_y2"))

			' A non-reversible element with exactly one reversed edge is measured from both sides,
			' so the content needs x1 + x2. For example, x1 10 with a reversed x2 of 20 requires a
			' width of at least 30.
			If (Not reversible) And (reversedX1 Xor reversedX2) Then
				size.Width = Math.Max(size.Width, layout("x1") + layout("x2"))
			Else
				size.Width = Math.Max(size.Width, layout("x1"))
				size.Width = Math.Max(size.Width, layout("x2"))
			End If
			If (Not reversible) And (reversedY1 Xor reversedY2) Then
				size.Height = Math.Max(size.Height, layout("y1") + layout("y2"))
			Else
				size.Height = Math.Max(size.Height, layout("y1"))
				size.Height = Math.Max(size.Height, layout("y2"))
			End If
		End If
	End Sub

	''' <summary>
	''' Sub-content layout coordinates are compared directly, without any rev handling.
	''' </summary>
	Private Sub _UpdateSizeMin_SubContent(ByVal l As jp.co.systembase.report.component.SubContentLayoutDesign, ByRef size As Drawing.Size)
		size.Width = Math.Max(size.Width, l.X1)
		size.Width = Math.Max(size.Width, l.X2)
		size.Height = Math.Max(size.Height, l.Y1)
		size.Height = Math.Max(size.Height, l.Y2)
	End Sub

	''' <summary>
	''' Created lazily with the same designer. It is not rebuilt if the base content changes later.
	''' </summary>
	Public Function GetBaseContentDesigner() As ContentDesigner
		If _BaseContentDesigner Is Nothing Then
			_BaseContentDesigner = GetInstance(Designer, ContentDesign.BaseContentDesign)
		End If
		Return _BaseContentDesigner
	End Function

	'操作対象となるコンテントを求める
	Private Function _GetDesignableContent() As ContentDesign
		'基底コンテントが選択されている場合は基底コンテントを操作対象とする
		If Me.ContentDesign.BaseContentDesign IsNot Nothing Then
			' A sub-content's size grip and size command work on its base content.
			Return Me.ContentDesign.BaseContentDesign
		Else
			Return Me.ContentDesign
		End If
	End Function

	'操作対象となるグループを求める
	Private Function _FindDesignableGroup() As GroupDesign
		'クロス集計の明細グループが見つかるまで親を遡る
		Dim gd As GroupDesign = ContentDesign.ParentGroupDesign
		' Walks up from group to parent content to its group until a crosstab detail group is
		' found, stopping at a top-level group.
		Do
			If gd.CrosstabPartType = Report.ECrosstabPartType.DETAIL Then
				Return gd
			End If
			If gd.ParentContentDesign Is Nothing Then
				Exit Do
			End If
			gd = gd.ParentContentDesign.ParentGroupDesign
		Loop

		' Without a crosstab, the parent group's grips belong to its first content or to any
		' content of a group marked alternative_content. Or evaluates both operands, and the desc
		' value is coerced to Boolean.
		If Me.ContentDesign.GetIndex = 0 Or Me.ContentDesign.ParentGroupDesign.Desc("alternative_content") Then
			Return ContentDesign.ParentGroupDesign
		End If
		Return Nothing
	End Function

End Class
