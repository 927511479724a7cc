' Defines the drag commands that resize an element from a single grip: right edge, right-top
' corner, right-bottom corner, top edge or bottom edge. It also defines a keyboard move command
' and the report-level designer that outlines the paper. Each resize command adds its drag delta
' to the element's current region to get a working region, which Render previews and the inherited
' Commit uses. While Alt is held, the delta is first snapped through an AlignCollector that is
' built once per command. While Ctrl is held, Render and Commit switch to justifying regions,
' which may resize several elements together. Non-reversible elements are clamped so the moved
' edge cannot cross its opposite edge.
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Drags only the right edge (Right), so only Dx matters and Dy is ignored throughout.
''' </summary>
Public Class ElementX2MoveCommand : Inherits ElementCommand
    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        MyBase.New(elementDesigner, location)
    End Sub

    ''' <summary>
    ''' Cached on first Alt use by _GetAlignCollector and kept for the whole drag, so snap
    ''' candidates come from the layout as it was when Alt was first pressed.
    ''' </summary>
    Private _AlignCollector As AlignCollector = Nothing

    ''' <summary>
    ''' Two preview modes, chosen per repaint by the current key state: justify preview when Ctrl is
    ''' held, plain resize preview otherwise.
    ''' </summary>
    Public Overrides Sub Render(ByVal g As Graphics)
        ' The justify preview also needs IsUpdated, so a Ctrl-click that has not moved yet falls
        ' through to the ordinary preview.
        If Me.IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Dim jr = Me.GetJustifyingRegions()
            Dim cd = GetContentDesigner()
            With jr
                With cd.Designer
                    ' The orange guide line spans the full designer height at the X chosen for
                    ' justification, not at the working region's edge.
                    Dim dx2 = .ToDisplayX(New Decimal(jr.X))
                    Using pen = New Pen(Color.Orange)
                        g.DrawLine(pen, dx2, 0, dx2, .Height)
                    End Using
                End With
                ' Every region listed in IndexList is outlined from RegionMap, so all elements
                ' affected by justification are shown, not just the dragged one.
                For Each index In .IndexList
                    RenderRect(g, cd.Designer.ToDisplayRect(.RegionMap(index)))
                Next
                ' The grip is drawn on the justification base region with the reversed flag forced
                ' to False.
                UDesigner.RenderGripRect(g, cd.GetX2GripRect(.BaseRegion), True, False)
            End With
            Return
        End If
        ' Ordinary preview: a light blue line at the new right edge, plus the resized rectangle
        ' and its grip.
        Dim wr = GetWorkingRegion()
        With GetContentDesigner().Designer
            Dim dx2 = .ToDisplayX(New Decimal(wr.Right))
            Using pen = New Pen(Color.LightBlue)
                g.DrawLine(pen, dx2, 0, dx2, .Height)
            End Using
        End With
        With Me.ElementDesigner
            RenderRect(g, .ContentDesigner.Designer.ToDisplayRect(wr))
            ' The reversed flag comes from GetX2Rev, so the grip can be drawn mirrored when the
            ' right edge has been dragged past the left edge.
            UDesigner.RenderGripRect(g, .ContentDesigner.GetX2GripRect(wr), True, .GetX2Rev())
        End With
    End Sub

    ''' <summary>
    ''' Both GetWorkingRegion and GetJustifyingRegions call this, so the preview and the committed
    ''' result always use the same snapped or raw delta.
    ''' </summary>
    Public Function ActualDx() As Single
        If GetContentDesigner().Designer.AltKeyDown Then
            Return Me._GetAlignCollector().AlignedDx(Me.Dx, True)
        Else
            Return Me.Dx
        End If
    End Function

    ''' <summary>
    ''' Builds the collector lazily, so drags made without Alt never pay for gathering alignment
    ''' candidates.
    ''' </summary>
    Private Function _GetAlignCollector() As AlignCollector
        If Me._AlignCollector Is Nothing Then
            Me._AlignCollector = New AlignCollector(Me.GetContentDesigner(), Me.ElementDesigner.ElementDesc)
            ' Candidates are collected from the region before the drag. The flag pair (False,
            ' True) is the same one the bottom-edge command passes to CollectY, while the top edge
            ' passes (True, False).
            Me._AlignCollector.CollectX(Me.ElementDesigner.GetRegion(), False, True)
        End If
        Return Me._AlignCollector
    End Function

    ''' <summary>
    ''' Example: Left 10, Right 50, Dx -60 gives Right -10 (before RegularizeX). A non-reversible
    ''' element is then clamped to Right 10, a zero width, while a reversible one keeps Right left
    ''' of Left.
    ''' </summary>
    Public Overrides Function GetWorkingRegion() As Region
        Dim rgn = Me.ElementDesigner.GetRegion()
        ' RegularizeX is applied after adding the delta, so snapping to Alt alignment happens
        ' first and regularising second.
        rgn.Right = Me.GetContentDesigner().RegularizeX(rgn.Right + Me.ActualDx())
        ' Only reversible elements may end up with Right less than Left; all others stop at a zero
        ' width.
        If Not (IsReversible(Me.ElementDesigner.ElementDesc)) Then
            rgn.Right = Math.Max(rgn.Left, rgn.Right)
        End If
        Return rgn
    End Function

    ''' <summary>
    ''' Justification starts from the original right edge plus the same delta the working region
    ''' uses.
    ''' </summary>
    Public Function GetJustifyingRegions() As JustifyingRegions
        With Me.ElementDesigner.GetRegion()
            Return GetXJustifyingRegions(.Right, Me.ActualDx())
        End With
    End Function

    ''' <summary>
    ''' Ctrl is read again at commit time, so releasing Ctrl before mouse-up commits a plain resize
    ''' even if the justify preview was showing.
    ''' </summary>
    Public Overrides Sub Commit()
        If GetContentDesigner().Designer.ControlKeyDown Then
            CommitJustify(GetJustifyingRegions())
            Return
        End If
        MyBase.Commit()
    End Sub

    ' override
    Public Overrides Function GetHelpInfo() As String
        ' All five resize commands return the same help text.
        Return HELP_INFO_GRIP_JUSTIFY
    End Function
