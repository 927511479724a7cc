' Drags an element's top-left corner. Each axis is moved, snapped with Alt and regularized
' separately, and Left and Top are clamped against Right and Bottom for non-reversible elements.
' With Ctrl, the drag justifies every element touching the original corner point through
' GetXYJustifyingRegions. Render previews either that batch in orange or this element alone with
' light-blue guides. The AlignCollector is built once per drag and gathers both X and Y
' candidates.
Imports jp.co.systembase.report.component

Public Class ElementX1Y1MoveCommand
    Inherits ElementCommand

    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        MyBase.New(elementDesigner, location)
    End Sub

    Public Overrides Sub Render(ByVal g As Graphics)
        ' Same condition as the Ctrl branch of Commit, so the preview matches what the release
        ' applies.
        If IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Dim rc As JustifyingRegions = GetJustifyingRegions()
            Dim d As UDesigner = GetContentDesigner().Designer
            Dim x1 As Single = d.ToDisplayX(rc.X)
            Dim y1 As Single = d.ToDisplayY(rc.Y)
            Using GuidePen As New Pen(Color.Orange)
                g.DrawLine(GuidePen, x1, 0, x1, d.Height)
                g.DrawLine(GuidePen, 0, y1, d.Width, y1)
            End Using
            Dim c As ContentDesigner = GetContentDesigner()
            For Each i As Integer In rc.IndexList
                RenderRect(g, c.Designer.ToDisplayRect(rc.RegionMap.Item(i)))
            Next
            UDesigner.RenderGripRect(g, c.GetX1Y1GripRect(rc.BaseRegion), True, False)
        Else
            Dim r As jp.co.systembase.report.component.Region = GetWorkingRegion()
            Dim d As UDesigner = GetContentDesigner().Designer
            Dim x1 As Single = d.ToDisplayX(r.Left)
            Dim y1 As Single = d.ToDisplayY(r.Top)
            Using guidePen As New Pen(Color.LightBlue)
                g.DrawLine(guidePen, x1, 0, x1, d.Height)
                g.DrawLine(guidePen, 0, y1, d.Width, y1)
            End Using
            Dim c As ElementDesigner = Me.ElementDesigner
            RenderRect(g, c.ContentDesigner.Designer.ToDisplayRect(r))
            ' The grip is drawn reversed only when both the left and top edges are reversed.
            UDesigner.RenderGripRect(g, c.ContentDesigner.GetX1Y1GripRect(r), True, c.GetX1Rev And c.GetY1Rev)
        End If
    End Sub

    ''' <summary>
    ''' Used both for the working region and for the justifying base offset, so the two stay
    ''' consistent.
    ''' </summary>
    Public Function ActualDx() As Single
        With GetContentDesigner().Designer
            If .AltKeyDown Then
                Return _GetAlignCollector().AlignedDx(Me.Dx, True)
            End If
        End With
        Return Me.Dx
    End Function

    Public Function ActualDy() As Single
        Dim d As UDesigner = GetContentDesigner().Designer
        If d.AltKeyDown Then
            Return _GetAlignCollector().AlignedDy(Me.Dy, True)
        End If
        Return Me.Dy
    End Function

    Private _AlignCollector As AlignCollector = Nothing
    ''' <summary>
    ''' Both axes use the same collection flags here; the bottom-left corner command passes
    ''' different ones for Y.
    ''' </summary>
    Private Function _GetAlignCollector() As AlignCollector
        If _AlignCollector Is Nothing Then
            _AlignCollector = New AlignCollector( _
                                        GetContentDesigner() _
                                        , Me.ElementDesigner.ElementDesc _
                                        )
            _AlignCollector.CollectX( _
                    Me.ElementDesigner.GetRegion _
                    , True, False _
                    )
            _AlignCollector.CollectY( _
                    Me.ElementDesigner.GetRegion _
                    , True, False _
                    )
        End If
        Return _AlignCollector
    End Function

    Public Overrides Function GetWorkingRegion() As jp.co.systembase.report.component.Region
        Dim r As jp.co.systembase.report.component.Region = Me.ElementDesigner.GetRegion()
        ' Example: Left 50, Right 80, Top 10, Bottom 30, with dx -20 and dy 25, gives Left 30 and
        ' Top 35 (if regularizing keeps them). A non-reversible element then has Top clamped to
        ' 30, while Left stays 30.
        r.Left = GetContentDesigner().RegularizeX(r.Left + ActualDx())
        r.Top = GetContentDesigner().RegularizeY(r.Top + ActualDy())
        If Not IsReversible(Me.ElementDesigner.ElementDesc) Then
            r.Left = Math.Min(r.Left, r.Right)
            r.Top = Math.Min(r.Top, r.Bottom)
        End If
        Return r
    End Function

    Public Function GetJustifyingRegions() As JustifyingRegions
        Dim r As jp.co.systembase.report.component.Region = Me.ElementDesigner.GetRegion()
        ' Uses the original corner as the base, so only elements touching that exact point are
        ' justified.
        Return GetXYJustifyingRegions(r.Left, r.Top, ActualDx(), ActualDy())
    End Function

    Public Overrides Sub Commit()
        If GetContentDesigner().Designer.ControlKeyDown Then
            CommitJustify(GetJustifyingRegions())
        Else
            MyBase.Commit()
        End If
    End Sub

    Public Overrides Function GetHelpInfo() As String
        Return HELP_INFO_GRIP_JUSTIFY
    End Function

End Class
