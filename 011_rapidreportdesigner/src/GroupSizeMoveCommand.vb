Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Drags a group's size along its direction. Any drag turns an unspecified size into a fixed
''' one.
''' </summary>
Public Class GroupSizeMoveCommand
    Inherits GroupCommand

    Public Sub New(ByVal groupDesigner As GroupDesigner, ByVal locationFrom As System.Drawing.PointF)
        MyBase.New(groupDesigner, locationFrom)
    End Sub

    ''' <summary>
    ''' Draws the drag preview from GetWorkingLayout, so the guide line, grip and outline follow the
    ''' dragged size rather than the stored design.
    ''' </summary>
    Public Overrides Sub Render(ByVal g As System.Drawing.Graphics)
        Dim workingLayout As WorkingLayout = Me.GetWorkingLayout
        Dim region As Region = workingLayout.GetRegion(GroupDesigner)
        ' Only horizontal and vertical groups get a guide line and grip; any other direction falls
        ' through to the outline alone.
        Select Case GroupDesigner.GroupDesign.Layout.Direction
            Case jp.co.systembase.report.Report.EDirection.Horizontal

                ' The guide spans the designer's full height at the region's right edge, converted
                ' to display coordinates.
                With GroupDesigner.Designer
                    Dim x As Single = .ToDisplayX(region.Right)
                    Using pen As New System.Drawing.Pen(Color.LightBlue)
                        g.DrawLine(pen, x, 0, x, .Height)
                    End Using
                End With

                UDesigner.RenderGroupSizeVGripRect( _
                    g, _
                    GroupDesigner.GetSizeVGripRect(region), _
                    True, _
                    workingLayout.SpecSize)

            Case jp.co.systembase.report.Report.EDirection.Vertical

                ' Vertical groups get the same guide across the full width at the region's bottom
                ' edge.
                With GroupDesigner.Designer
                    Dim y As Single = .ToDisplayY(region.Bottom)
                    Using pen As New System.Drawing.Pen(Color.LightBlue)
                        g.DrawLine(pen, 0, y, .Width, y)
                    End Using
                End With

                UDesigner.RenderGroupSizeHGripRect( _
                    g, _
                    GroupDesigner.GetSizeHGripRect(region), True, _
                    workingLayout.SpecSize)

        End Select
        Me.RenderRect(g, region)
    End Sub
    Public Overrides Function GetWorkingLayout() As WorkingLayout
        ' A fresh layout is built from the design on every call, so the drag offset is applied
        ' once to the stored size and never accumulates across repaints.
        Dim workingLayout As New WorkingLayout(Me.GroupDesigner.GroupDesign)
        If Me.IsUpdated Then
            Select Case GroupDesigner.GroupDesign.Layout.Direction
                Case jp.co.systembase.report.Report.EDirection.Horizontal
                    ' A specified size just grows by the horizontal offset: size 100 with Dx 12
                    ' becomes 112.
                    If workingLayout.SpecSize Then
                        workingLayout.Size += Me.Dx
                    Else
                        ' An unspecified size is taken as the parent width left after X, then
                        ' offset: parent width 500, X 50, Dx -20 gives 430.
                        Dim parentRegion As Region = GroupDesigner.GetParentRegion()
                        workingLayout.Size = parentRegion.GetWidth() - workingLayout.X + Me.Dx
                    End If
                Case jp.co.systembase.report.Report.EDirection.Vertical
                    If workingLayout.SpecSize Then
                        workingLayout.Size += Me.Dy
                    Else
                        Dim parentRegion As Region = GroupDesigner.GetParentRegion()
                        workingLayout.Size = parentRegion.GetHeight() - workingLayout.Y + Me.Dy
                    End If
            End Select
            ' Forced to True so GetDesc writes the size and GetRegion uses it.
            workingLayout.SpecSize = True
            ' This snaps and clamps X and Y as well, not only the size.
            workingLayout.Regularize(Me.GroupDesigner)
        End If
        ' Without an update, the design's own layout is returned unchanged.
        Return workingLayout
    End Function
End Class