End Class

''' <summary>
''' Drags the top-right corner: Right follows Dx and Top follows Dy.
''' </summary>
Public Class ElementX2Y1MoveCommand : Inherits ElementCommand

    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        MyBase.New(elementDesigner, location)
    End Sub

    Private _AlignCollector As AlignCollector = Nothing

    Public Overrides Sub Render(ByVal g As Graphics)
        If Me.IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Dim jr = Me.GetJustifyingRegions()
            Dim cd = GetContentDesigner()
            With jr
                With cd.Designer
                    Dim dx2 = .ToDisplayX(New Decimal(jr.X))
                    Dim dy2 = .ToDisplayY(New Decimal(jr.Y))
                    Using pen = New Pen(Color.Orange)
                        g.DrawLine(pen, dx2, 0, dx2, .Height)
                        g.DrawLine(pen, 0, dy2, .Width, dy2)
                    End Using
                End With
                For Each index In .IndexList
                    RenderRect(g, cd.Designer.ToDisplayRect(.RegionMap(index)))
                Next
                UDesigner.RenderGripRect(g, cd.GetX2Y1GripRect(.BaseRegion), True, False)
            End With
            Return
        End If

        Dim wr = Me.GetWorkingRegion()
        With GetContentDesigner().Designer
            Dim dx2 = .ToDisplayX(New Decimal(wr.Right))
            Dim dy2 = .ToDisplayY(New Decimal(wr.Top))
            Using pen = New Pen(Color.LightBlue)
                g.DrawLine(pen, dx2, 0, dx2, .Height)
                g.DrawLine(pen, 0, dy2, .Width, dy2)
            End Using
        End With

        With Me.ElementDesigner
            RenderRect(g, .ContentDesigner.Designer.ToDisplayRect(wr))
            ' The grip is drawn reversed only when both the X2 and Y1 reversed flags are true.
            UDesigner.RenderGripRect(g, .ContentDesigner.GetX2Y1GripRect(wr), True _
                                    , .GetX2Rev() And .GetY1Rev())
        End With
    End Sub

    Public Function ActualDx() As Single
        If GetContentDesigner().Designer.AltKeyDown Then
            Return Me._GetAlignCollector().AlignedDx(Me.Dx, True)
        Else
            Return Me.Dx
        End If
    End Function

    ''' <summary>
    ''' Same pattern as ActualDx, snapping Dy through the shared collector only while Alt is held.
    ''' </summary>
    Public Function ActualDy() As Single
        If GetContentDesigner().Designer.AltKeyDown Then
            Return Me._GetAlignCollector().AlignedDy(Me.Dy, True)
        Else
            Return Me.Dy
        End If
    End Function

    Private Function _GetAlignCollector() As AlignCollector
        If Me._AlignCollector Is Nothing Then
            Me._AlignCollector = New AlignCollector(Me.GetContentDesigner(), Me.ElementDesigner.ElementDesc)
            Me._AlignCollector.CollectX(Me.ElementDesigner.GetRegion(), False, True)
            ' One collector serves both axes. X uses the flags of a right edge and Y uses those of
            ' a top edge, matching the corner being dragged.
            Me._AlignCollector.CollectY(Me.ElementDesigner.GetRegion(), True, False)
        End If
        Return Me._AlignCollector
    End Function

    ''' <summary>
    ''' Both edges are moved and regularised independently, then clamped together for non-reversible
    ''' elements.
    ''' </summary>
    Public Overrides Function GetWorkingRegion() As Region
        Dim rgn = Me.ElementDesigner.GetRegion()
        rgn.Right = Me.GetContentDesigner().RegularizeX(rgn.Right + Me.ActualDx())
        rgn.Top = Me.GetContentDesigner().RegularizeY(rgn.Top + Me.ActualDy())

        If Not (IsReversible(Me.ElementDesigner.ElementDesc)) Then
            rgn.Right = Math.Max(rgn.Left, rgn.Right)
            ' The top is clamped with Min because it must stay at or above Bottom. Example: Top
            ' 20, Bottom 80, Dy +100 gives Top 120, which is clamped to 80.
            rgn.Top = Math.Min(rgn.Top, rgn.Bottom)
        End If

        Return rgn
    End Function

    ''' <summary>
    ''' Justifies on both axes at once, from the original Right and Top.
    ''' </summary>
    Public Function GetJustifyingRegions() As JustifyingRegions
        With Me.ElementDesigner.GetRegion()
            Return GetXYJustifyingRegions(.Right, .Top, Me.ActualDx(), Me.ActualDy())
        End With
    End Function

    ''' <summary>
    ''' Same Ctrl test as Render, but without the IsUpdated condition.
    ''' </summary>
    Public Overrides Sub Commit()
        If GetContentDesigner().Designer.ControlKeyDown Then
            CommitJustify(GetJustifyingRegions())
            Return
        End If
        MyBase.Commit()
    End Sub

    ' override
    Public Overrides Function GetHelpInfo() As String
        Return HELP_INFO_GRIP_JUSTIFY
    End Function
