' Handles editing of one report element inside a content area of the designer: it draws the
' element's dashed outline, its resize and move grips and an overlap marker, turns mouse and
' arrow-key input into drag commands, and offers context-menu and double-click editing of
' expression, mock, text, comment, alignment, layout and image. Interaction state lives in
' Command. MouseDownPre or MouseDown sets it, MouseMove forwards input to it while it is set, and
' MouseUp or an arrow-key release finishes and clears it. While it is set, rendering, edit info
' and help info are delegated to it. Every change becomes a modify transaction passed through
' ContentDesigner to the designer's Commit. Each transaction is keyed by the element's current
' index in the content's "elements" array, which is looked up again on each call.
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' 帳票要素のデザインを行う
''' </summary>
Public Class ElementDesigner
    Implements IElementDesigner

    ''' <summary>
    ''' 親のコンテントコントロールコントロール
    ''' </summary>
    Public ContentDesigner As ContentDesigner


    ''' <summary>
    ''' 要素定義 webappのjson定義。
    ''' </summary>
    Public ElementDesc As Hashtable

    ''' <summary>
    ''' 現在実行中のコマンド
    ''' </summary>
    Public Command As IElementCommand = Nothing


    ''' <summary>
    ''' Each item is created once per instance and re-added to whatever ContextMenuStrip CreateMenu
    ''' receives. WithEvents lets the Handles clauses below wire their Click events. MenuOrderLast
    ''' moves the element to the end of the "elements" array and MenuOrderTop moves it to index 0.
    ''' </summary>
    Public WithEvents MenuOrderLast As New ToolStripMenuItem("最前面に移動")
    Public WithEvents MenuOrderTop As New ToolStripMenuItem("最背面に移動")
    ''' <summary>
    ''' MenuEditExpWithMock and MenuEditExp share a caption, but CreateMenu adds at most one of
    ''' them, chosen by _GetCustomEdit.
    ''' </summary>
    Public WithEvents MenuEditExpWithMock As New ToolStripMenuItem("式編集")
    Public WithEvents MenuEditExp As New ToolStripMenuItem("式編集")
    Public WithEvents MenuEditText As New ToolStripMenuItem("テキスト編集")
    Public WithEvents MenuEditComment As New ToolStripMenuItem("コメント編集")
    Public WithEvents MenuEditAlign As New ToolStripMenuItem("アライメント編集")
    Public WithEvents MenuEditLayout As New ToolStripMenuItem("位置/サイズ編集")
    Public WithEvents MenuExportImage As New ToolStripMenuItem("画像をファイルに保存")
    Public WithEvents MenuDelete As New ToolStripMenuItem("削除")
    Public WithEvents MenuCopy As New ToolStripMenuItem("コピー")
    Public WithEvents MenuCut As New ToolStripMenuItem("切り取り")


    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="contentDesigner"></param>
    ''' <param name="elementDesc"></param>
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal elementDesc As Hashtable)
        ' HasOverlappedElement excludes this element by reference identity, so elementDesc must be
        ' the same Hashtable instance that sits in the content's "elements" list.
        Me.ContentDesigner = contentDesigner
        Me.ElementDesc = elementDesc
    End Sub

    ''' <summary>
    ''' レンダリングを行う
    ''' </summary>
    ''' <param name="g"></param>
    Public Sub Render(ByVal g As Graphics) Implements IElementDesigner.Render

        ' The region is in design units. ToDisplayRect converts it to screen pixels, using the
        ' edge width as its integer argument.
        Dim elementRegion As Region = Me.GetRegion()

        ' 要素を Dash の矩形で描く
        Dim edgeWidth As Decimal = Me.ContentDesigner.Designer.GetEdgeWidth()
        ' The pen width comes from the designer's edge width. Convert.ToInt32 on a Decimal rounds
        ' half to even, so an edge width of 2.5 gives 2 in the ToDisplayRect call.
        Using elementPen As New Pen(Color.Blue, Convert.ToSingle(edgeWidth))
            elementPen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawRectangle(elementPen, Me.ContentDesigner.Designer.ToDisplayRect(elementRegion, Convert.ToInt32(edgeWidth)))
        End Using

        ' An active command replaces the grips entirely. When ElementLock is set and no command
        ' runs, only the dashed outline is drawn.
        If Me.Command IsNot Nothing Then
            ' コマンドが有る場合コマンドのレンダリング処理を呼ぶ
            Me.Command.Render(g)
        ElseIf Not Me.ContentDesigner.Designer.ElementLock Then
            ' 要素のリージョンを表すグリップを描く
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetX1GripRect(elementRegion), False, Me.GetX1Rev())
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetY1GripRect(elementRegion), False, Me.GetY1Rev())
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetX2GripRect(elementRegion), False, Me.GetX2Rev())
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetY2GripRect(elementRegion), False, Me.GetY2Rev())
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetX1Y1GripRect(elementRegion), False, Me.GetX1Rev() And Me.GetY1Rev())
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetX1Y2GripRect(elementRegion), False, Me.GetX1Rev() And Me.GetY2Rev())
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetX2Y1GripRect(elementRegion), False, Me.GetX2Rev() And Me.GetY1Rev())
            UDesigner.RenderGripRect(g, Me.ContentDesigner.GetX2Y2GripRect(elementRegion), False, Me.GetX2Rev() And Me.GetY2Rev())
            ' The move grip is always drawn unreversed, since it has no reference edge.
            UDesigner.RenderMoveGripRect(g, Me.ContentDesigner.GetMoveGripRect(elementRegion), False)
            ' HasOverlappedElement scans the whole elements list on each unlocked render, so the
            ' marker updates as soon as another element lands on the same region.
            If Me.HasOverlappedElement Then
                Me.RenderOverlapIndicate(g, Me.ContentDesigner.Designer.ToDisplayRect(elementRegion, Convert.ToInt32(edgeWidth)))
            End If
        End If

    End Sub

    ''' <summary>
    ''' 同一位置・サイズを持つ別要素が存在するか
    ''' </summary>
    Public Function HasOverlappedElement()

        ' A match needs the same "type" value and exactly equal Top, Left, Bottom and Right. An
        ' element of another type at the same place does not count. The first match returns True,
        ' and an empty list returns False.
        Dim myRegion As Region = Me.GetRegion()

        For Each element As Hashtable In CType(Me.ContentDesigner.ContentDesign.Desc("elements"), IEnumerable)
            If Not (element Is Me.ElementDesc) AndAlso element("type") = Me.ElementDesc("type") Then
                Dim elementRegion As Region = Me.ContentDesigner.GetElementRegion(element)
                If myRegion.Top = elementRegion.Top AndAlso _
                    myRegion.Left = elementRegion.Left AndAlso _
                    myRegion.Bottom = elementRegion.Bottom AndAlso _
                    myRegion.Right = elementRegion.Right Then
                    Return True
                End If
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' 要素の範囲を定義する四角形を作る
    ''' </summary>
    Public Function GetRegion() As Region
        ' The region is derived by ContentDesigner from this element's desc, so it always reflects
        ' the layout currently stored in ElementDesc.
        Return Me.ContentDesigner.GetElementRegion(ElementDesc)
    End Function


    ''' <summary>
    ''' Draws two stacked white boxes, each 8 by 10 with a dark red border. The rear one is offset
    ''' by -2,-2, and the pair sits 20 px left of and 2 px above the element's top-left corner. With
    ''' r.Left 100 and r.Top 50, the rear box starts at (78,46) and the front box at (80,48).
    ''' </summary>
    Public Sub RenderOverlapIndicate(ByVal g As Graphics, ByVal r As Rectangle)
        Dim x As Integer = r.Left - 20
        Dim y As Integer = r.Top - 2
        Dim w As Integer = 8
        Dim h As Integer = 10
        g.FillRectangle(Brushes.White, x - 2, y - 2, w, h)
        g.DrawRectangle(Pens.DarkRed, x - 2, y - 2, w, h)
        g.FillRectangle(Brushes.White, x, y, w, h)
        g.DrawRectangle(Pens.DarkRed, x, y, w, h)
    End Sub

    ''' <summary>
    ''' Starts a move when the element body is pressed. It passes False where MouseDownPre passes
    ''' True for a press on the move grip. Like every Command change here, it runs inside the
    ''' controller's UpdateBlock.
    ''' </summary>
    Public Sub MouseDown(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDown

        If Not Me.ContentDesigner.Designer.ElementLock Then
            Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                Me.Command = New ElementMoveCommand(Me, e.Location, False)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' The grips are tested in a fixed order: X1, Y1, X2, Y2, then the four corners, then the move
    ''' grip. The first hit wins, so where grip rectangles overlap, an edge grip takes precedence
    ''' over a corner. The hit test uses the raw position from e.MouseEventArgs, while each command
    ''' is built from e.Location. e.Handled is set only when a grip is hit.
    ''' </summary>
    Public Sub MouseDownPre(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDownPre

        Dim elementRegion As Region = Me.GetRegion()

        If Not Me.ContentDesigner.Designer.ElementLock Then
            If Me.ContentDesigner.GetX1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementX1MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetY1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementY1MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetX2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementX2MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetY2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementY2MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetX1Y1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementX1Y1MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetX1Y2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementX1Y2MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetX2Y1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementX2Y1MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetX2Y2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementX2Y2MoveCommand(Me, e.Location)
                    e.Handled = True
                End Using
            ElseIf Me.ContentDesigner.GetMoveGripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                    Me.Command = New ElementMoveCommand(Me, e.Location, True)
                    e.Handled = True
                End Using
            End If
        End If
    End Sub

    ''' <summary>
    ''' The command finishes its drag in its own MouseUp. Clearing it afterwards lets Render show
    ''' the grips again and lets GetEditInfo and GetHelpInfo report element info.
    ''' </summary>
    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseUp

        If Me.Command IsNot Nothing Then
            Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                Me.Command.MouseUp(e)
                Me.Command = Nothing
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Without an active command, mouse moves are ignored here.
    ''' </summary>
    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseMove
        If Me.Command IsNot Nothing Then
            Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                Me.Command.MouseMove(e)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' A double-click with Alt or Shift held is ignored, which leaves Alt+click free for switching
    ''' between overlapped elements. A double-click on a grip toggles that edge's reference flag
    ''' through DesignerUtil, given the content region. A double-click anywhere else opens the
    ''' editor that _GetCustomEdit picks. Unlike dragging, this path does not check ElementLock.
    ''' </summary>
    Public Sub MouseDoubleClick(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDoubleClick
        If Not (Me.ContentDesigner.Designer.AltKeyDown Or Me.ContentDesigner.Designer.ShiftKeyDown) Then
            Dim elementRegion As Region = Me.GetRegion()
            Dim contentRegion As Region = Me.ContentDesigner.GetRegion()
            If Me.ContentDesigner.GetX1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 左座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                ' The flag is toggled on a clone of the layout. CommitLayout then commits only if
                ' the result differs from the stored layout.
                DesignerUtil.SetX1Rev(contentRegion, newLayout, Not Me.GetX1Rev())
                Me.CommitLayout(newLayout)
            ElseIf Me.ContentDesigner.GetY1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 上座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                DesignerUtil.SetY1Rev(contentRegion, newLayout, Not Me.GetY1Rev())
                Me.CommitLayout(newLayout)
            ElseIf Me.ContentDesigner.GetX2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 右座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                DesignerUtil.SetX2Rev(contentRegion, newLayout, Not Me.GetX2Rev())
                Me.CommitLayout(newLayout)
            ElseIf Me.ContentDesigner.GetY2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 下座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                DesignerUtil.SetY2Rev(contentRegion, newLayout, Not Me.GetY2Rev())
                Me.CommitLayout(newLayout)
            ElseIf Me.ContentDesigner.GetX1Y1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 左上座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                ' A corner sets both of its edges to the same value. If both are already reversed,
                ' both are cleared; otherwise both become reversed. For example, with X1 reversed
                ' and Y1 not, rev = Not (True And False) = True, so both end up reversed.
                Dim rev As Boolean = Not (Me.GetX1Rev And Me.GetY1Rev)
                DesignerUtil.SetX1Rev(contentRegion, newLayout, rev)
                DesignerUtil.SetY1Rev(contentRegion, newLayout, rev)
                Me.CommitLayout(newLayout)
            ElseIf Me.ContentDesigner.GetX2Y1GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 右上座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                Dim rev As Boolean = Not (Me.GetX2Rev And Me.GetY1Rev)
                DesignerUtil.SetX2Rev(contentRegion, newLayout, rev)
                DesignerUtil.SetY1Rev(contentRegion, newLayout, rev)
                Me.CommitLayout(newLayout)
            ElseIf Me.ContentDesigner.GetX1Y2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 左下座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                Dim rev As Boolean = Not (Me.GetX1Rev And Me.GetY2Rev)
                DesignerUtil.SetX1Rev(contentRegion, newLayout, rev)
                DesignerUtil.SetY2Rev(contentRegion, newLayout, rev)
                Me.CommitLayout(newLayout)
            ElseIf Me.ContentDesigner.GetX2Y2GripRect(elementRegion).Contains(e.MouseEventArgs.Location) Then
                ' 右下座標基準
                Dim newLayout As Hashtable = Me.CloneLayout()
                Dim rev As Boolean = Not (Me.GetX2Rev And Me.GetY2Rev)
                DesignerUtil.SetX2Rev(contentRegion, newLayout, rev)
                DesignerUtil.SetY2Rev(contentRegion, newLayout, rev)
                Me.CommitLayout(newLayout)
            Else
                ' The element type definition is looked up from the element's "type" string. A
                ' type with none of the editable properties does nothing.
                Select Case Me._GetCustomEdit(ContentDesigner.Designer.Controller.Env.GetElementType(Convert.ToString(Me.ElementDesc("type"))))
                    Case ECustomEdit.EXP_WITH_MOCK
                        Me.EditExpWithMock()
                    Case ECustomEdit.EXP
                        Me.EditExp()
                    Case ECustomEdit.TEXT
                        Me.EditText()
                    Case Else
                        ' nop
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arrow keys move the element only when it is unlocked and BufferInvalid is False. The first
    ''' press creates an ElementMoveOnKeyCommand, and later presses reuse it, so steps accumulate
    ''' until KeyUp. If a mouse command is active, the TypeOf check fails and arrow keys do nothing.
    ''' </summary>
    Public Sub KeyDown(ByVal e As KeyEventArgs) Implements IElementDesigner.KeyDown
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                If Not Me.ContentDesigner.Designer.ElementLock AndAlso Not Me.ContentDesigner.Designer.BufferInvalid Then
                    If Me.Command Is Nothing Then
                        Me.Command = New ElementMoveOnKeyCommand(Me)
                    End If
                    If TypeOf Me.Command Is ElementMoveOnKeyCommand Then
                        Dim keyCommand As ElementMoveOnKeyCommand = CType(Me.Command, ElementMoveOnKeyCommand)
                        Dim gx As Single = 0.0!
                        Dim gy As Single = 0.0!
                        Dim d As Single = 0.0!
                        ' This is the fallback step per press when no grid is set: 1.0 for mm, 0.5
                        ' for line and 0.01 for chr. Any other unit leaves d at 0.
                        Dim unit As Report.EScaleUnit = Me.ContentDesigner.Designer.GetScaleUnit()
                        Select Case unit
                            Case Report.EScaleUnit.mm
                                d = 1.0
                            Case Report.EScaleUnit.line
                                d = 0.5
                            Case Report.EScaleUnit.chr
                                d = 0.01
                        End Select
                        Select Case e.KeyCode
                            Case Keys.Up
                                ' A nonzero grid size overrides the unit step. With GridY 2.5,
                                ' each Up press moves the element by -2.5. With GridY 0 and unit
                                ' mm, the step is -1.0.
                                If Me.ContentDesigner.Designer.GridY <> 0 Then
                                    gy = -Me.ContentDesigner.Designer.GridY
                                Else
                                    gy = -d
                                End If
                            Case Keys.Down
                                If Me.ContentDesigner.Designer.GridY <> 0 Then
                                    gy = Me.ContentDesigner.Designer.GridY
                                Else
                                    gy = d
                                End If
                            Case Keys.Left
                                If Me.ContentDesigner.Designer.GridX <> 0 Then
                                    gx = -Me.ContentDesigner.Designer.GridX
                                Else
                                    gx = -d
                                End If
                            Case Keys.Right
                                If Me.ContentDesigner.Designer.GridX <> 0 Then
                                    gx = Me.ContentDesigner.Designer.GridX
                                Else
                                    gx = d
                                End If
                            Case Else
                                ' nop
                        End Select
                        Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                            ' The command is given its current offset plus this press's step, so
                            ' repeated presses add up. For example, three Right presses with d = 1
                            ' produce 1, 2 and then 3.
                            keyCommand.Update(keyCommand.Dx + gx, keyCommand.Dy + gy)
                        End Using
                    End If
                End If
            Case Keys.Delete
                ' The Delete key removes the element at once through an array-level modify. Unlike
                ' the arrow keys, it is not blocked by ElementLock.
                Me.Commit(GetModify(New ModifyArrayRemoveItem("elements", Me.GetElementIndex)))
        End Select
    End Sub

    ''' <summary>
    ''' Releasing any arrow key ends the keyboard move, even if another arrow key is still held.
    ''' Only a command that actually changed something is committed, and Command is cleared either
    ''' way.
    ''' </summary>
    Public Sub KeyUp(ByVal e As KeyEventArgs) Implements IElementDesigner.KeyUp
        Select Case e.KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                If TypeOf Me.Command Is ElementMoveOnKeyCommand Then
                    Dim moveCommand As ElementMoveOnKeyCommand = CType(Me.Command, ElementMoveOnKeyCommand)
                    Using Me.ContentDesigner.Designer.Controller.UpdateBlock
                        If moveCommand.IsUpdated Then
                            moveCommand.Commit()
                        End If
                        Me.Command = Nothing
                    End Using
                End If
            Case Else
                ' nop
        End Select
    End Sub


    ''' <summary>
    ''' レイアウトをクローンする
    ''' </summary>
    Public Function CloneLayout() As Hashtable
        ' The layout is cloned so that edits do not touch ElementDesc before they are committed,
        ' and CommitLayout can compare against the original. A missing layout becomes an empty
        ' Hashtable, which the DesignerUtil setters then fill.
        Dim layout As Hashtable = DesignerUtil.CloneDesc(Me.ElementDesc("layout"))
        If layout Is Nothing Then
            layout = New Hashtable
        End If
        Return layout
    End Function

    ''' <summary>
    ''' ポジション基準座標X1を取得
    ''' </summary>
    Public Function GetX1Rev() As Boolean
        ' Each of these getters reads one reference flag from the stored layout, not from a clone,
        ' so it reflects the last committed state.
        Return DesignerUtil.GetX1Rev(CType(Me.ElementDesc("layout"), Hashtable))
    End Function

    ''' <summary>
    ''' ポジション基準座標Y1を取得
    ''' </summary>
    Public Function GetY1Rev() As Boolean
        Return DesignerUtil.GetY1Rev(CType(Me.ElementDesc("layout"), Hashtable))
    End Function

    ''' <summary>
    ''' ポジション基準座標X2を取得
    ''' </summary>
    Public Function GetX2Rev() As Boolean
        Return DesignerUtil.GetX2Rev(CType(Me.ElementDesc("layout"), Hashtable))
    End Function

    ''' <summary>
    ''' ポジション基準座標Y2を取得
    ''' </summary>
    Public Function GetY2Rev() As Boolean
        Return DesignerUtil.GetY2Rev(CType(Me.ElementDesc("layout"), Hashtable))
    End Function

    ''' <summary>
    ''' 右メニューを表示
    ''' </summary>
    Public Sub CreateMenu(ByVal menu As ContextMenuStrip, ByVal element As Hashtable) Implements IElementDesigner.CreateMenu

        ' The menu is built on each call. It holds the order items, at most one editor item, align
        ' only when the type defines both halign and valign, and image export only when the type
        ' defines image and this element has an "image" key. Layout, comment, delete, copy and cut
        ' are always added.
        menu.Items.Add(MenuOrderLast)
        menu.Items.Add(MenuOrderTop)
        menu.Items.Add(New ToolStripSeparator())

        Dim elementDef As Hashtable = Me.ContentDesigner.Designer.Controller.Env.GetElementType(Convert.ToString(Me.ElementDesc("type")))
        Dim customEditMode As ECustomEdit = _GetCustomEdit(elementDef)
        Select Case customEditMode
            Case ECustomEdit.EXP_WITH_MOCK
                menu.Items.Add(MenuEditExpWithMock)
            Case ECustomEdit.EXP
                menu.Items.Add(MenuEditExp)
            Case ECustomEdit.TEXT
                menu.Items.Add(MenuEditText)
            Case Else
                ' nop
        End Select

        Dim hasHAlign As Boolean = False
        Dim hasVAlign As Boolean = False
        Dim hasImage As Boolean = False
        ' The property list of the element type decides which items appear. Values on the element
        ' itself are checked only for "image".
        For Each prop As Hashtable In CType(elementDef("properties"), IEnumerable)
            If prop("key").Equals("halign") Then
                hasHAlign = True
            End If
            If prop("key").Equals("valign") Then
                hasVAlign = True
            End If
            If prop("key").Equals("image") AndAlso Me.ElementDesc.ContainsKey("image") Then
                hasImage = True
            End If
        Next


        If hasHAlign And hasVAlign Then
            menu.Items.Add(MenuEditAlign)
        End If

        If hasImage Then
            menu.Items.Add(MenuExportImage)
        End If

        menu.Items.Add(MenuEditLayout)
        menu.Items.Add(MenuEditComment)

        menu.Items.Add(New ToolStripSeparator())
        menu.Items.Add(MenuDelete)
        menu.Items.Add(MenuCopy)
        menu.Items.Add(MenuCut)


    End Sub

    Private Sub MenuOrderLast_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuOrderLast.Click
        ' The target index is the last position in the list. With 5 elements, the element moves to
        ' index 4.
        Me.Commit(GetModify(New ModifyArrayMoveItem("elements", Me.GetElementIndex, Me.ContentDesigner.ContentDesign.Desc("elements").Count - 1)))
    End Sub

    Private Sub MenuOrderTop_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuOrderTop.Click
        ' The element moves to the front of the "elements" array, at index 0.
        Me.Commit(GetModify(New ModifyArrayMoveItem("elements", Me.GetElementIndex, 0)))
    End Sub

    Private Sub MenuEditExpWithMock_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuEditExpWithMock.Click
        Me.EditExpWithMock()
    End Sub

    Private Sub MenuEditExp_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuEditExp.Click
        Me.EditExp()
    End Sub

    Private Sub MenuEditText_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuEditText.Click
        Me.EditText()
    End Sub

    Private Sub MenuEditLayout_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuEditLayout.Click
        Me.EditLayout()
    End Sub

    Private Sub MenuEditComment_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuEditComment.Click
        Me.EditComment()
    End Sub

    Private Sub MenuEditAlign_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuEditAlign.Click
        Me.EditAlign()
    End Sub

    Private Sub MenuExportImage_Click(ByVal sender As Object, _
        ByVal e As EventArgs) Handles MenuExportImage.Click
        Me.ExportImage()
    End Sub

    Private Sub MenuDelete_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuDelete.Click
        Me.Delete()
    End Sub

    Private Sub MenuCopy_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuCopy.Click
        Me.Copy()
    End Sub

    Private Sub MenuCut_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles MenuCut.Click
        Me.Cut()
    End Sub

    Public Sub EditExpWithMock()
        ' The page context gives the dialog the controller and the whole content design. Mock and
        ' exp are committed in one transaction, so they change together in a single Commit. A
        ' Nothing Result leaves the design untouched.
        Dim pageContext As New EditPageContext(Me.ContentDesigner.Designer.Controller, Me.ContentDesigner.ContentDesign)
        Using Me.ContentDesigner.Designer.Controller.DialogBlock
            Dim frmEditExpWithMock As New FrmEditExpWithMock(CType(Me.ElementDesc("exp"), String), CType(Me.ElementDesc("mock"), String), pageContext)
            frmEditExpWithMock.ShowDialog()
            If frmEditExpWithMock.Result IsNot Nothing Then
                Dim trans As New ModifyTransaction
                trans.Modifies.Add(Me.GetModify("mock", frmEditExpWithMock.Result.Mock))
                trans.Modifies.Add(Me.GetModify("exp", frmEditExpWithMock.Result.Exp))
                Me.Commit(trans)
            End If
            frmEditExpWithMock.Dispose()
            frmEditExpWithMock = Nothing
        End Using
    End Sub


    Public Sub EditExp()
        Dim pageContext As New EditPageContext(Me.ContentDesigner.Designer.Controller, Me.ContentDesigner.ContentDesign)
        Using Me.ContentDesigner.Designer.Controller.DialogBlock
            ' Only "exp" is edited here. A Nothing Result commits nothing.
            Dim frmEditExp As New FrmEditExp(CType(Me.ElementDesc("exp"), String), pageContext)
            frmEditExp.ShowDialog()
            If frmEditExp.Result IsNot Nothing Then
                Me.Commit(Me.GetModify("exp", frmEditExp.Result.Exp))
            End If
            frmEditExp.Dispose()
            frmEditExp = Nothing
        End Using
    End Sub

    Public Sub EditText()
        Dim pageContext As New EditPageContext(Me.ContentDesigner.Designer.Controller, Me.ContentDesigner.ContentDesign)
        Using Me.ContentDesigner.Designer.Controller.DialogBlock
            ' The designer setting's ImeControl value is passed to the text dialog along with the
            ' current text.
            Dim frmEditText As New FrmEditText(CType(Me.ElementDesc("text"), String), Me.ContentDesigner.Designer.Controller.Env.DesignerSetting.ImeControl, pageContext)
            frmEditText.ShowDialog()
            If frmEditText.Result IsNot Nothing Then
                Me.Commit(Me.GetModify("text", frmEditText.Result.Text))
            End If
            frmEditText.Dispose()
            frmEditText = Nothing
        End Using
    End Sub

    ''' <summary>
    ''' 位置/サイズを変更
    ''' </summary>
    Public Sub EditLayout()
        ' The layout form receives this designer itself, so applying any change is left to that
        ' form. This path does not enter DialogBlock.
        Dim f As New FmEditLayout(Me)
        f.ShowDialog()
    End Sub

    Public Sub EditComment()
        Dim pageContext As New EditPageContext(Me.ContentDesigner.Designer.Controller, Me.ContentDesigner.ContentDesign)
        Using Me.ContentDesigner.Designer.Controller.DialogBlock
            ' The comment dialog receives the current comment and the ImeControl setting, but no
            ' page context.
            Dim frmEditComment As New FrmEditComment(CType(Me.ElementDesc("comment"), String), Me.ContentDesigner.Designer.Controller.Env.DesignerSetting.ImeControl)
            frmEditComment.ShowDialog()
            If frmEditComment.Result IsNot Nothing Then
                Me.Commit(Me.GetModify("comment", frmEditComment.Result.Comment))
            End If
            frmEditComment.Dispose()
            frmEditComment = Nothing
        End Using
    End Sub

    Public Sub EditAlign()
        Using Me.ContentDesigner.Designer.Controller.DialogBlock
            ' The dialog receives the whole ElementDesc. Valign and halign are committed together
            ' in one transaction.
            Dim frmEditAlign As New FrmEditAlign(Me.ElementDesc)
            frmEditAlign.ShowDialog()
            If frmEditAlign.Result IsNot Nothing Then
                Dim trans As New ModifyTransaction
                trans.Modifies.Add(Me.GetModify("valign", frmEditAlign.Result.VAlign))
                trans.Modifies.Add(Me.GetModify("halign", frmEditAlign.Result.HAlign))
                Me.Commit(trans)
            End If
            frmEditAlign.Dispose()
        End Using
    End Sub

    ''' <summary>
    ''' 画像をダイアログでファイルに保存
    ''' </summary>
    Public Sub ExportImage()
        ' LeaveEdit runs before the image is read. The save dialog's filter is limited to the
        ' image's own format: PNG, BMP, GIF or JPEG. Any other format shows an error and returns
        ' before the dialog opens.
        Dim controller As Controller = Me.ContentDesigner.Designer.Controller
        controller.LeaveEdit()
        Dim image As Image = controller.Env.ReportDesign.GetImage(Me.ElementDesc, "image")
        If image Is Nothing Then
            MessageBox.Show("画像が設定されていません")
            Return
        End If
        Dim d As New SaveFileDialog
        d.AddExtension = True
        If image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Png) Then
            d.Filter = "PNGファイル(*.png)|*.png"
        ElseIf image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Bmp) Then
            d.Filter = "BMPファイル(*.bmp)|*.bmp"
        ElseIf image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Gif) Then
            d.Filter = "GIFファイル(*.gif)|*.gif"
        ElseIf image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Jpeg) Then
            d.Filter = "JPEGファイル(*.jpeg)|*.jpeg"
        Else
            MessageBox.Show("画像の形式が不正です")
            d.Dispose()
            Return
        End If
        d.InitialDirectory = controller.Env.ImageDirectory
        If d.ShowDialog() = DialogResult.OK Then
            Try
                image.Save(d.FileName)
                ' The image directory is remembered only after a successful save, so the next
                ' export starts in that folder.
                controller.Env.ImageDirectory = IO.Path.GetDirectoryName(d.FileName)
                MessageBox.Show(d.FileName & "を保存しました", "確認")
            Catch ex As Exception
                MessageBox.Show(d.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        d.Dispose()
        d = Nothing
    End Sub

    Public Sub Delete()
        ' The element is removed by its current index through an array-level modify on "elements".
        Me.Commit(GetModify(New ModifyArrayRemoveItem("elements", Me.GetElementIndex)))
    End Sub

    Public Sub Copy()
        ' The clipboard gets JSON built from the desc and the current region. The designer's edit
        ' menu is refreshed afterwards so that it sees the new clipboard content.
        Clipboard.SetText(DesignerUtil.ElementToJson(Me.ElementDesc, Me.GetRegion()))
        Me.ContentDesigner.Designer.Controller.FmDesigner.UpdateEditMenu()
    End Sub

    Public Sub Cut()
        ' Copy must run first, because it reads this element's desc and region, and Delete then
        ' removes the element from the content.
        Me.Copy()
        Me.Delete()
    End Sub


    Public Sub Commit(ByVal trans As IModifyTransaction)
        ' Every change made here passes through this method to the designer's Commit.
        Me.ContentDesigner.Designer.Commit(trans)
    End Sub

    Public Sub CommitLayout(ByVal layout As Hashtable)
        ' An unchanged layout, such as a toggle that leaves the flags as they were, produces no
        ' transaction.
        If Not DesignerUtil.DescEq(Me.ElementDesc("layout"), layout) Then
            Me.Commit(Me.GetModify("layout", layout))
        End If
    End Sub

    Public Function GetModify(ByVal propertyKey As String, ByVal value As Object) As IModifyTransaction
        ' This is a property-level change. The index is recomputed at call time, so it follows any
        ' earlier reordering.
        Return Me.ContentDesigner.GetElementModify(Me.GetElementIndex, propertyKey, value)
    End Function

    Public Function GetModify(ByVal innerModify As IInnerModify) As IModifyTransaction
        ' Array-level changes such as remove or move are wrapped in a ModifyContent for this
        ' content design.
        Return New ModifyContent(Me.ContentDesigner.ContentDesign, innerModify)
    End Function

    Public Function GetElementIndex() As Integer
        ' The index is derived from ElementDesc at each call, not cached, so it stays correct
        ' after elements are reordered or removed.
        Return Me.ContentDesigner.GetElementIndex(Me.ElementDesc)
    End Function

    Public Function GetElementKey() As ObjectPicker
        Return Me.ContentDesigner.GetElementKey(Me.GetElementIndex())
    End Function

    ''' <summary>
    ''' 編集情報取得
    ''' </summary>
    Public Function GetEditInfo() As String Implements IElementDesigner.GetEditInfo
        ' Without a command, the text is the layout info and the size of the current region,
        ' joined by " | ".
        If Me.Command IsNot Nothing Then
            ' コマンド実行中。コマンドの情報表示
            Return Me.Command.GetEditInfo()
        End If
        Return ContentDesigner.GetLayoutInfo(CType(Me.ElementDesc("layout"), Hashtable)) & " | " & Me.ContentDesigner.Designer.GetSizeInfo(Me.GetRegion())
    End Function

    ''' <summary>
    ''' 操作情報取得
    ''' </summary>
    Public Function GetHelpInfo() As String Implements IElementDesigner.GetHelpInfo
        ' The help text is built from a base hint, an edit hint chosen by _GetCustomEdit and
        ' worded by the Translate setting, and a fixed trailing hint. An active command supplies
        ' its own text instead.
        If Me.Command IsNot Nothing Then
            ' コマンド実行中。コマンドの情報表示
            Return Me.Command.GetHelpInfo()
        End If
        Dim helpInfo As String = "ESCで要素選択解除  "
        Select Case _GetCustomEdit(Me.ContentDesigner.Designer.Controller.Env.GetElementType(Convert.ToString(Me.ElementDesc("type"))))
            Case ECustomEdit.EXP, ECustomEdit.EXP_WITH_MOCK
                If Me.ContentDesigner.Designer.Controller.Env.DesignerSetting.Translate Then
                    helpInfo &= "ダブルクリックで式編集  "
                Else
                    helpInfo &= "ダブルクリックでexp編集  "
                End If
            Case ECustomEdit.TEXT
                If Me.ContentDesigner.Designer.Controller.Env.DesignerSetting.Translate Then
                    helpInfo &= "ダブルクリックでテキスト編集  "
                Else
                    helpInfo &= "ダブルクリックでtext編集  "
                End If
            Case Else
                ' nop
        End Select
        helpInfo &= "Alt+クリックで重なっている要素を選択切替　□をダブルクリックで基準反転"
        Return helpInfo
    End Function

    Public Function AltMenuDisabled() As Boolean Implements IElementDesigner.AltMenuDisabled
        ' The Alt menu is disabled exactly while a command is in progress.
        Return Me.Command IsNot Nothing
    End Function


    ''' <summary>
    ''' This is the editor a double-click or the context menu opens, as chosen by _GetCustomEdit.
    ''' </summary>
    Public Enum ECustomEdit
        NONE
        EXP_WITH_MOCK
        EXP
        TEXT
    End Enum

    ''' <summary>
    ''' The method scans the type's properties and ranks the result EXP_WITH_MOCK, then EXP, then
    ''' TEXT, then NONE. "mock" counts when its type is absent or "string". For example,
    ''' exp(expression) with an untyped mock gives EXP_WITH_MOCK, exp with text gives EXP, and text
    ''' alone gives TEXT. Being Shared, it works from a type definition alone.
    ''' </summary>
    Public Shared Function _GetCustomEdit(ByVal elementDef As Hashtable) As ECustomEdit
        Dim hasText As Boolean = False
        Dim hasExp As Boolean = False
        Dim hasMock As Boolean = False
        For Each prop As Hashtable In CType(elementDef("properties"), IEnumerable)
            If prop("key") = "text" And (prop("type") = "text" Or prop("type") = "text") Then
                hasText = True
            End If
            If prop("key") = "exp" And prop("type") = "expression" Then
                hasExp = True
            End If
            If prop("key") = "mock" And (Not prop.ContainsKey("type") Or prop("type") = "string") Then
                hasMock = True
            End If
        Next
        If hasExp And hasMock Then
            Return ECustomEdit.EXP_WITH_MOCK
        ElseIf hasExp Then
            Return ECustomEdit.EXP
        ElseIf hasText Then
            Return ECustomEdit.TEXT
        End If
        Return ECustomEdit.NONE
    End Function

End Class
