' Implements the shared drag behaviour for editing a group's layout in the designer. The
' mouse-down point is kept in LocationFrom. Each MouseMove stores the offset from that point in Dx
' and Dy and sets IsUpdated. A subclass turns the offset into a WorkingLayout, which snaps the
' values to the grid, keeps them inside the parent region and converts them to an absolute Region
' for drawing. On MouseUp, only a drag that actually moved commits the working layout's
' description back to the GroupDesigner.
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

Public MustInherit Class GroupCommand
    Implements IGroupCommand

    Public GroupDesigner As rapidreport.designer.GroupDesigner
    Public LocationFrom As System.Drawing.PointF
    ''' <summary>
    ''' Stays False until the first MouseMove, so a click without dragging commits nothing on
    ''' MouseUp.
    ''' </summary>
    Public IsUpdated As Boolean = False
    Public Dx As Single
    Public Dy As Single

    ''' <summary>
    ''' Editable copy of a group's position and size, measured relative to the parent region. A
    ''' subclass changes it without touching the stored GroupDesign.
    ''' </summary>
    Public Class WorkingLayout
        Public X As Single
        Public Y As Single
        Public Size As Single
        Public SpecSize As Boolean
        Public Sub New(ByVal groupDesign As GroupDesign)
            ' When Locates is present, its first entry supplies the starting position instead of
            ' Layout.X and Layout.Y.
            If groupDesign.Layout.Locates Is Nothing Then
                X = groupDesign.Layout.X
                Y = groupDesign.Layout.Y
            Else
                X = groupDesign.Layout.Locates(0).X
                Y = groupDesign.Layout.Locates(0).Y
            End If
            SpecSize = groupDesign.Layout.SpecSize
            Size = groupDesign.Layout.Size
        End Sub
        ''' <summary>
        ''' Starts from a clone of the current layout description. It overwrites x and y only when
        ''' Locates is absent, and size only when SpecSize is set, so the other keys pass through
        ''' unchanged.
        ''' </summary>
        Public Function GetDesc(ByVal groupDesigner As rapidreport.designer.GroupDesigner) As System.Collections.Hashtable
            Dim desc As System.Collections.Hashtable = groupDesigner.CloneLayoutDesc
            If groupDesigner.GroupDesign.Layout.Locates Is Nothing Then
                desc("x") = X
                desc("y") = Y
            End If
            If SpecSize Then
                desc("size") = Size
            End If
            Return desc
        End Function
        ''' <summary>
        ''' The order matters: _RegularizeSize clamps against the X and Y that the first two steps
        ''' have already snapped and clamped.
        ''' </summary>
        Public Sub Regularize(ByVal groupDesigner As rapidreport.designer.GroupDesigner)
            _RegularizeX(groupDesigner)
            _RegularizeY(groupDesigner)
            _RegularizeSize(groupDesigner)
        End Sub
        Private Sub _RegularizeX(ByVal groupDesigner As rapidreport.designer.GroupDesigner)
            Dim parentRegion As Region = groupDesigner.GetParentRegion

            ' A grid of zero or less becomes 0.01, which avoids dividing by zero. For example,
            ' GridX 2.5 and X 7.4 give 7.4 / 2.5 = 2.96, which rounds to 3, so X becomes 7.5.
            Dim g As Single = Math.Max(0.01, groupDesigner.Designer.GridX)
            Me.X = ReportUtil.Round5(X / g, 0) * g

            Dim w As Single = parentRegion.GetWidth
            ' A fixed-size horizontal group must fit inside the parent. With a parent width of 100
            ' and a layout Size of 30, X is clamped to 0..70.
            If groupDesigner.GroupDesign.Layout.SpecSize Then
                Select Case groupDesigner.GroupDesign.Layout.Direction
                    Case jp.co.systembase.report.Report.EDirection.Horizontal
                        w -= groupDesigner.GroupDesign.Layout.Size
                End Select
            End If
            Me.X = Math.Min(Math.Max(Me.X, 0), w)
        End Sub
        Private Sub _RegularizeY(ByVal groupDesigner As rapidreport.designer.GroupDesigner)
            Dim parentRegion As Region = groupDesigner.GetParentRegion

            Dim g As Single = Math.Max(0.01, groupDesigner.Designer.GridY)
            Me.Y = ReportUtil.Round5(Y / g, 0) * g

            Dim h As Single = parentRegion.GetHeight()
            ' Mirrors _RegularizeX. Only a fixed-size vertical group reduces the upper limit for
            ' Y.
            If groupDesigner.GroupDesign.Layout.SpecSize Then
                Select Case groupDesigner.GroupDesign.Layout.Direction
                    Case jp.co.systembase.report.Report.EDirection.Vertical
                        h -= groupDesigner.GroupDesign.Layout.Size
                End Select
            End If
            Me.Y = Math.Min(Math.Max(Me.Y, 0), h)
        End Sub
        Private Sub _RegularizeSize(ByVal groupDesigner As rapidreport.designer.GroupDesigner)
            Dim parentRegion As Region = groupDesigner.GetParentRegion
            ' Only the size along the layout direction is snapped. It is then clamped so the group
            ' ends no further than the parent's far edge, for example at most 100 - 70 = 30 when X
            ' is 70.
            Select Case groupDesigner.GroupDesign.Layout.Direction
                Case jp.co.systembase.report.Report.EDirection.Horizontal
                    Dim g As Single = Math.Max(0.01, groupDesigner.Designer.GridX)
                    Me.Size = ReportUtil.Round5(Size / g, 0) * g
                    Me.Size = Math.Min(Math.Max(Me.Size, 0), parentRegion.GetWidth() - Me.X)
                Case jp.co.systembase.report.Report.EDirection.Vertical
                    Dim g As Single = Math.Max(0.01, groupDesigner.Designer.GridY)
                    Me.Size = ReportUtil.Round5(Size / g, 0) * g
                    Me.Size = Math.Min(Math.Max(Me.Size, 0), parentRegion.GetHeight() - Me.Y)
            End Select
        End Sub
        ''' <summary>
        ''' Along the layout direction, the extent is Size when SpecSize is set and otherwise
        ''' reaches the parent's far edge. Across the direction, it keeps the group's current height
        ''' or width.
        ''' </summary>
        Public Function GetRegion(ByVal groupDesigner As rapidreport.designer.GroupDesigner) As Region
            Dim parentRegion As Region = groupDesigner.GetParentRegion()
            Dim region As Region = groupDesigner.GetRegion
            Dim r As New Region()
            r.Left = parentRegion.Left + Me.X
            r.Top = parentRegion.Top + Me.Y
            Select Case groupDesigner.GroupDesign.Layout.Direction
                Case jp.co.systembase.report.Report.EDirection.Horizontal
                    If Me.SpecSize Then
                        r.Right = r.Left + Me.Size
                    Else
                        r.Right = parentRegion.Right
                    End If
                    r.Bottom = r.Top + region.GetHeight()
                Case jp.co.systembase.report.Report.EDirection.Vertical
                    If Me.SpecSize Then
                        r.Bottom = r.Top + Me.Size
                    Else
                        r.Bottom = parentRegion.Bottom
                    End If
                    r.Right = r.Left + region.GetWidth()
            End Select
            Return r
        End Function
    End Class

    Public MustOverride Sub Render(ByVal g As System.Drawing.Graphics) Implements IGroupCommand.Render
    Public MustOverride Function GetWorkingLayout() As WorkingLayout

    Public Sub New(ByVal groupDesigner As GroupDesigner, ByVal locationFrom As System.Drawing.PointF)
        Me.GroupDesigner = groupDesigner
        Me.LocationFrom = locationFrom
    End Sub
    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IGroupCommand.MouseMove
        Update(e.Location.X - LocationFrom.X, _
               e.Location.Y - LocationFrom.Y)
    End Sub
    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IGroupCommand.MouseUp
        If Me.IsUpdated Then
            GroupDesigner.CommitLayout( _
                Me.GetWorkingLayout.GetDesc(GroupDesigner))
        End If
    End Sub
    Public Sub Update(ByVal dx As Single, ByVal dy As Single)
        Me.Dx = dx
        Me.Dy = dy
        Me.IsUpdated = True
    End Sub
    ''' <summary>
    ''' Draws the working region as a red dotted outline, using the designer's edge width for both
    ''' the pen and the display rectangle.
    ''' </summary>
    Public Sub RenderRect(ByVal g As System.Drawing.Graphics, ByVal region As Region)
        Dim edgeWidth As Decimal = New Decimal(GroupDesigner.Designer.GetEdgeWidth)
        Using pen As New System.Drawing.Pen(Color.Red, edgeWidth)
            pen.DashStyle = Drawing2D.DashStyle.Dot
            g.DrawRectangle(pen, GroupDesigner.Designer.ToDisplayRect(region, edgeWidth))
        End Using
    End Sub
    ''' <summary>
    ''' Produces text such as "(10, 20) | 30", or "(10, 20) | [max]" when the group has no specified
    ''' size.
    ''' </summary>
    Public Function GetEditInfo() As String Implements IGroupCommand.GetEditInfo
        Dim workingLayout As WorkingLayout = GetWorkingLayout()
        Dim text As String = "("
        text &= workingLayout.X
        text &= ", "
        text &= workingLayout.Y
        text &= ") | "
        If workingLayout.SpecSize Then
            text &= workingLayout.Size
        Else
            text &= "[max]"
        End If
        Return text
    End Function
End Class