End Class


''' <summary>
''' Drags the bottom-right corner: Right follows Dx and Bottom follows Dy, both growing the element
''' when positive.
''' </summary>
Public Class ElementX2Y2MoveCommand : Inherits ElementCommand

    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        MyBase.New(elementDesigner, location)
    End Sub

    Private _AlignCollector As AlignCollector = Nothing

    Public Overrides Sub Render(ByVal g As Graphics)
        If Me.IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Dim jr = Me.GetJustifyingRegions()
            Dim cd = GetContentDesigner()
            With jr
                With cd.Designer
                    Dim dx2 = .ToDisplayX(New Decimal(jr.X))
                    Dim dy2 = .ToDisplayY(New Decimal(jr.Y))
                    Using pen = New Pen(Color.Orange)
                        g.DrawLine(pen, dx2, 0, dx2, .Height)
                        g.DrawLine(pen, 0, dy2, .Width, dy2)
                    End Using
                End With
                For Each index In .IndexList
                    RenderRect(g, cd.Designer.ToDisplayRect(.RegionMap(index)))
                Next
                UDesigner.RenderGripRect(g, cd.GetX2Y2GripRect(.BaseRegion), True, False)
            End With
            Return
        End If

        Dim wr = Me.GetWorkingRegion()
        With GetContentDesigner().Designer
            Dim dx2 = .ToDisplayX(New Decimal(wr.Right))
            Dim dy2 = .ToDisplayY(New Decimal(wr.Bottom))
            Using pen = New Pen(Color.LightBlue)
                g.DrawLine(pen, dx2, 0, dx2, .Height)
                g.DrawLine(pen, 0, dy2, .Width, dy2)
            End Using
        End With

        With Me.ElementDesigner
            RenderRect(g, .ContentDesigner.Designer.ToDisplayRect(wr))
            UDesigner.RenderGripRect(g, .ContentDesigner.GetX2Y2GripRect(wr), True _
                                    , .GetX2Rev() And .GetY2Rev())
        End With
    End Sub

    Public Function ActualDx() As Single
        If GetContentDesigner().Designer.AltKeyDown Then
            Return Me._GetAlignCollector().AlignedDx(Me.Dx, True)
        Else
            Return Me.Dx
        End If
    End Function

    Public Function ActualDy() As Single
        If GetContentDesigner().Designer.AltKeyDown Then
            Return Me._GetAlignCollector().AlignedDy(Me.Dy, True)
        Else
            Return Me.Dy
        End If
    End Function

    Private Function _GetAlignCollector() As AlignCollector
        If Me._AlignCollector Is Nothing Then
            Me._AlignCollector = New AlignCollector(Me.GetContentDesigner(), Me.ElementDesigner.ElementDesc)
            Me._AlignCollector.CollectX(Me.ElementDesigner.GetRegion(), False, True)
            ' Both axes are collected with (False, True), the flags used for the moving right or
            ' bottom edge.
            Me._AlignCollector.CollectY(Me.ElementDesigner.GetRegion(), False, True)
        End If
        Return Me._AlignCollector
    End Function

    Public Overrides Function GetWorkingRegion() As Region
        Dim rgn = Me.ElementDesigner.GetRegion()
        rgn.Right = Me.GetContentDesigner().RegularizeX(rgn.Right + Me.ActualDx())
        ' Bottom is regularised separately from Right, so each axis may snap to a different grid
        ' position.
        rgn.Bottom = Me.GetContentDesigner().RegularizeY(rgn.Bottom + Me.ActualDy())
        If Not (IsReversible(Me.ElementDesigner.ElementDesc)) Then
            rgn.Right = Math.Max(rgn.Left, rgn.Right)
            ' Bottom is clamped with Max against Top. Example: Top 30, Bottom 60, Dy -50 gives
            ' Bottom 10, which becomes 30 for a non-reversible element.
            rgn.Bottom = Math.Max(rgn.Top, rgn.Bottom)
        End If

        Return rgn
    End Function

    Public Function GetJustifyingRegions() As JustifyingRegions
        With Me.ElementDesigner.GetRegion()
            ' Passes the original Right and Bottom as the corner to justify around.
            Return GetXYJustifyingRegions(.Right, .Bottom, Me.ActualDx(), Me.ActualDy())
        End With
    End Function

    Public Overrides Sub Commit()
        If GetContentDesigner().Designer.ControlKeyDown Then
            CommitJustify(GetJustifyingRegions())
            Return
        End If
        MyBase.Commit()
    End Sub

    ' override
    Public Overrides Function GetHelpInfo() As String
        Return HELP_INFO_GRIP_JUSTIFY
    End Function
