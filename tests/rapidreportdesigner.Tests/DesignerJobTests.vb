Imports System.IO
Imports rapidreport.designer
Imports jp.co.systembase.report.component
Imports Xunit

''' <summary>
''' The designer's jobs through its Controller and the classes behind its menus: new, save and open,
''' the component tree, the canvas, undo and redo, and the tour.
''' </summary>
Public Class DesignerJobTests

    <Fact>
    Public Sub SaveAndOpenKeepTheDesignAndTheTrialMarkStaysInTheFileOnly()
        Using f As New DesignerFixture()
            f.Design.Desc("caption") = "名簿"
            Dim file As String = Path.Combine(f.Dir, "a.rrpt")
            f.Controller.SaveAs(file)
            Assert.Equal(file, f.Controller.Env.ReportFilePath)
            ' Trial edition: the saved file carries the watermark element, the design in memory not.
            Assert.Contains("__trial__", IO.File.ReadAllText(file))
            Assert.Null(f.Design.GroupDesign.ContentDesigns(0).Desc("elements"))

            f.Controller.NewReport()
            Assert.Null(f.Design.Desc("caption"))
            f.Controller.Load(systembase.common.Json.MJson.MakeHash(file), file)
            Assert.Equal("名簿", f.Design.Desc("caption"))
            Assert.Null(f.Design.GroupDesign.ContentDesigns(0).Desc("elements"))
            ' The file opens through the report library as the programs that print with it do.
            Dim report As New jp.co.systembase.report.Report(jp.co.systembase.json.Json.Read(file))
            report.Fill(jp.co.systembase.report.data.DummyDataSource.GetInstance())
            Assert.Single(report.GetPages())
        End Using
    End Sub

    ''' <summary>The desc as text with its keys in order, so that two descs can be compared.</summary>
    Private Shared Function Canon(ByVal o As Object) As String
        If TypeOf o Is Hashtable Then
            Dim h As Hashtable = o
            Return "{" & String.Join(",", h.Keys.Cast(Of String).OrderBy(Function(k) k, StringComparer.Ordinal).Select(Function(k) k & ":" & Canon(h(k)))) & "}"
        ElseIf TypeOf o Is ArrayList Then
            Return "[" & String.Join(",", CType(o, ArrayList).Cast(Of Object).Select(Function(x) Canon(x))) & "]"
        End If
        Return If(o Is Nothing, "null", Convert.ToString(o, Globalization.CultureInfo.InvariantCulture))
    End Function

    <Fact>
    Public Sub EveryTreeModifyIsUndoneToTheStartAndRedoneToTheEnd()
        Using f As New DesignerFixture()
            Dim start As String = Canon(f.Design.Desc)
            Dim tree As UComponentTree = f.Controller.ComponentTree
            Dim root As Func(Of UGroupNode) = Function() tree.GetReportNode().GetGroupNode()
            root().AddContent()
            root().GetContentNode(1).AddGroup()
            root().GetContentNode(1).InsertGroup()
            root().GetContentNode(0).AddSubContent()
            root().GetContentNode(0).AddSubContent()
            Call New ContentNodes(root().GetContentNode(0)).SubContentNodes(1).MoveSubContent(0)
            Call New ContentNodes(root().GetContentNode(0)).SubContentNodes(0).RemoveSubContent()
            root().MoveContent(0, 1)
            tree.Commit(New ModifyReportInsertGroup())
            Dim inner As UGroupNode = root().GetContentNode(0).GetGroupNode().GetContentNode(0).GetGroupNode()
            inner.Ascend()
            root().GetContentNode(0).GetGroupNode().GetContentNode(0).GetGroupNode().AddContent()
            root().RemoveContentPreserve(0)
            root().AddContent()
            root().RemoveContent(1)
            Dim finish As String = Canon(f.Design.Desc)
            Assert.NotEqual(start, finish)
            Assert.Equal(f.Design.GroupDesign.ContentDesigns.Count, root().GetContentCount())

            f.Controller.UndoAll()
            Assert.Equal(start, Canon(f.Design.Desc))
            Assert.Equal(1, root().GetContentCount())
            f.Controller.RedoAll()
            Assert.Equal(finish, Canon(f.Design.Desc))
            ' Step by step, each undo is redone to the same design.
            For i As Integer = 1 To 14
                f.Controller.Undo()
            Next
            For i As Integer = 1 To 14
                f.Controller.Redo()
            Next
            Assert.Equal(finish, Canon(f.Design.Desc))
        End Using
    End Sub

    <Fact>
    Public Sub CanvasAddsAnElementAndMovesAContentSizeGrip()
        Using f As New DesignerFixture()
            Dim content As ContentDesign = f.Design.GroupDesign.ContentDesigns(0)
            f.Controller.SelectContent(content)
            Dim cd As ContentDesigner = CType(f.Controller.Designer.ComponentDesigner, ContentDesigner)
            Dim add As New AddElementDesigner(cd, "text")
            add.WorkingRegion = New Region(10, 20, 30, 120)
            add.AddElement()
            Dim el As Hashtable = CType(f.Design.GroupDesign.ContentDesigns(0).Desc("elements"), ArrayList)(0)
            Assert.Equal("text", el("type"))
            Assert.Equal(20D, CDec(el("layout")("x1")))
            Assert.Equal(30D, CDec(el("layout")("y2")))

            ' Cut takes the element away through the clipboard, and paste puts it back where it was.
            f.Controller.SelectElement(f.Design.GroupDesign.ContentDesigns(0), el)
            cd = CType(f.Controller.Designer.ComponentDesigner, ContentDesigner)
            CType(cd.ElementDesigner, ElementDesigner).Cut()
            Assert.Null(f.Design.GroupDesign.ContentDesigns(0).Desc("elements"))
            cd = CType(f.Controller.Designer.ComponentDesigner, ContentDesigner)
            cd.Paste(New PointF(20, 10))
            el = CType(f.Design.GroupDesign.ContentDesigns(0).Desc("elements"), ArrayList)(0)
            Assert.Equal("text", el("type"))
            Assert.Equal(20D, CDec(el("layout")("x1")))

            ' A size drag of the content commits its new "initial" height, snapped to the grid.
            f.Controller.SelectContent(f.Design.GroupDesign.ContentDesigns(0))
            cd = CType(f.Controller.Designer.ComponentDesigner, ContentDesigner)
            Dim cmd As New ContentSizeMoveCommand(cd, New PointF(0, 0))
            Dim top As Decimal = cd.GetRegion().Top
            cmd.MouseMove(New DesignerMouseEventArgs With {.Location = New PointF(0, CSng(-cd.GetRegion().GetHeight() + 101))})
            cmd.MouseUp(New DesignerMouseEventArgs With {.MouseEventArgs = New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)})
            Assert.Equal(100D, CDec(f.Design.GroupDesign.ContentDesigns(0).Desc("size")("initial")))
            Assert.Equal(top + 100, f.Controller.Designer.GetContentRegion(f.Design.GroupDesign.ContentDesigns(0)).Bottom)

            ' A group in the content moves by its location grip; the canvas lays it out there.
            f.Controller.ComponentTree.GetReportNode().GetGroupNode().GetContentNode(0).AddGroup()
            f.Controller.SelectGroup(f.Design.GroupDesign.ContentDesigns(0).GroupDesign)
            Dim gd As GroupDesigner = CType(f.Controller.Designer.ComponentDesigner, GroupDesigner)
            Dim move As New GroupLocationMoveCommand(gd, New PointF(0, 0))
            move.MouseMove(New DesignerMouseEventArgs With {.Location = New PointF(31, 19)})
            move.MouseUp(New DesignerMouseEventArgs With {.Location = New PointF(31, 19)})
            Dim inner As jp.co.systembase.report.component.GroupDesign = f.Design.GroupDesign.ContentDesigns(0).GroupDesign
            Assert.Equal(30D, CDec(inner.Layout.Desc("x")))
            Assert.Equal(20D, CDec(inner.Layout.Desc("y")))
            Assert.Equal(top + 20, f.Controller.Designer.GetGroupRegion(inner).Top)

            ' A sub content's right edge is dragged, snapped to the grid, and kept from the base's left.
            f.Controller.ComponentTree.GetReportNode().GetGroupNode().GetContentNode(0).AddSubContent()
            Dim subContent As ContentDesign = f.Design.GroupDesign.ContentDesigns(0).SubContentDesigns(0)
            f.Controller.SelectContent(subContent)
            cd = CType(f.Controller.Designer.ComponentDesigner, ContentDesigner)
            Dim width As Decimal = cd.GetRegion().GetWidth()
            Dim edge As New SubContentX2MoveCommand(cd, New PointF(0, 0))
            edge.MouseMove(New DesignerMouseEventArgs With {.Location = New PointF(-41, 0)})
            edge.MouseUp(New DesignerMouseEventArgs With {.Location = New PointF(-41, 0)})
            subContent = f.Design.GroupDesign.ContentDesigns(0).SubContentDesigns(0)
            Assert.Equal(Math.Round((width - 41) / 5) * 5, CDec(subContent.Desc("layout")("x2")))
        End Using
    End Sub

    <Fact>
    Public Sub CanvasDrawsATextInsideItsBoxAtTheMarginAndZoom()
        Using f As New DesignerFixture()
            f.Controller.Load(New Hashtable From {
                {"paper", New Hashtable From {{"margin", New Hashtable From {{"top", 60}, {"left", 60}}}}},
                {"group", New Hashtable From {{"contents", New ArrayList From {New Hashtable From {{"elements", New ArrayList From {
                    New Hashtable From {{"type", "text"}, {"text", "HH"}, {"font", New Hashtable From {{"size", 20}}},
                        {"layout", New Hashtable From {{"x1", 10}, {"y1", 10}, {"x2", 110}, {"y2", 40}}}}}}}}}}}}, Nothing)
            f.Controller.Designer.Zoom = 1.5D
            f.Controller.Designer.UpdateBuffer()
            Dim page As Bitmap = f.Controller.Designer.PageBuffer
            ' The box in the buffer's pixels: points from the paper's corner, in pixels at the zoom.
            Dim k As Double = f.Controller.Designer.ToPixelX(72) / 72 * 1.5
            Dim top As Double = f.Controller.Designer.GetContentRegion(f.Design.GroupDesign.ContentDesigns(0)).Top
            Dim box As New RectangleF(CSng((60 + 10) * k), CSng((60 + top + 10) * k), CSng(100 * k), CSng(30 * k))
            Dim ink As New List(Of Point)
            For y As Integer = 0 To page.Height - 1
                For x As Integer = 0 To page.Width - 1
                    Dim c As Color = page.GetPixel(x, y)
                    If c.R < 100 AndAlso c.G < 100 AndAlso c.B < 100 Then ink.Add(New Point(x, y))
                Next
            Next
            Assert.NotEmpty(ink)
            box.Inflate(1, 1)
            Assert.All(ink, Sub(p) Assert.True(box.Contains(p), p.ToString() & " outside " & box.ToString()))
            ' At its own size: the H of a 20 pt font is about 14-15 pt tall, not a third more.
            Assert.InRange((ink.Max(Function(p) p.Y) - ink.Min(Function(p) p.Y) + 1) / k, 13.0, 16.5)
        End Using
    End Sub

    <Fact>
    Public Sub TourSavesTheUndoHistoryAndReplaysIt()
        Using f As New DesignerFixture()
            f.Controller.ComponentTree.GetReportNode().GetGroupNode().AddContent()
            f.Controller.ComponentTree.GetReportNode().GetGroupNode().AddContent()
            Dim file As String = Path.Combine(f.Dir, "t.json")
            f.Controller.SaveTour(file)

            f.Controller.NewReport()
            Assert.Single(f.Design.GroupDesign.ContentDesigns)
            f.Controller.LoadTour(systembase.common.Json.MJson.MakeHash(file), file)
            f.Controller.RedoAll()
            Assert.Equal(3, f.Design.GroupDesign.ContentDesigns.Count)
            f.Controller.ReturnToSavePoint()
            Assert.Single(f.Design.GroupDesign.ContentDesigns)

            ' One step back from the end and an edit there: "return to tour" puts the last step back.
            f.Controller.RedoAll()
            f.Controller.Undo()
            f.Controller.ComponentTree.GetReportNode().GetGroupNode().RemoveContent(1)
            Assert.Single(f.Design.GroupDesign.ContentDesigns)
            Assert.True(f.Form.MnReturnToTour.Enabled)
            f.Form.MnReturnToTour.PerformClick()
            f.Controller.Redo()
            Assert.Equal(3, f.Design.GroupDesign.ContentDesigns.Count)

            ' A group moved up one level is replayed as that move.
            f.Controller.NewReport()
            Dim root As Func(Of UGroupNode) = Function() f.Controller.ComponentTree.GetReportNode().GetGroupNode()
            root().GetContentNode(0).AddGroup()
            root().GetContentNode(0).GetGroupNode().AddContent()
            root().GetContentNode(0).GetGroupNode().Ascend()
            Assert.Equal(2, f.Design.GroupDesign.ContentDesigns.Count)
            Dim ascended As String = Canon(f.Design.Desc("group"))
            f.Controller.SaveTour(file)
            f.Controller.NewReport()
            f.Controller.LoadTour(systembase.common.Json.MJson.MakeHash(file), file)
            f.Controller.RedoAll()
            Assert.Equal(ascended, Canon(f.Design.Desc("group")))
        End Using
    End Sub

    <Fact>
    Public Sub SaveThatCannotWriteTheReportReportsFailureSoTheCloseStops()
        Using f As New DesignerFixture()
            Dim file As String = Path.Combine(f.Dir, "a.rrpt")
            f.Controller.SaveAs(file)
            f.DismissMessageBoxes()
            ' Another holder keeps the file without sharing, so the save's write throws; a True here
            ' would let the save prompt go on to close the window and lose the changes.
            Using New FileStream(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                Assert.False(f.Form.SaveReport())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub EscapeOnTheDesignDataSavePromptStopsTheClose()
        Using f As New DesignerFixture()
            f.Controller.Env.PreviewDataModified = True
            Dim escaped As Boolean = False
            Dim t As New Timer() With {.Interval = 300}
            AddHandler t.Tick, Sub()
                                   For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If TypeOf frm Is FmConfirmSave AndAlso Not escaped Then
                                           escaped = True
                                           ' Escape reaches a button of the prompt as the window system delivers a key (SendKeys
                                           ' needs a window manager, which xvfb-run has not).
                                           Dim btn As Button = CType(frm, FmConfirmSave).BtnYes
                                           GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(btn, {Message.Create(btn.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero)})
                                       ElseIf Not TypeOf frm Is FmDesigner Then
                                           ' A prompt that Escape left open, and what a close shows after it.
                                           frm.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            f.Form.Close()
            t.Stop()
            Assert.True(escaped)
            Assert.False(f.Form.IsDisposed)
        End Using
    End Sub

End Class
