' Moves a whole element by the drag offset. Holding Alt snaps the offset using alignment
' candidates gathered once per drag. Render previews the moved outline with light-blue guide lines
' at all four edges. When Ctrl is held after movement, it also draws a red plus mark at the
' top-left. On commit, Ctrl adds a copy of the element at the new position instead of moving the
' original.
Imports jp.co.systembase.report.component

Public Class ElementMoveCommand
    Inherits ElementCommand

    ''' <summary>
    ''' Whether Render also draws the move grip at the working region.
    ''' </summary>
    Private _Grip As Boolean

    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF, ByVal grip As Boolean)
        MyBase.New(elementDesigner, location)
        _Grip = grip
    End Sub

    Public Overrides Sub Render(ByVal g As Graphics)
        Dim r As jp.co.systembase.report.component.Region = GetWorkingRegion()
        Dim d As UDesigner = GetContentDesigner().Designer
        Dim x1 As Single = d.ToDisplayX(r.Left)
        Dim y1 As Single = d.ToDisplayY(r.Top)
        Dim x2 As Single = d.ToDisplayX(r.Right)
        Dim y2 As Single = d.ToDisplayY(r.Bottom)
        Using guidePen As New Pen(Color.LightBlue)
            g.DrawLine(guidePen, x1, 0, x1, d.Height)
            g.DrawLine(guidePen, 0, y1, d.Width, y1)
            g.DrawLine(guidePen, x2, 0, x2, d.Height)
            g.DrawLine(guidePen, 0, y2, d.Width, y2)
        End Using
        Dim edgeWidth As Decimal = GetContentDesigner().Designer.GetEdgeWidth
        Dim r2 As Rectangle = GetContentDesigner().Designer.ToDisplayRect(r, edgeWidth)
        RenderRect(g, r2)
        If _Grip Then UDesigner.RenderMoveGripRect(g, GetContentDesigner().GetMoveGripRect(r), True)
        ' The plus mark sits just above the outline's top-left corner and appears only while a
        ' Ctrl release would duplicate the element.
        If IsUpdated And GetContentDesigner().Designer.ControlKeyDown Then
            Using GuidePen = New Pen(Color.Red)
                g.DrawLine(GuidePen, r2.Left, r2.Top - 6, r2.Left + 8, r2.Top - 6)
                g.DrawLine(GuidePen, r2.Left + 4, r2.Top - 10, r2.Left + 4, r2.Top - 2)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Built lazily on the first Alt-snapped request from the element's original region. The
    ''' candidates therefore stay fixed for the rest of the drag, even if the Alt key is pressed
    ''' later.
    ''' </summary>
    Private _AlignCollector As AlignCollector = Nothing
    Private Function _GetAlignCollector() As AlignCollector
        If _AlignCollector Is Nothing Then
            _AlignCollector = New AlignCollector( _
                                        GetContentDesigner() _
                                        , Me.ElementDesigner.ElementDesc _
                                        )
            _AlignCollector.CollectX( _
                    Me.ElementDesigner.GetRegion _
                    , True, True _
                    )
            _AlignCollector.CollectY( _
                    Me.ElementDesigner.GetRegion _
                    , True, True _
                    )
        End If
        Return _AlignCollector
    End Function

    Public Overrides Function GetWorkingRegion() As jp.co.systembase.report.component.Region
        Dim dx1 As Single = Me.Dx
        Dim dy1 As Single = Me.Dy
        With GetContentDesigner().Designer
            If .AltKeyDown Then
                dx1 = _GetAlignCollector.AlignedDx(Me.Dx, .ControlKeyDown)
                dy1 = _GetAlignCollector.AlignedDy(Me.Dy, .ControlKeyDown)
            End If
        End With
        ' Without Alt, the raw offsets are used unchanged.
        Return GetContentDesigner().MoveRegion(Me.ElementDesigner.GetRegion(), dx1, dy1)
    End Function

    Public Overrides Sub Commit()
        If GetContentDesigner().Designer.ControlKeyDown Then
            ' The clone's layout is replaced and the clone is appended to "elements", so the
            ' original element stays where it was.
            Dim elementDescClone As Hashtable = DesignerUtil.CloneDesc(Me.ElementDesigner.ElementDesc)
            elementDescClone.Item("layout") = Me.GetWorkingLayout()
            Me.ElementDesigner.Commit( _
                    Me.ElementDesigner.GetModify( _
                                    New ModifyArrayAddItem( _
                                                "elements" _
                                                , elementDescClone _
                                                ) _
                                    ) _
                )
        Else
            MyBase.Commit()
        End If
    End Sub

    ''' <summary>
    ''' Help appears only once the element has actually moved.
    ''' </summary>
    Public Overrides Function GetHelpInfo() As String
        Dim s As String
        If IsUpdated Then
            s = HELP_INFO_MOVE
        Else
            s = Nothing
        End If
        Return s
    End Function

End Class
