Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Base of the drags that move a sub content or one of its edges in its base content. Dx and Dy
''' are taken from the press point; each edge moved is snapped to the grid and kept inside the base
''' content. On release the layout is committed, each edge still measured from the side its
''' "rev_" flag names.
''' </summary>
Public MustInherit Class SubContentCommand
    Implements IContentCommand

    ''' <summary>
    ''' The designer of the sub content being dragged; its region, base region, grid and layout are
    ''' all read from it.
    ''' </summary>
    Public ContentDesigner As ContentDesigner
    Public LocationFrom As PointF
    ''' <summary>
    ''' False until the first MouseMove: until then GetWorkingRegion returns the current region and
    ''' MouseUp commits nothing, so a press without a drag leaves the layout alone.
    ''' </summary>
    Public IsUpdated As Boolean = False
    ''' <summary>
    ''' Offsets from the press point, recomputed on each move rather than added up.
    ''' </summary>
    Public Dx As Single
    Public Dy As Single

    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        Me.ContentDesigner = contentDesigner
        Me.LocationFrom = locationFrom
    End Sub

    ''' <summary>Moves the edges of the working region that this command drags.</summary>
    Protected MustOverride Sub MoveEdges(ByVal r As Region)

    Protected Function SnapX(ByVal x As Decimal) As Decimal
        Dim b As Region = ContentDesigner.GetBaseRegion()
        ' The grid step is kept at 0.01 or more so a zero or negative grid does not divide by
        ' zero.
        Dim g As Decimal = CDec(Math.Max(0.01, ContentDesigner.Designer.GridX))
        ' The distance from the base's left edge is rounded by Round5 to a whole number of grid
        ' steps, then the result is clamped into the base: with base left 10 and right 200, any x
        ' that snaps past 200 comes back as 200 and any below 10 as 10.
        Return Math.Min(Math.Max(b.Left + ReportUtil.Round5((x - b.Left) / g, 0) * g, b.Left), b.Right)
    End Function

    Protected Function SnapY(ByVal y As Decimal) As Decimal
        Dim b As Region = ContentDesigner.GetBaseRegion()
        Dim g As Decimal = CDec(Math.Max(0.01, ContentDesigner.Designer.GridY))
        Return Math.Min(Math.Max(b.Top + ReportUtil.Round5((y - b.Top) / g, 0) * g, b.Top), b.Bottom)
    End Function

    Public Function GetWorkingRegion() As Region
        ' Built anew from ContentDesigner.GetRegion() on each call and moved by the full Dx, Dy,
        ' so the result depends only on the current mouse position.
        Dim r As New Region(ContentDesigner.GetRegion())
        If IsUpdated Then
            MoveEdges(r)
        End If
        Return r
    End Function

    Public Function GetWorkingLayout() As Hashtable
        ' Starts from a clone of the stored layout, so keys other than the four coordinates, and
        ' the rev_ flags, carry over unchanged.
        Dim layout As Hashtable = ContentDesigner.CloneSubContentLayout()
        Dim b As Region = ContentDesigner.GetBaseRegion()
        Dim r As Region = GetWorkingRegion()
        ' Each edge is measured from the side its flag names: with base left 0, right 100 and a
        ' working left of 30, x1 is 30, or 70 when rev_x1 is set.
        layout("x1") = ReportUtil.Round5(If(CBool(layout("rev_x1")), b.Right - r.Left, r.Left - b.Left), -2)
        layout("y1") = ReportUtil.Round5(If(CBool(layout("rev_y1")), b.Bottom - r.Top, r.Top - b.Top), -2)
        layout("x2") = ReportUtil.Round5(If(CBool(layout("rev_x2")), b.Right - r.Right, r.Right - b.Left), -2)
        layout("y2") = ReportUtil.Round5(If(CBool(layout("rev_y2")), b.Bottom - r.Bottom, r.Bottom - b.Top), -2)
        Return layout
    End Function

    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IContentCommand.MouseMove
        Me.Dx = e.Location.X - LocationFrom.X
        Me.Dy = e.Location.Y - LocationFrom.Y
        Me.IsUpdated = True
    End Sub

    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IContentCommand.MouseUp
        If Me.IsUpdated Then
            ' One ModifyContent replaces the whole layout, so the drag is committed as a single
            ' change.
            ContentDesigner.Designer.Commit(New ModifyContent(ContentDesigner.ContentDesign, New Modify("layout", GetWorkingLayout())))
        End If
    End Sub

    Public Sub Render(ByVal g As Graphics) Implements IContentCommand.Render
        ' The same edge width sets the pen and is given to ToDisplayRect for the rectangle.
        Dim w As Single = ContentDesigner.Designer.GetEdgeWidth()
        Using pen As New Pen(Color.Red, w)
            pen.DashStyle = Drawing2D.DashStyle.Dot
            g.DrawRectangle(pen, ContentDesigner.Designer.ToDisplayRect(GetWorkingRegion(), w))
        End Using
    End Sub

    Public Function GetEditInfo() As String Implements IContentCommand.GetEditInfo
        Dim r As Region = GetWorkingRegion()
        ' Position and size of the working region, so the info shows the region as dragged, not as
        ' stored.
        Return ContentDesigner.Designer.GetRegionInfo(r) & " | " & ContentDesigner.Designer.GetSizeInfo(r)
    End Function

    Public Function GetHelpInfo() As String Implements IContentCommand.GetHelpInfo
        Return Nothing
    End Function