End Class

''' <summary>
''' Drags only the top edge, so only Dy is used and the X axis is never collected.
''' </summary>
Public Class ElementY1MoveCommand : Inherits ElementCommand

    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        MyBase.New(elementDesigner, location)
    End Sub

    Private _AlignCollector As AlignCollector = Nothing

    Public Overrides Sub Render(ByVal g As Graphics)
        If Me.IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Dim jr = Me.GetJustifyingRegions()
            Dim cd = GetContentDesigner()
            With jr
                With cd.Designer
                    Dim dy2 = .ToDisplayY(New Decimal(jr.Y))
                    Using pen = New Pen(Color.Orange)
                        g.DrawLine(pen, 0, dy2, .Width, dy2)
                    End Using
                End With
                For Each index In .IndexList
                    RenderRect(g, cd.Designer.ToDisplayRect(.RegionMap(index)))
                Next
                UDesigner.RenderGripRect(g, cd.GetY1GripRect(.BaseRegion), True, False)
            End With
            Return
        End If
        Dim wr = Me.GetWorkingRegion()
        With GetContentDesigner().Designer
            Dim dy2 = .ToDisplayY(New Decimal(wr.Top))
            Using pen = New Pen(Color.LightBlue)
                g.DrawLine(pen, 0, dy2, .Width, dy2)
            End Using
        End With

        With Me.ElementDesigner
            RenderRect(g, .ContentDesigner.Designer.ToDisplayRect(wr))
            UDesigner.RenderGripRect(g, .ContentDesigner.GetY1GripRect(wr), True, .GetY1Rev())
        End With
    End Sub

    Public Function ActualDy() As Single
        If GetContentDesigner().Designer.AltKeyDown Then
            Return Me._GetAlignCollector().AlignedDy(Me.Dy, True)
        Else
            Return Me.Dy
        End If
    End Function

    Private Function _GetAlignCollector() As AlignCollector
        If Me._AlignCollector Is Nothing Then
            Me._AlignCollector = New AlignCollector(Me.GetContentDesigner(), Me.ElementDesigner.ElementDesc)
            ' Only Y candidates are gathered, with the top-edge flag pair (True, False).
            Me._AlignCollector.CollectY(Me.ElementDesigner.GetRegion(), True, False)
        End If
        Return Me._AlignCollector
    End Function

    Public Overrides Function GetWorkingRegion() As Region
        Dim rgn = Me.ElementDesigner.GetRegion()
        ' Moving Top changes the height but leaves Bottom fixed, so a positive Dy shrinks the
        ' element.
        rgn.Top = Me.GetContentDesigner().RegularizeY(rgn.Top + Me.ActualDy())
        If Not (IsReversible(Me.ElementDesigner.ElementDesc)) Then
            ' Non-reversible elements keep Top at or above Bottom, which can leave a zero height.
            rgn.Top = Math.Min(rgn.Top, rgn.Bottom)
        End If
        Return rgn
    End Function
    Public Function GetJustifyingRegions() As JustifyingRegions
        With Me.ElementDesigner.GetRegion()
            ' Justification is based on the original Top, not on the regularised working value.
            Return GetYJustifyingRegions(.Top, Me.ActualDy())
        End With
    End Function

    Public Overrides Sub Commit()
        If GetContentDesigner().Designer.ControlKeyDown Then
            CommitJustify(GetJustifyingRegions())
            Return
        End If
        MyBase.Commit()
    End Sub

    ' override
    Public Overrides Function GetHelpInfo() As String
        Return HELP_INFO_GRIP_JUSTIFY
    End Function
End Class

''' <summary>
''' Drags only the bottom edge. It mirrors the top-edge command, with Bottom in place of Top and Max
''' in place of Min.
''' </summary>
Public Class ElementY2MoveCommand : Inherits ElementCommand


    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        MyBase.New(elementDesigner, location)
    End Sub

    Private _AlignCollector As AlignCollector = Nothing

    Public Overrides Sub Render(ByVal g As Graphics)
        If Me.IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Dim jr = Me.GetJustifyingRegions()
            Dim cd = GetContentDesigner()
            With jr
                With cd.Designer
                    Dim dy2 = .ToDisplayY(New Decimal(jr.Y))
                    Using pen = New Pen(Color.Orange)
                        g.DrawLine(pen, 0, dy2, .Width, dy2)
                    End Using
                End With
                For Each index In .IndexList
                    RenderRect(g, cd.Designer.ToDisplayRect(.RegionMap(index)))
                Next
                UDesigner.RenderGripRect(g, cd.GetY2GripRect(.BaseRegion), True, False)
            End With
            Return
        End If

        Dim wr = Me.GetWorkingRegion()
        With GetContentDesigner().Designer
            Dim dy2 = .ToDisplayY(New Decimal(wr.Bottom))
            Using pen = New Pen(Color.LightBlue)
                g.DrawLine(pen, 0, dy2, .Width, dy2)
            End Using
        End With

        With Me.ElementDesigner
            RenderRect(g, .ContentDesigner.Designer.ToDisplayRect(wr))
            UDesigner.RenderGripRect(g, .ContentDesigner.GetY2GripRect(wr), True, .GetY2Rev())
        End With
    End Sub

    Public Function ActualDy() As Single
        If GetContentDesigner().Designer.AltKeyDown Then
            Return Me._GetAlignCollector().AlignedDy(Me.Dy, True)
        Else
            Return Me.Dy
        End If
    End Function

    Private Function _GetAlignCollector() As AlignCollector
        If Me._AlignCollector Is Nothing Then
            Me._AlignCollector = New AlignCollector(Me.GetContentDesigner(), Me.ElementDesigner.ElementDesc)
            ' Uses the bottom-edge flag pair (False, True), the opposite of the top-edge command.
            Me._AlignCollector.CollectY(Me.ElementDesigner.GetRegion(), False, True)
        End If
        Return Me._AlignCollector
    End Function

    Public Overrides Function GetWorkingRegion() As Region
        Dim rgn = Me.ElementDesigner.GetRegion()
        rgn.Bottom = Me.GetContentDesigner().RegularizeY(rgn.Bottom + Me.ActualDy())
        If Not (IsReversible(Me.ElementDesigner.ElementDesc)) Then
            ' Example: Top 40, Bottom 100, Dy -80 gives Bottom 20, which is clamped to 40 unless
            ' the element is reversible.
            rgn.Bottom = Math.Max(rgn.Top, rgn.Bottom)
        End If
        Return rgn
    End Function

    Public Function GetJustifyingRegions() As JustifyingRegions
        With Me.ElementDesigner.GetRegion()
            ' Justifies around the original Bottom edge.
            Return GetYJustifyingRegions(.Bottom, Me.ActualDy())
        End With
    End Function

    Public Overrides Sub Commit()
        If GetContentDesigner().Designer.ControlKeyDown Then
            CommitJustify(GetJustifyingRegions())
            Return
        End If
        MyBase.Commit()
    End Sub

    ' override
    Public Overrides Function GetHelpInfo() As String
        Return HELP_INFO_GRIP_JUSTIFY
    End Function
End Class

''' <summary>
''' A move command driven without the mouse. It is built with an empty start point and False, and
''' ignores mouse movement and release.
''' </summary>
Public Class ElementMoveOnKeyCommand : Inherits ElementMoveCommand
    Public Sub New(ByVal elementDesigner As ElementDesigner)
        ' The zero start point means no pointer offset is involved, and the False flag is simply
        ' passed on to ElementMoveCommand.
        MyBase.New(elementDesigner, New PointF, False)
    End Sub
    ''' <summary>
    ''' Left empty so pointer motion cannot change the move that this command carries.
    ''' </summary>
    Public Overrides Sub MouseMove(ByVal e As DesignerMouseEventArgs)
    End Sub
    Public Overrides Sub MouseUp(ByVal e As DesignerMouseEventArgs)
    End Sub
