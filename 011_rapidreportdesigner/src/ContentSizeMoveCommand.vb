Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Drags a content's far edge along its group's direction. On release the content's "initial"
''' size is committed: its extent, or, with "rev_initial", the distance from the new edge to the
''' parent's far limit.
''' </summary>
Public Class ContentSizeMoveCommand
    Implements IContentCommand

    Public ContentDesigner As ContentDesigner
    ''' <summary>
    ''' Pointer position at the press; Delta is measured from it along the group's direction.
    ''' </summary>
    Public LocationFrom As PointF
    ''' <summary>
    ''' Stays False until the first MouseMove, so a click without a drag shows the current region
    ''' and commits nothing.
    ''' </summary>
    Public IsUpdated As Boolean = False
    Public Delta As Single

    Public Sub New(ByVal contentDesigner As ContentDesigner, ByVal locationFrom As PointF)
        Me.ContentDesigner = contentDesigner
        Me.LocationFrom = locationFrom
    End Sub

    Private Function _Horizontal() As Boolean
        Return ContentDesigner.ContentDesign.ParentGroupDesign.Layout.Direction = Report.EDirection.HORIZONTAL
    End Function

    Public Function GetWorkingRegion() As Region
        Dim r As New Region(ContentDesigner.GetRegion())
        If IsUpdated Then
            Dim p As Region = ContentDesigner.GetParentRegion()
            If _Horizontal() Then
                ' The grid step is at least 0.01, so a zero grid never divides by zero. Width 100,
                ' Delta 23 and grid 10 give 123 / 10 = 12.3 steps, rounded by Round5 to 12, so the
                ' right edge ends 120 past the left; it is then kept no left of the left edge and
                ' no right of the parent's MaxRight.
                Dim g As Decimal = CDec(Math.Max(0.01, ContentDesigner.Designer.GridX))
                r.Right = Math.Min(Math.Max(r.Left + ReportUtil.Round5((r.GetWidth() + Delta) / g, 0) * g, r.Left), p.MaxRight)
            Else
                ' Same as the horizontal case, on height, the top edge and the parent's MaxBottom.
                Dim g As Decimal = CDec(Math.Max(0.01, ContentDesigner.Designer.GridY))
                r.Bottom = Math.Min(Math.Max(r.Top + ReportUtil.Round5((r.GetHeight() + Delta) / g, 0) * g, r.Top), p.MaxBottom)
            End If
        End If
        Return r
    End Function

    Public Function GetWorkingSize() As Hashtable
        Dim size As Hashtable = ContentDesigner.CloneSize()
        Dim r As Region = GetWorkingRegion()
        Dim p As Region = ContentDesigner.GetParentRegion()
        If _Horizontal() Then
            ' With rev_initial the size is the room left to the parent's far limit, e.g. MaxRight
            ' 500 and a new right of 380 give 120; otherwise it is the new width. Other keys of
            ' the cloned size stay as they were.
            size("initial") = ReportUtil.Round5(If(CBool(size("rev_initial")), p.MaxRight - r.Right, r.GetWidth()), -2)
        Else
            size("initial") = ReportUtil.Round5(If(CBool(size("rev_initial")), p.MaxBottom - r.Bottom, r.GetHeight()), -2)
        End If
        Return size
    End Function

    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IContentCommand.MouseMove
        ' Delta is the total offset from the press, not from the last move.
        Me.Delta = If(_Horizontal(), e.Location.X - LocationFrom.X, e.Location.Y - LocationFrom.Y)
        Me.IsUpdated = True
    End Sub

    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IContentCommand.MouseUp
        If Me.IsUpdated Then
            ' Only the size is committed, as one modification of this content.
            ContentDesigner.Designer.Commit(New ModifyContent(ContentDesigner.ContentDesign, New Modify("size", GetWorkingSize())))
        End If
    End Sub

    Public Sub Render(ByVal g As Graphics) Implements IContentCommand.Render
        Dim r As Region = GetWorkingRegion()
        Dim w As Single = ContentDesigner.Designer.GetEdgeWidth()
        With ContentDesigner.Designer
            Using pen As New Pen(Color.LightBlue)
                If _Horizontal() Then
                    ' The guide line crosses the whole view at the dragged edge.
                    g.DrawLine(pen, .ToDisplayX(r.Right), 0, .ToDisplayX(r.Right), .Height)
                Else
                    g.DrawLine(pen, 0, .ToDisplayY(r.Bottom), .Width, .ToDisplayY(r.Bottom))
                End If
            End Using
            Using pen As New Pen(Color.Red, w)
                pen.DashStyle = Drawing2D.DashStyle.Dot
                g.DrawRectangle(pen, .ToDisplayRect(r, w))
            End Using
        End With
    End Sub

    Public Function GetEditInfo() As String Implements IContentCommand.GetEditInfo
        Dim size As Hashtable = GetWorkingSize()
        Return "size: " & CStr(size("initial")) & If(CBool(size("rev_initial")), "R", "")
    End Function

    Public Function GetHelpInfo() As String Implements IContentCommand.GetHelpInfo
        Return Nothing
    End Function

End Class
