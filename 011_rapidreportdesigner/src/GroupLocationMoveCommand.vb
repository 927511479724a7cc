' Moves a whole group by dragging its location grip. Each call rebuilds the working layout from
' the stored group design and adds the drag offset, then snaps and clamps it, so offsets do not
' accumulate between moves. Render draws guide lines through the working region's edges, the red
' dotted outline and the move grip at the new position.
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

Public Class GroupLocationMoveCommand
    Inherits GroupCommand

    Public Sub New(ByVal groupDesigner As GroupDesigner, ByVal locationFrom As System.Drawing.PointF)
        MyBase.New(groupDesigner, locationFrom)
    End Sub
    Public Overrides Sub Render(ByVal g As System.Drawing.Graphics)
        Dim region As Region = Me.GetWorkingLayout.GetRegion(GroupDesigner)
        With GroupDesigner.Designer

            Dim x As Single = .ToDisplayX(region.Left)
            Dim y As Single = .ToDisplayY(region.Top)
            Dim r As Single = .ToDisplayX(region.Right)
            Dim b As Single = .ToDisplayY(region.Bottom)

            ' Light blue guide lines extend across the whole designer through the left and top
            ' edges.
            Using pen As New System.Drawing.Pen(Color.LightBlue)
                g.DrawLine(pen, x, 0, x, .Height)
                g.DrawLine(pen, 0, y, .Width, y)
                ' The far edge along the layout direction is drawn only for a fixed-size group.
                ' Otherwise that edge is the parent's edge and does not move. The edge across the
                ' direction is always drawn.
                Select Case GroupDesigner.GroupDesign.Layout.Direction
                    Case jp.co.systembase.report.Report.EDirection.Horizontal
                        If GroupDesigner.GroupDesign.Layout.SpecSize Then
                            g.DrawLine(pen, r, 0, r, .Height)
                        End If
                        g.DrawLine(pen, 0, b, .Width, b)
                    Case jp.co.systembase.report.Report.EDirection.Vertical
                        g.DrawLine(pen, r, 0, r, .Height)
                        If GroupDesigner.GroupDesign.Layout.SpecSize Then
                            g.DrawLine(pen, 0, b, .Width, b)
                        End If
                End Select
            End Using

        End With
        Me.RenderRect(g, region)

        Dim r2 As Rectangle = GroupDesigner.GetLocationGripRect(region)
        UDesigner.RenderMoveGripRect(g, r2, True)
    End Sub
    Public Overrides Function GetWorkingLayout() As WorkingLayout
        Dim workingLayout As New WorkingLayout(Me.GroupDesigner.GroupDesign)
        ' Before any drag, the layout is returned as stored, without snapping or clamping.
        If Me.IsUpdated Then
            workingLayout.X += Me.Dx
            workingLayout.Y += Me.Dy
            workingLayout.Regularize(GroupDesigner)
        End If
        Return workingLayout
    End Function
End Class