End Class

''' <summary>Moves the whole sub content; with regularize, its top left snaps to the grid.</summary>
Public Class SubContentMoveCommand : Inherits SubContentCommand
    Private _Regularize As Boolean
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF, ByVal regularize As Boolean)
        MyBase.New(contentDesigner, locationFrom)
        _Regularize = regularize
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        ' Width and height are taken first so the content keeps its size; only the top left is
        ' snapped and clamped, and only with regularize, while right and bottom just follow.
        Dim w As Decimal = r.GetWidth(), h As Decimal = r.GetHeight()
        r.Left = If(_Regularize, SnapX(r.Left + Dx), r.Left + Dx)
        r.Top = If(_Regularize, SnapY(r.Top + Dy), r.Top + Dy)
        r.Right = r.Left + w
        r.Bottom = r.Top + h
    End Sub
End Class

Public Class SubContentX1MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        ' Math.Min stops the left edge at the right edge: dragging it past gives a width of zero,
        ' never a negative one.
        r.Left = Math.Min(SnapX(r.Left + Dx), r.Right)
    End Sub
End Class

Public Class SubContentY1MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        ' Likewise the top edge stops at the bottom, giving at least zero height.
        r.Top = Math.Min(SnapY(r.Top + Dy), r.Bottom)
    End Sub
End Class

Public Class SubContentX2MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        ' The right edge is held at or past the left, so the width cannot go negative.
        r.Right = Math.Max(SnapX(r.Right + Dx), r.Left)
    End Sub
End Class

Public Class SubContentY2MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        ' The bottom edge stops at the top in the same way.
        r.Bottom = Math.Max(SnapY(r.Bottom + Dy), r.Top)
    End Sub
End Class

Public Class SubContentX1Y1MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        ' Each corner command moves its two edges independently, with the same snapping and limits
        ' as the single-edge commands.
        r.Left = Math.Min(SnapX(r.Left + Dx), r.Right)
        r.Top = Math.Min(SnapY(r.Top + Dy), r.Bottom)
    End Sub
End Class

Public Class SubContentX1Y2MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        r.Left = Math.Min(SnapX(r.Left + Dx), r.Right)
        r.Bottom = Math.Max(SnapY(r.Bottom + Dy), r.Top)
    End Sub
End Class

Public Class SubContentX2Y1MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        r.Right = Math.Max(SnapX(r.Right + Dx), r.Left)
        r.Top = Math.Min(SnapY(r.Top + Dy), r.Bottom)
    End Sub
End Class

Public Class SubContentX2Y2MoveCommand : Inherits SubContentCommand
    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        MyBase.New(contentDesigner, locationFrom)
    End Sub
    Protected Overrides Sub MoveEdges(ByVal r As Region)
        ' Both far edges move together; each is held at or past its opposite edge.
        r.Right = Math.Max(SnapX(r.Right + Dx), r.Left)
        r.Bottom = Math.Max(SnapY(r.Bottom + Dy), r.Top)
    End Sub
End Class
