' Lets the user edit the currently selected report elements in the designer canvas. It draws their
' dashed outlines, moves them with the arrow keys or a mouse drag, aligns or spaces them from a
' context menu, and copies, cuts or deletes them. A move is held in a MoveCommandClass, which
' records each selected element's layout and region in lists indexed like ElementDescs. Update
' recomputes WorkingRegions from an offset, Render previews them, and Commit turns them into a
' layout-change or a duplicate transaction. Alignment menu items carry a reference region in their
' Tag, show a GuideRendererClass on hover and commit through CommitLayouts. Every edit is sent as
' a ModifyTransaction to ContentDesigner.Designer.Commit.
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

'<summary>
'要素のエディタ UI
'</summary>
Public Class ElementsDesigner
	Implements IElementDesigner

	'<summary>
	'コンテンツエディタ
	'</summary>
	Public ContentDesigner As ContentDesigner

	'<summary>
	'選択中の要素
	'</summary>
	Public ElementDescs As List(Of Hashtable)

	'<summary>
	'移動操作コマンドオブジェクト
	'</summary>
	Public MoveCommand As MoveCommandClass = Nothing

	'<summary>
	'位置合わせガイド
	'</summary>
	Public GuideRenderer As GuideRendererClass = Nothing

	'<summary>
	'開始します
	'</summary>
	Public Shared Function GetInstance(
		ByVal ContentDesigner As ContentDesigner,
		ByVal ElementDescs As List(Of Hashtable)
	) As ElementsDesigner
		' MoveCommand and GuideRenderer start as Nothing, so Render draws only the selection
		' outlines until a move or a menu hover sets them.
		Return New ElementsDesigner With {.ContentDesigner = ContentDesigner, .ElementDescs = ElementDescs}
	End Function

	'<summary>
	'再描画します
	'</summary>
	Public Sub Render(g As Graphics) Implements IElementDesigner.Render
		' The edge width is read once and used twice: converted to Int32 to inflate each display
		' rectangle, and to Single as the pen width.
		Dim DisplayEdgeWidth As Decimal = ContentDesigner.Designer.GetEdgeWidth
		'要素ごとの Layout を元に表示
		For Each ElementDesc As Hashtable In ElementDescs
			'表示位置
			Dim rect As Rectangle = ContentDesigner.Designer.ToDisplayRect(ContentDesigner.GetElementRegion(ElementDesc), Convert.ToInt32(DisplayEdgeWidth))
			'枠線を描画しておく
			Using _p As New Pen(Color.Blue, Convert.ToSingle(DisplayEdgeWidth))
				' The blue dashed outlines are drawn before the guide and the move preview, so
				' those are painted on top of them.
				_p.DashStyle = Drawing2D.DashStyle.Dash
				g.DrawRectangle(_p, rect)
			End Using
		Next

		'位置合わせガイド表示
		If GuideRenderer Is Nothing = False Then
			' GuideRenderer is set only while an alignment menu item is hovered (the MouseEnter
			' handlers) and is cleared by _MouseLeave.
			GuideRenderer.Render(g)
		End If
		'移動中なら表示
		If MoveCommand Is Nothing = False Then
			' MoveCommand exists between the start of a keyboard or mouse move and its commit, so
			' the green preview is drawn only during that time.
			MoveCommand.Render(g)
		End If
	End Sub

	'<summary>
	'キー押下時
	'</summary>
	Public Sub KeyDown(e As KeyEventArgs) Implements IElementDesigner.KeyDown
		Select Case e.KeyCode
			Case Keys.Delete
				Me.Delete()
			Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
				' Arrow-key nudging is refused while elements are locked or the designer's
				' BufferInvalid flag is set. Delete, Ctrl+X and Ctrl+C are not subject to this
				' check.
				If ContentDesigner.Designer.ElementLock = False AndAlso ContentDesigner.Designer.BufferInvalid = False Then '要素ロック中じゃないなら
					'移動中じゃないなら
					If MoveCommand Is Nothing Then
						' The first arrow press creates a keyboard command with MouseEnabled
						' False. Repeated presses reuse it, so offsets accumulate until KeyUp
						' commits them.
						MoveCommand = New MoveCommandClass(Me)
					End If
					' If a mouse drag already owns MoveCommand, arrow keys are ignored, so
					' keyboard and mouse offsets are never mixed.
					If MoveCommand.MouseEnabled = False Then
						Dim dx As Single = 0.0!
						Dim dy As Single = 0.0!
						' gap is the step used when the grid on that axis is zero, and it depends
						' on the paper's scale unit. If the unit matches none of the three cases,
						' gap stays 0.
						Dim gap As Single = 0.0!
						'単位で変換
						Select Case ContentDesigner.Designer.Controller.Env.ReportDesign.PaperDesign.ScaleUnit
							Case Report.EScaleUnit.Mm
								gap = 1.0!
							Case Report.EScaleUnit.Inch
								gap = 0.5!
							Case Report.EScaleUnit.Pixcel
								gap = 1.0!
						End Select
						'移動量
						Select Case e.KeyCode
							Case Keys.Up
								' A non-zero grid size wins over gap. Example: GridY = 5 gives dy
								' = -5 for Up; GridY = 0 with an inch scale gives dy = -0.5.
								dy = If(ContentDesigner.Designer.GridY <> 0.0!, -ContentDesigner.Designer.GridY, -gap)
							Case Keys.Down
								dy = If(ContentDesigner.Designer.GridY <> 0.0!, ContentDesigner.Designer.GridY, gap)
							Case Keys.Left
								dx = If(ContentDesigner.Designer.GridX <> 0.0!, -ContentDesigner.Designer.GridX, -gap)
							Case Keys.Right
								dx = If(ContentDesigner.Designer.GridX <> 0.0!, ContentDesigner.Designer.GridX, gap)
						End Select
						' Update expects the total offset from the starting positions, so the new
						' step is added to LastDx/LastDy. Example: three Right presses with no
						' grid in mm pass 1, then 2, then 3.
						Using ContentDesigner.Designer.Controller.UpdateBlock
							'移動・再描画
							MoveCommand.Update(MoveCommand.LastDx + dx, MoveCommand.LastDy + dy)
						End Using
					End If
				End If
			Case Keys.X
				' The modifiers must equal Control exactly, so Ctrl+Shift+X does not cut.
				If e.Modifiers = Keys.Control Then
					Me.Cut()
				End If
			Case Keys.C
				If e.Modifiers = Keys.Control Then
					Me.Copy()
				End If
		End Select
	End Sub

	'<summary>
	'キー解放時
	'</summary>
	Public Sub KeyUp(e As KeyEventArgs) Implements IElementDesigner.KeyUp
		Select Case e.KeyCode
			Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
				' Only a keyboard command is committed here. Releasing any arrow key commits the
				' whole accumulated offset and drops the command, so the next press starts from
				' the new positions.
				If MoveCommand Is Nothing = False AndAlso MoveCommand.MouseEnabled = False Then
					'移動を確定・再描画
					Using ContentDesigner.Designer.Controller.UpdateBlock
						MoveCommand.Commit()
						MoveCommand = Nothing
					End Using
				End If
		End Select
	End Sub

	'<summary>
	'ダウン
	'</summary>
	Public Sub MouseDown(e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDown
		' A mouse press starts a drag whose offsets are measured from e.Location. No drag starts
		' while elements are locked.
		If ContentDesigner.Designer.ElementLock = False Then '要素ロック中じゃないなら
			'移動開始・再描画
			Using ContentDesigner.Designer.Controller.UpdateBlock
				MoveCommand = New MoveCommandClass(Me, e.Location)
			End Using
		End If
	End Sub

	'<summary>
	'ダウン直前
	'</summary>
	Public Sub MouseDownPre(e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDownPre
	End Sub

	'<summary>
	'アップ
	'</summary>
	Public Sub MouseUp(e As DesignerMouseEventArgs) Implements IElementDesigner.MouseUp
		' Only a mouse drag is committed on release. A keyboard command is left for KeyUp to
		' commit.
		If MoveCommand Is Nothing = False AndAlso MoveCommand.MouseEnabled Then
			'移動を確定・再描画
			Using ContentDesigner.Designer.Controller.UpdateBlock
				MoveCommand.Commit()
				MoveCommand = Nothing
			End Using
		End If
	End Sub

	'<summary>
	'移動
	'</summary>
	Public Sub MouseMove(e As DesignerMouseEventArgs) Implements IElementDesigner.MouseMove
		' Moves are previewed only during a mouse drag. Update turns the pointer position into an
		' offset from the drag start.
		If MoveCommand Is Nothing = False AndAlso MoveCommand.MouseEnabled Then
			'移動・再描画
			Using ContentDesigner.Designer.Controller.UpdateBlock
				MoveCommand.Update(e.Location)
			End Using
		End If
	End Sub

	'<summary>
	'ダブルクリック
	'</summary>
	Public Sub MouseDoubleClick(e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDoubleClick
	End Sub

	'<summary>
	'メニュー作成
	'</summary>
	Public Sub CreateMenu(menu As ContextMenuStrip, element As Hashtable) Implements IElementDesigner.CreateMenu
		'複数選択された状態で右クリックなら
		If element Is Nothing = False AndAlso ElementDescs.Contains(element) Then
			' The alignment items appear only when the right-clicked element belongs to the
			' selection. That element's region is the reference for edge, center and size
			' alignment.
			Dim region As Region = ContentDesigner.GetElementRegion(element)
			Dim Regions As New List(Of Region)
			For Each d As Hashtable In ElementDescs
				Regions.Add(ContentDesigner.GetElementRegion(d))
			Next
			' The merged region of all selected elements gives the overall span that the
			' distribute commands spread elements across.
			Dim mergeRegion As Region = DesignerUtil.MergeRegion(Regions)
			' The Tag values are read back by the Click and MouseEnter handlers through the
			' sender, so these assignments must happen before the menu is shown.
			MenuSetLeft.Tag = region
			MenuSetTop.Tag = region
			MenuSetRight.Tag = region
			MenuSetBottom.Tag = region
			MenuSetWidth.Tag = region
			MenuSetHeight.Tag = region
			MenuSetVCenter.Tag = region
			MenuSetHCenter.Tag = region
			MenuSetVDistribute.Tag = mergeRegion
			MenuSetHDistribute.Tag = mergeRegion
			menu.Items.Add(MenuSetLeft)
			menu.Items.Add(MenuSetTop)
			menu.Items.Add(MenuSetRight)
			menu.Items.Add(MenuSetBottom)
			menu.Items.Add(MenuSetVCenter)
			menu.Items.Add(MenuSetHCenter)
			menu.Items.Add(MenuSetWidth)
			menu.Items.Add(MenuSetHeight)
			menu.Items.Add(MenuSetVDistribute)
			menu.Items.Add(MenuSetHDistribute)
			menu.Items.Add(New ToolStripSeparator)
		End If
		'いろいろ
		menu.Items.Add(MenuDelete)
		' Delete, Copy and Cut are always added, even when element is Nothing or outside the
		' selection. They act on the whole selection, not on the clicked element.
		menu.Items.Add(MenuCopy)
		menu.Items.Add(MenuCut)
	End Sub

	'<summary>
	'Layoutの配列を参照して要素をコピー
	'</summary>
	Public Sub DuplicateElements(layouts As List(Of Hashtable))
		' layouts(i) is paired with ElementDescs(i), so layouts must not be longer than the
		' selection. Each pair becomes one array-add of "elements", and one selection change
		' follows at the end of the same transaction.
		Dim t As New ModifyTransaction
		For i As Integer = 0 To layouts.Count - 1
			'複写
			Dim desc As Hashtable = CType(DesignerUtil.CloneDesc(ElementDescs.Item(i)), Hashtable)
			desc("layout") = layouts.Item(i)
			'追加
			t.Modifies.Add(New ModifyContent(ContentDesigner.ContentDesign, New ModifyArrayAddItem("elements", desc)))
		Next
		'新規に追加されたオブジェクトを選択状態にする
		t.Modifies.Add(New ModifyElementsSelect(ContentDesigner.ContentDesign, layouts.Count))
		Commit(t)
	End Sub

	'<summary>
	'Layoutの配列を参照して要素を更新
	'</summary>
	Public Sub CommitLayouts(moveCommand As MoveCommandClass)
		' UpdateLayout converts the command's WorkingRegions back into layout tables. The
		' alignment menu handlers use this overload after editing the working regions directly.
		Me.CommitLayouts(ContentDesigner.UpdateLayout(moveCommand.Layouts, moveCommand.WorkingRegions))
	End Sub

	'<summary>
	'Layoutの配列を参照して要素を更新
	'</summary>
	Public Sub CommitLayouts(layouts As List(Of Hashtable))
		Dim t As New ModifyTransaction
		'実際に動いたオブジェクト分
		For i As Integer = 0 To layouts.Count - 1
			' Only elements whose new layout differs by DescEq from their current one produce a
			' Modify. GetElementIndex(i) turns the selection position into the element's index in
			' "elements".
			If Not DesignerUtil.DescEq(ElementDescs(i)("layout"), layouts(i)) Then
				t.Modifies.Add(New ModifyContent(ContentDesigner.ContentDesign, New Modify(New ObjectPicker("elements", GetElementIndex(i)), "layout", layouts(i))))
			End If
		Next
		'変わってるなら
		If t.Modifies.Count > 0 Then
			'選択状態をリセットして
			t.Modifies.Add(New ModifyElementsSelect(ContentDesigner.ContentDesign, ElementDescs, True, True))
			' Nothing is committed when no layout changed, for example when aligning elements that
			' are already aligned.
			Commit(t)
		End If
	End Sub

	'<summary>
	'動かしたい要素に対応するインデックスを返す
	'</summary>
	Public Function GetElementIndex(i As Integer) As Integer
		' Looks up the selected desc in the content's "elements" list with IndexOf, so the result
		' follows the element's current position in the document.
		Return ContentDesigner.ContentDesign.Desc("elements").IndexOf(ElementDescs(i))
	End Function

	'<summary>
	'クリップボードにコピー
	'</summary>
	Public Sub Copy()
		' Regions is built in the same order as ElementDescs, and the two lists are serialized
		' together into the JSON text put on the clipboard.
		Dim Regions As New List(Of Region)
		For Each d As Hashtable In ElementDescs
			Regions.Add(ContentDesigner.GetElementRegion(d))
		Next
		Clipboard.SetText(DesignerUtil.ElementToJson(ElementDescs, Regions))
		' After the clipboard changes, the main designer form is asked to update its edit menu.
		ContentDesigner.Designer.Controller.FmDesigner.UpdateEditMenu()
	End Sub

	'<summary>
	'切り取り
	'</summary>
	Public Sub Cut()
		' Copy runs first, so the clipboard gets the elements before Delete removes them.
		Me.Copy()
		Me.Delete()
	End Sub

	'<summary>
	'削除
	'</summary>
	Public Sub Delete()
		Dim t As New ModifyTransaction
		Dim elements As ArrayList = DirectCast(ContentDesigner.ContentDesign.Desc("elements"), ArrayList)
		' The list is walked from the end, so each ModifyArrayRemoveItem index is taken before any
		' lower index is removed. If the modifies apply in order, selected items at 2 and 5 are
		' removed as 5 then 2. Forward order would leave the old item 5 at index 4 once 2 is gone.
		For i As Integer = elements.Count - 1 To 0 Step -1
			Dim elem As Hashtable = DirectCast(elements.Item(i), Hashtable)
			If ElementDescs.Contains(elem) Then
				t.Modifies.Add(New ModifyContent(ContentDesigner.ContentDesign, New ModifyArrayRemoveItem("elements", i)))
			End If
		Next
		' The selection change is appended after all removals, in the same transaction.
		t.Modifies.Add(New ModifyElementsSelect(ContentDesigner.ContentDesign, ElementDescs, False, True))
		Commit(t)
	End Sub

	'<summary>
	'コミット
	'</summary>
	Public Sub Commit(trans As IModifyTransaction)
		' Every transaction built in this class reaches the document through this one call.
		ContentDesigner.Designer.Commit(trans)
	End Sub

#Region "ポップアップメニュー表示"
	''' <summary>
	''' Each menu item is created once per ElementsDesigner and added again to every context menu
	''' CreateMenu fills. WithEvents lets the Handles clauses below bind to them.
	''' </summary>
	Public WithEvents MenuDelete As New ToolStripMenuItem("削除")

	Public WithEvents MenuCopy As New ToolStripMenuItem("コピー")

	Public WithEvents MenuCut As New ToolStripMenuItem("切り取り")

	Public WithEvents MenuSetLeft As New ToolStripMenuItem("左端を揃える", My.Resources.SetLeft_Image)

	Public WithEvents MenuSetRight As New ToolStripMenuItem("右端を揃える", My.Resources.SetRight_Image)

	Public WithEvents MenuSetTop As New ToolStripMenuItem("上端を揃える", My.Resources.SetTop_Image)

	Public WithEvents MenuSetBottom As New ToolStripMenuItem("下端を揃える", My.Resources.SetBottom_Image)

	Public WithEvents MenuSetVCenter As New ToolStripMenuItem("縦に中央揃え", My.Resources.SetVCenter_Image)

	Public WithEvents MenuSetHCenter As New ToolStripMenuItem("横に中央揃え", My.Resources.SetHCenter_Image)

	Public WithEvents MenuSetWidth As New ToolStripMenuItem("幅を揃える", My.Resources.SetWidth_Image)

	Public WithEvents MenuSetHeight As New ToolStripMenuItem("高さを揃える", My.Resources.SetHeight_Image)

	Public WithEvents MenuSetVDistribute As New ToolStripMenuItem("縦の間隔を均等にする", My.Resources.SetVDistribute_Image)

	Public WithEvents MenuSetHDistribute As New ToolStripMenuItem("横の間隔を均等にする", My.Resources.SetHDistribute_Image)

	'<summary>
	'移動操作コマンド
	'</summary>
	Public Class MoveCommandClass
		''' <summary>
		''' Layouts, OriginalRegions and WorkingRegions are filled in ElementDescs order, so index i
		''' refers to the same element in all of them and in the selection.
		''' </summary>
		Public ElementsDesigner As ElementsDesigner
		Public Layouts As New List(Of Hashtable)
		Public OriginalRegions As New List(Of Region)
		Public WorkingRegions As New List(Of Region)
		Public LocationFrom As PointF
		''' <summary>
		''' MouseEnabled tells a mouse drag (True) from a keyboard nudge (False). The key and mouse
		''' handlers use it to decide who may update and commit the command.
		''' </summary>
		Public MouseEnabled As Boolean = False
		''' <summary>
		''' IsChanged is set only by Update, so Commit does nothing for a press with no movement.
		''' </summary>
		Public IsChanged As Boolean = False
		''' <summary>
		''' LastDx/LastDy keep the raw offset last passed to Update, before Alt alignment. Keyboard
		''' nudges add their step to these values.
		''' </summary>
		Public LastDx As Single = 0.0!
		Public LastDy As Single = 0.0!

		''' <summary>
		''' Layouts holds each element's current "layout" table. The regions are taken from
		''' GetElementRegion at the moment of construction.
		''' </summary>
		Public Sub New(elementsDesigner As ElementsDesigner)
			Me.ElementsDesigner = elementsDesigner
			For Each ElementDesc As Hashtable In elementsDesigner.ElementDescs
				Layouts.Add(CType(ElementDesc("layout"), Hashtable))
				OriginalRegions.Add(elementsDesigner.ContentDesigner.GetElementRegion(ElementDesc))
				WorkingRegions.Add(elementsDesigner.ContentDesigner.GetElementRegion(ElementDesc))
			Next
		End Sub

		''' <summary>
		''' The menu handlers pass New PointF only to get a command with fresh working regions; they
		''' never call Update on it.
		''' </summary>
		Public Sub New(elementsDesigner As ElementsDesigner, locationFrom As PointF)
			Me.New(elementsDesigner)
			Me.LocationFrom = locationFrom
			Me.MouseEnabled = True
		End Sub

		'<summary>
		'実際に動かします
		'</summary>
		Public Sub Update(location As PointF)
			' Converts a pointer position into an offset from the drag start. Example: a start at
			' (10, 20) and a position of (15, 18) give dx = 5, dy = -2.
			Me.Update(location.X - LocationFrom.X, location.Y - LocationFrom.Y)
		End Sub

		'<summary>
		'実際に動かします
		'</summary>
		Public Sub Update(dx As Single, dy As Single)
			' Update always moves from OriginalRegions, so dx/dy are total offsets from the start,
			' not increments.
			Dim _dx As Single = dx
			Dim _dy As Single = dy

			With ElementsDesigner.ContentDesigner.Designer
				'Alt評価するなら
				If .AltKeyDown Then
					' With Alt held, the offsets are replaced by the align collector's snapped
					' values, and the Ctrl state is passed along. The unsnapped values still go to
					' LastDx/LastDy.
					_dx = Me._GetAlignCollector.AlignedDx(dx, .ControlKeyDown)
					_dy = Me._GetAlignCollector.AlignedDy(dy, .ControlKeyDown)
				End If
			End With
			'再描画
			WorkingRegions = ElementsDesigner.ContentDesigner.MoveRegion(OriginalRegions, _dx, _dy)
			'動いた
			IsChanged = True
			'ログ
			LastDx = dx
			' Stored so the next keyboard nudge can add its step to the current total.
			LastDy = dy
		End Sub

		''' <summary>
		''' Built at most once per command, on the first Alt-held Update, from the merged bounds of
		''' the original regions, which do not change during the command.
		''' </summary>
		Dim _AlignCollector As AlignCollector = Nothing

		Private Function _GetAlignCollector() As AlignCollector
			If _AlignCollector Is Nothing Then
				_AlignCollector = New AlignCollector(ElementsDesigner.ContentDesigner, ElementsDesigner.ElementDescs)
				Dim region As Region = DesignerUtil.MergeRegion(OriginalRegions)
				_AlignCollector.CollectX(region, True, True)
				_AlignCollector.CollectY(region, True, True)
			End If
			Return _AlignCollector
		End Function

		'<summary>
		'位置合わせオブジェクトの描画
		'</summary>
		Public Sub Render(g As Graphics)
			' With Alt held, light-blue lines across the whole canvas mark the four edges of the
			' merged working bounds.
			Dim DisplayEdgeWidth As Decimal = New Decimal(ElementsDesigner.ContentDesigner.Designer.GetEdgeWidth)
			With ElementsDesigner.ContentDesigner.Designer
				If .AltKeyDown Then
					Dim _region As Region = DesignerUtil.MergeRegion(WorkingRegions)
					Dim _left As Single = .ToDisplayX(_region.Left)
					Dim _top As Single = .ToDisplayY(_region.Top)
					Dim _right As Single = .ToDisplayX(_region.Right)
					Dim _bottom As Single = .ToDisplayY(_region.Bottom)
					Using p As New Pen(Color.LightBlue)
						g.DrawLine(p, _left, 0, _left, .Height)
						g.DrawLine(p, 0, _top, .Width, _top)
						g.DrawLine(p, _right, 0, _right, .Height)
						g.DrawLine(p, 0, _bottom, .Width, _bottom)
					End Using
				End If
			End With
			'各要素ごとの Layout を元に表示
			For Each region As Region In WorkingRegions
				' Each working region is outlined with a green dashed pen, using the same edge
				' width as the blue selection outline.
				Dim rect As Rectangle = ElementsDesigner.ContentDesigner.Designer.ToDisplayRect(region, Convert.ToInt32(DisplayEdgeWidth))
				'枠線を描画しておく
				Using _p As New Pen(Color.Green, Convert.ToSingle(DisplayEdgeWidth))
					_p.DashStyle = Drawing2D.DashStyle.Dash
					g.DrawRectangle(_p, rect)
				End Using
				'複写中なら×印を描く
				If IsChanged And ElementsDesigner.ContentDesigner.Designer.ControlKeyDown Then
					Using pen As New Pen(Color.Red)
						g.DrawLine(pen, rect.Left, rect.Top - 6, rect.Left + 8, rect.Top - 6)
						g.DrawLine(pen, rect.Left + 4, rect.Top - 10, rect.Left + 4, rect.Top - 2)
					End Using
				End If
			Next
		End Sub

		'<summary>
		'確定します
		'</summary>
		Public Sub Commit()
			' The Ctrl state at commit time decides the outcome: held means copies are added at
			' the new layouts, not held means the existing elements are moved. Nothing happens if
			' Update never ran.
			Dim _Layouts As List(Of Hashtable) = ElementsDesigner.ContentDesigner.UpdateLayout(Layouts, WorkingRegions)
			If IsChanged = True Then
				If ElementsDesigner.ContentDesigner.Designer.ControlKeyDown Then
					ElementsDesigner.DuplicateElements(_Layouts)
				Else
					ElementsDesigner.CommitLayouts(_Layouts)
				End If
			End If
		End Sub
	End Class

	'<summary>
	'ガイド用のオブジェクト
	'</summary>
	Public Class GuideRendererClass
		''' <summary>
		''' Region is the reference region in document coordinates. Each Boolean flag turns on one
		''' orange guide line across the full canvas.
		''' </summary>
		Public Region As Region
		Public ContentDesigner As ContentDesigner
		Public Top As Boolean = False
		Public Bottom As Boolean = False
		Public Left As Boolean = False
		Public Right As Boolean = False
		Public VCenter As Boolean = False
		Public HCenter As Boolean = False

		Public Sub New(region As Region, contentDesigner As ContentDesigner)
			Me.Region = region
			Me.ContentDesigner = contentDesigner
		End Sub

		Public Sub Render(g As Graphics)
			With Me.ContentDesigner.Designer
				' Edges are converted to display coordinates, and Min/Max put each line on the
				' correct side even when a region's Left > Right or Top > Bottom. The centers are
				' averages, so edge order does not matter for them.
				Dim _left As Single = .ToDisplayX(Region.Left)
				Dim _top As Single = .ToDisplayY(Region.Top)
				Dim _right As Single = .ToDisplayX(Region.Right)
				Dim _bottom As Single = .ToDisplayY(Region.Bottom)
				Dim Min_left As Single = System.Math.Min(_left, _right)
				Dim Max_right As Single = System.Math.Max(_left, _right)
				Dim Min_top As Single = System.Math.Min(_top, _bottom)
				Dim Max_bottom As Single = System.Math.Max(_top, _bottom)
				Dim _vcenter As Single = (_left + _right) / 2.0!
				Dim _hcenter As Single = (_top + _bottom) / 2.0!
				Using pen As New Pen(Color.Orange, 2.0!)
					If Me.Left Then
						g.DrawLine(pen, Min_left, 0, Min_left, .Height)
					End If
					If Me.Top Then
						g.DrawLine(pen, 0, Min_top, .Width, Min_top)
					End If
					If Me.Right Then
						g.DrawLine(pen, Max_right, 0, Max_right, .Height)
					End If
					If Me.Bottom Then
						g.DrawLine(pen, 0, Max_bottom, .Width, Max_bottom)
					End If
					If Me.VCenter Then
						g.DrawLine(pen, _vcenter, 0, _vcenter, .Height)
					End If
					If Me.HCenter Then
						g.DrawLine(pen, 0, _hcenter, .Width, _hcenter)
					End If
				End Using
			End With
		End Sub
	End Class

	'<summary>
	'整列に関するフィールドや処理
	'</summary>
	Private Class _DistributionBlock
		Inherits List(Of Region)

		''' <summary>
		''' Regions are grouped by an equal leading edge, so the first member's edge stands for the
		''' whole block.
		''' </summary>
		Public Function GetTop() As Single
			Return Math.Min(Me(0).Top, Me(0).Bottom)
		End Function

		Public Function GetLeft() As Single
			Return Math.Min(Me(0).Left, Me(0).Right)
		End Function

		''' <summary>
		''' A block's size is the largest absolute size among its members, so the distribute spacing
		''' leaves room for the biggest one.
		''' </summary>
		Public Function GetWidth() As Single
			Dim width As Single = 0.0!
			For Each r As Region In Me
				Dim _w As Single = Math.Abs(r.GetWidth)
				If _w > width Then
					width = _w
				End If
			Next
			Return width
		End Function

		Public Function GetHeight() As Single
			Dim height As Single = 0.0!
			For Each r As Region In Me
				Dim _h As Single = Math.Abs(r.GetHeight)
				If _h > height Then
					height = _h
				End If
			Next
			Return height
		End Function

		''' <summary>
		''' Moves each member so its upper edge is top, keeping its height and its Top/Bottom
		''' orientation. It is clamped so the lower edge does not pass bottom. Example: top 50,
		''' height 30, bottom 70 gives a top of 40.
		''' </summary>
		Public Sub SetTop(top As Single, bottom As Single)
			For Each r As Region In Me
				Dim _top As Single = top
				Dim height As Single = Math.Abs(r.GetHeight)
				If _top + height > bottom Then
					_top = bottom - height
				End If
				If r.Top < r.Bottom Then
					r.Top = _top
					r.Bottom = _top + height
				Else
					r.Bottom = _top
					r.Top = _top + height
				End If
			Next
		End Sub

		''' <summary>
		''' Moves each member so its left edge is left, keeping its width and its Left/Right
		''' orientation. It is clamped so the right edge does not pass right.
		''' </summary>
		Public Sub SetLeft(left As Single, right As Single)
			For Each r As Region In Me
				Dim _left As Single = left
				Dim width As Single = Math.Abs(r.GetWidth)
				If _left + width > right Then
					_left = right - width
				End If
				If r.Left < r.Right Then
					r.Left = _left
					r.Right = _left + width
				Else
					r.Right = _left
					r.Left = _left + width
				End If
			Next
		End Sub

		Public Class _TopComparer
			Implements IComparer(Of _DistributionBlock)

			Public Function Compare(v1 As _DistributionBlock, v2 As _DistributionBlock) As Integer Implements IComparer(Of _DistributionBlock).Compare
				' Sorts blocks by their upper edge, giving the order the vertical distribution
				' walks in.
				Return v1.GetTop.CompareTo(v2.GetTop)
			End Function
		End Class

		Public Class _LeftComparer
			Implements IComparer(Of _DistributionBlock)

			Public Function Compare(v1 As _DistributionBlock, v2 As _DistributionBlock) As Integer Implements IComparer(Of _DistributionBlock).Compare
				' Sorts blocks by their left edge, giving the order the horizontal distribution
				' walks in.
				Return v1.GetLeft.CompareTo(v2.GetLeft)
			End Function
		End Class
	End Class

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetLeft_Click(sender As Object, e As EventArgs) Handles MenuSetLeft.Click
		' Aligns the smaller horizontal edge of each region to the reference's leftmost edge and
		' keeps the signed width. Example: Left 30, Right 10 (width -20) with left 5 becomes Right
		' 5, Left 25.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Dim left As Single = Math.Min(_Region.Left, _Region.Right)
		For Each w As Region In command.WorkingRegions
			Dim width As Single = w.GetWidth
			If width >= 0.0! Then
				w.Left = left
				w.Right = left + width
			Else
				w.Right = left
				w.Left = left - width
			End If
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetTop_Click(sender As Object, e As EventArgs) Handles MenuSetTop.Click
		' Aligns the smaller vertical edge of each region to the reference's uppermost edge,
		' keeping each region's signed height.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Dim top As Single = Math.Min(_Region.Top, _Region.Bottom)
		For Each w As Region In command.WorkingRegions
			Dim height As Single = w.GetHeight
			If height >= 0.0! Then
				w.Top = top
				w.Bottom = top + height
			Else
				w.Bottom = top
				w.Top = top - height
			End If
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetRight_Click(sender As Object, e As EventArgs) Handles MenuSetRight.Click
		' Aligns the larger horizontal edge of each region to the reference's rightmost edge,
		' keeping the signed width.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Dim right As Single = Math.Max(_Region.Left, _Region.Right)
		For Each w As Region In command.WorkingRegions
			Dim width As Single = w.GetWidth
			If width >= 0.0! Then
				w.Right = right
				w.Left = right - width
			Else
				w.Left = right
				w.Right = right + width
			End If
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetBottom_Click(sender As Object, e As EventArgs) Handles MenuSetBottom.Click
		' Aligns the larger vertical edge of each region to the reference's lowest edge, keeping
		' the signed height.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Dim bottom As Single = Math.Max(_Region.Top, _Region.Bottom)
		For Each w As Region In command.WorkingRegions
			Dim height As Single = w.GetHeight
			If height >= 0.0! Then
				w.Bottom = bottom
				w.Top = bottom - height
			Else
				w.Top = bottom
				w.Bottom = bottom + height
			End If
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetWidth_Click(sender As Object, e As EventArgs) Handles MenuSetWidth.Click
		' Gives every region the reference's absolute width. Left stays fixed for a non-negative
		' width and Right for a negative one, so orientation is kept.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim width As Single = Math.Abs(CType(CType(sender, ToolStripMenuItem).Tag, Region).GetWidth)
		For Each _Region As Region In command.WorkingRegions
			If _Region.GetWidth >= 0.0! Then
				_Region.Right = _Region.Left + width
			Else
				_Region.Left = _Region.Right + width
			End If
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetHeight_Click(sender As Object, e As EventArgs) Handles MenuSetHeight.Click
		' Gives every region the reference's absolute height. Top stays fixed for a non-negative
		' height and Bottom for a negative one.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim height As Single = Math.Abs(CType(CType(sender, ToolStripMenuItem).Tag, Region).GetHeight)
		For Each _Region As Region In command.WorkingRegions
			If _Region.GetHeight >= 0.0! Then
				_Region.Bottom = _Region.Top + height
			Else
				_Region.Top = _Region.Bottom + height
			End If
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetVCenter_Click(sender As Object, e As EventArgs) Handles MenuSetVCenter.Click
		' Centers every region horizontally on the reference's midpoint, with half the signed
		' width on each side.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Dim vcenter As Single = (_Region.Left + _Region.Right) / 2.0!
		For Each w As Region In command.WorkingRegions
			Dim width As Single = w.GetWidth / 2.0!
			w.Left = vcenter - width
			w.Right = vcenter + width
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetHCenter_Click(sender As Object, e As EventArgs) Handles MenuSetHCenter.Click
		' Centers every region vertically on the reference's midpoint, with half the signed height
		' on each side.
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Dim hcenter As Single = (_Region.Top + _Region.Bottom) / 2.0!
		For Each w As Region In command.WorkingRegions
			Dim height As Single = w.GetHeight / 2.0!
			w.Top = hcenter - height
			w.Bottom = hcenter + height
		Next
		CommitLayouts(command)
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetVDistribute_Click(sender As Object, e As EventArgs) Handles MenuSetVDistribute.Click
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)

		' Groups regions by their upper edge, so elements in the same row move together as one
		' block.
		Dim tops As New Dictionary(Of Single, _DistributionBlock)
		Dim t As New List(Of _DistributionBlock)
		For Each region As Region In command.WorkingRegions
			Dim top As Single = Math.Min(region.Top, region.Bottom)
			Dim _Distribution As _DistributionBlock
			If tops.ContainsKey(top) Then
				_Distribution = tops.Item(top)
			Else
				_Distribution = New _DistributionBlock
				tops.Add(top, _Distribution)
				t.Add(_Distribution)
			End If
			_Distribution.Add(region)
		Next
		' At least three distinct rows are needed. The first and last blocks stay in place and
		' only the middle ones move, so with two or fewer nothing is committed.
		If t.Count > 2 Then
			t.Sort(New _DistributionBlock._TopComparer)
			Dim gap As Single = Math.Abs(_Region.GetHeight)
			For Each _Distribution As _DistributionBlock In t
				gap -= _Distribution.GetHeight
			Next
			' The free space is split evenly between blocks. Example: a span of 100 with block
			' heights 10, 20 and 10 gives (100 - 40) / 2 = 30. Negative gaps become 0, and
			' SetTop's clamp keeps blocks inside the span.
			gap = gap / (t.Count - 1)
			gap = Math.Max(gap, 0.0!)
			' Starting just below the first block, each middle block gets the next top. With the
			' example, the middle block's top is 40 when the first block starts at 0.
			Dim top As Single = t(0).GetTop + t(0).GetHeight + gap
			For i As Integer = 1 To t.Count - 2
				Dim _Distribution As _DistributionBlock = t(i)
				Dim height As Single = _Distribution.GetHeight
				_Distribution.SetTop(top, Math.Max(_Region.Top, _Region.Bottom))
				top += height + gap
			Next
			CommitLayouts(command)
		End If
	End Sub

	'<summary>
	'整列用のレイアウトを設定します
	'</summary>
	Private Sub MenuSetHDistribute_Click(sender As Object, e As EventArgs) Handles MenuSetHDistribute.Click
		Dim command As New MoveCommandClass(Me, New PointF)
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)

		' Same grouping as the vertical case, but the key is each region's left edge despite the
		' variable names.
		Dim tops As New Dictionary(Of Single, _DistributionBlock)
		Dim t As New List(Of _DistributionBlock)
		For Each region As Region In command.WorkingRegions
			Dim top As Single = Math.Min(region.Left, region.Right)
			Dim _Distribution As _DistributionBlock
			If tops.ContainsKey(top) Then
				_Distribution = tops.Item(top)
			Else
				_Distribution = New _DistributionBlock
				tops.Add(top, _Distribution)
				t.Add(_Distribution)
			End If
			_Distribution.Add(region)
		Next
		' Needs three or more distinct columns. The leftmost and rightmost blocks stay put and the
		' middle ones are spaced evenly inside the merged span.
		If t.Count > 2 Then
			t.Sort(New _DistributionBlock._LeftComparer)
			Dim gap As Single = Math.Abs(_Region.GetWidth)
			For Each _Distribution As _DistributionBlock In t
				gap -= _Distribution.GetWidth
			Next
			gap = gap / (t.Count - 1)
			gap = Math.Max(gap, 0.0!)
			Dim left As Single = t(0).GetLeft + t(0).GetWidth + gap
			For i As Integer = 1 To t.Count - 2
				Dim _Distribution As _DistributionBlock = t(i)
				Dim width As Single = _Distribution.GetWidth
				_Distribution.SetLeft(left, Math.Max(_Region.Left, _Region.Right))
				left += width + gap
			Next
			CommitLayouts(command)
		End If
	End Sub

	Private Sub MenuSetLeft_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetLeft.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			' Hovering shows an orange guide at the reference region's left edge. A new
			' GuideRendererClass replaces any earlier one.
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Left = True
		End Using
	End Sub

	Private Sub MenuSetTop_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetTop.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Top = True
		End Using
	End Sub

	Private Sub MenuSetRight_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetRight.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Right = True
		End Using
	End Sub

	Private Sub MenuSetBottom_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetBottom.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Bottom = True
		End Using
	End Sub

	Private Sub MenuSetHeight_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetHeight.MouseEnter
		' The height item shows both the top and bottom guides of the reference region, the edges
		' that define the height being copied.
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Top = True
			GuideRenderer.Bottom = True
		End Using
	End Sub

	''' <summary>
	''' The width item shows both the left and right guides of the reference region.
	''' </summary>
	Private Sub MenuSetWidth_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetWidth.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Left = True
			GuideRenderer.Right = True
		End Using
	End Sub

	Private Sub MenuSetVCenter_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetVCenter.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.VCenter = True
		End Using
	End Sub

	Private Sub MenuSetHCenter_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetHCenter.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.HCenter = True
		End Using
	End Sub

	''' <summary>
	''' Vertical distribution shows the upper and lower edges of the merged span the blocks are
	''' spread across.
	''' </summary>
	Private Sub MenuSetVDistribute_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetVDistribute.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Top = True
			GuideRenderer.Bottom = True
		End Using
	End Sub

	''' <summary>
	''' Horizontal distribution shows the left and right edges of the merged span.
	''' </summary>
	Private Sub MenuSetHDistribute_MouseEnter(sender As Object, e As EventArgs) Handles MenuSetHDistribute.MouseEnter
		Dim _Region As Region = CType(CType(sender, ToolStripMenuItem).Tag, Region)
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = New GuideRendererClass(_Region, Me.ContentDesigner)
			GuideRenderer.Left = True
			GuideRenderer.Right = True
		End Using
	End Sub

	Private Sub _MouseLeave(sender As Object, e As EventArgs) _
	Handles MenuSetLeft.MouseLeave, MenuSetTop.MouseLeave, MenuSetRight.MouseLeave, MenuSetBottom.MouseLeave, MenuSetVCenter.MouseLeave, MenuSetHCenter.MouseLeave, MenuSetWidth.MouseLeave, MenuSetHeight.MouseLeave, MenuSetVDistribute.MouseLeave, MenuSetHDistribute.MouseLeave
		' One handler for all ten alignment items clears the guide when the pointer leaves any of
		' them.
		Using ContentDesigner.Designer.Controller.UpdateBlock
			GuideRenderer = Nothing
		End Using
	End Sub

	Private Sub MenuDelete_Click(sender As Object, e As EventArgs) Handles MenuDelete.Click
		Me.Delete()
	End Sub

	Private Sub MenuCopy_Click(sender As Object, e As EventArgs) Handles MenuCopy.Click
		Me.Copy()
	End Sub

	Private Sub MenuCut_Click(sender As Object, e As EventArgs) Handles MenuCut.Click
		Me.Cut()
	End Sub

#End Region

	'<summary>
	'編集エリアに表示する情報
	'</summary>
	Public Function GetEditInfo() As String Implements IElementDesigner.GetEditInfo
		' Reports how many elements are selected, followed by a fixed Japanese text.
		Return ElementDescs.Count & "個の要素を選択中"
	End Function

	'<summary>
	'ヘルプエリアに表示する情報
	'</summary>
	Public Function GetHelpInfo() As String Implements IElementDesigner.GetHelpInfo
		' The help text is shown only while a move command exists; otherwise Nothing is returned.
		Return If(MoveCommand Is Nothing = False, "Ctrl押下しながら放すと要素を複製 Alt押下しながら移動で位置合わせ", Nothing)
	End Function

	'<summary>
	'編集メニューを無効化できるとき True を返します
	'</summary>
	Public Function AltMenuDisabled() As Boolean Implements IElementDesigner.AltMenuDisabled
		' Returns True while any keyboard or mouse move command is active.
		Return Me.MoveCommand Is Nothing = False
	End Function

End Class
