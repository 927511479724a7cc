' Drags an element's left edge. Without Ctrl, only this element's Left changes. With Ctrl, every
' element with an edge exactly on the original left coordinate moves to the same target through
' GetXJustifyingRegions and CommitJustify. Render previews in orange the same set of regions that
' a Ctrl commit would apply; otherwise it previews this element alone with a light-blue guide. Alt
' snaps the offset through an AlignCollector built once per drag.
Imports jp.co.systembase.report.component

Public Class ElementX1MoveCommand
    Inherits ElementCommand

    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        MyBase.New(elementDesigner, location)
    End Sub

    Public Overrides Sub Render(ByVal g As Graphics)
        ' Uses the same condition as the Ctrl branch of Commit, so the preview shows what the
        ' release will do.
        If IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Dim rc As JustifyingRegions = GetJustifyingRegions()
            Dim d As UDesigner = GetContentDesigner().Designer
            Dim x1 As Single = d.ToDisplayX(rc.X)
            Using GuidePen As New Pen(Color.Orange)
                g.DrawLine(GuidePen, x1, 0, x1, d.Height)
            End Using
            Dim c As ContentDesigner = GetContentDesigner()
            For Each i As Integer In rc.IndexList
                RenderRect(g, c.Designer.ToDisplayRect(rc.RegionMap.Item(i)))
            Next
            ' Drawn with False because the justified regions are already clamped.
            UDesigner.RenderGripRect(g, c.GetX1GripRect(rc.BaseRegion), True, False)
        Else
            Dim r As jp.co.systembase.report.component.Region = GetWorkingRegion()
            Dim d As UDesigner = GetContentDesigner().Designer
            Dim x1 As Single = d.ToDisplayX(r.Left)
            Using guidePen As New Pen(Color.LightBlue)
                g.DrawLine(guidePen, x1, 0, x1, d.Height)
            End Using
            Dim c As ElementDesigner = Me.ElementDesigner
            RenderRect(g, c.ContentDesigner.Designer.ToDisplayRect(r))
            UDesigner.RenderGripRect(g, c.ContentDesigner.GetX1GripRect(r), True, c.GetX1Rev)
        End If
    End Sub

    ''' <summary>
    ''' Shared by GetWorkingRegion and GetJustifyingRegions so both previews and both commits use
    ''' the same snapped offset.
    ''' </summary>
    Public Function ActualDx() As Single
        With GetContentDesigner().Designer
            If .AltKeyDown Then
                Return _GetAlignCollector.AlignedDx(Me.Dx, True)
            End If
        End With
        Return Me.Dx
    End Function

    Private _AlignCollector As AlignCollector = Nothing
    Private Function _GetAlignCollector() As AlignCollector
        If _AlignCollector Is Nothing Then
            _AlignCollector = New AlignCollector( _
                                        GetContentDesigner() _
                                        , Me.ElementDesigner.ElementDesc _
                                        )
            ' Only X candidates are collected, since only the left edge moves.
            _AlignCollector.CollectX( _
                    Me.ElementDesigner.GetRegion _
                    , True, False _
                    )
        End If
        Return _AlignCollector
    End Function

    Public Overrides Function GetWorkingRegion() As jp.co.systembase.report.component.Region
        Dim r As jp.co.systembase.report.component.Region = Me.ElementDesigner.GetRegion()
        ' Example: Left 50, Right 80, offset 40 gives Left 90 (if regularizing keeps it). A
        ' non-reversible element is clamped to min(90, 80) = 80, which makes it zero width; a
        ' reversible one keeps 90.
        r.Left = GetContentDesigner().RegularizeX(r.Left + ActualDx())
        If Not IsReversible(Me.ElementDesigner.ElementDesc) Then
            r.Left = Math.Min(r.Left, r.Right)
        End If
        Return r
    End Function

    Public Function GetJustifyingRegions() As JustifyingRegions
        ' The original left edge is the base, so this element is always among the justified ones.
        Return GetXJustifyingRegions(Me.ElementDesigner.GetRegion().Left, ActualDx())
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