End Class

''' <summary>
''' Designer for the report as a whole: it only draws the paper outline and answers the rest of
''' IComponentDesigner with empty handlers or Nothing.
''' </summary>
Public Class ReportDesigner : Implements IComponentDesigner
    Public Designer As UDesigner
    Public ReportDesign As ReportDesign

    ''' <summary>
    ''' Factory that fills both public fields at once. Render reads both, so an instance made any
    ''' other way must set them first.
    ''' </summary>
    Public Shared Function GetInstance(ByVal designer As UDesigner, ByVal reportDesign As ReportDesign) As ReportDesigner
        Return New ReportDesigner() With {.Designer = designer, .ReportDesign = reportDesign}
    End Function

    ''' <summary>
    ''' Draws the paper region as a blue dashed rectangle whose pen width is the designer's edge
    ''' width.
    ''' </summary>
    Public Sub Render(ByVal g As Graphics) Implements IComponentDesigner.Render
        Dim paper = ReportDesign.PaperDesign.GetRegion()
        Dim edgeWidth As Decimal = Me.Designer.GetEdgeWidth()
        ' Pen width takes the Decimal edge width as Single, while the rectangle inset below rounds
        ' it to Int32. Decimal-to-Int32 conversion rounds half to even, so 2.5 becomes 2.
        Using pen = New Pen(Color.Blue, Convert.ToSingle(edgeWidth))
            pen.DashStyle = Drawing2D.DashStyle.Dash
            ' The same edge width is passed to ToDisplayRect as an integer, so the display
            ' rectangle follows the pen thickness.
            g.DrawRectangle(pen, Designer.ToDisplayRect(paper, Convert.ToInt32(edgeWidth)))
        End Using
    End Sub
    ''' <summary>
    ''' All keyboard and mouse handlers are empty, so the report level never reacts to input.
    ''' </summary>
    Public Sub KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs) Implements IComponentDesigner.KeyDown
    End Sub
    Public Sub KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs) Implements IComponentDesigner.KeyUp
    End Sub
    Public Sub MouseDownPre(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDownPre
    End Sub
    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseMove
    End Sub
    Public Sub MouseDown(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDown
    End Sub
    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseUp
    End Sub
    Public Sub MouseDoubleClick(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDoubleClick
    End Sub
    ''' <summary>
    ''' The report level has no content design of its own and returns Nothing.
    ''' </summary>
    Private Function ContentDesign() As jp.co.systembase.report.component.ContentDesign Implements IComponentDesigner.ContentDesign
        Return Nothing
    End Function
    Public Sub DesignUpdated() Implements IComponentDesigner.DesignUpdated
    End Sub
    ''' <summary>
    ''' Nothing here means the report level supplies no edit text, and GetHelpInfo below likewise
    ''' supplies no help text.
    ''' </summary>
    Public Function GetEditInfo() As String Implements IComponentDesigner.GetEditInfo
        Return Nothing
    End Function
    Public Function GetHelpInfo() As String Implements IComponentDesigner.GetHelpInfo
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns False, so the report level never disables the Alt menu.
    ''' </summary>
    Public Function AltMenuDisabled() As Boolean Implements IComponentDesigner.AltMenuDisabled
        Return False
    End Function
End Class
