' Lets the user drag the bottom edge of a content inside a crosstab group to change the content's
' height. Region holds the working content region, and each MouseMove sets only its Bottom,
' snapped to the vertical grid. Render shows the group outline, a full-width guide at the new
' bottom and the vertical grip. MouseUp commits one transaction that sets the content's initial
' size and reselects the group.
Imports jp.co.systembase.report

Public Class GroupCrosstabVSizeMoveCommand
    Implements IGroupCommand

    Public GroupDesigner As GroupDesigner
    Public ContentDesign As jp.co.systembase.report.component.ContentDesign
    Public Region As jp.co.systembase.report.component.Region
    ''' <summary>
    ''' Set by the first MouseMove, so MouseUp commits only after a drag.
    ''' </summary>
    Public Updated As Boolean = False
    Public Sub New(ByVal groupDesigner As GroupDesigner, ByVal contentDesign As jp.co.systembase.report.component.ContentDesign)
        Me.GroupDesigner = groupDesigner
        Me.ContentDesign = contentDesign
        Me.Region = New jp.co.systembase.report.component.Region(Me.GroupDesigner.Designer.GetContentRegion(Me.ContentDesign))
    End Sub
    Public Sub Render(ByVal g As System.Drawing.Graphics) Implements IGroupCommand.Render
        Dim w As Single = Me.GroupDesigner.Designer.GetEdgeWidth()
        Using pen As New System.Drawing.Pen(Color.Blue, w)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            Dim groupRegion As jp.co.systembase.report.component.Region = Me.GroupDesigner.GetRegion
            g.DrawRectangle(pen, Me.GroupDesigner.Designer.ToDisplayRect(groupRegion, w))
        End Using
        Using pen As New System.Drawing.Pen(Color.Red, w)
            pen.DashStyle = Drawing2D.DashStyle.Dash
            ' The red guide runs across the whole designer width at the working bottom edge.
            g.DrawLine(pen, 0, Me.GroupDesigner.Designer.ToDisplayY(Region.Bottom), Me.GroupDesigner.Designer.Width, Me.GroupDesigner.Designer.ToDisplayY(Region.Bottom))
        End Using
        UDesigner.RenderCrosstabPartsVGripRect(g, rapidreport.designer.GroupDesigner.GetCrosstabVGripRect(Me.GroupDesigner.Designer, Me.GroupDesigner.GetRegion, Region), True)
    End Sub
    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IGroupCommand.MouseMove
        Dim y As Single = _Regularize(e.Location.Y)
        Me.Region.Bottom = y
        Me.Updated = True
    End Sub
    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IGroupCommand.MouseUp
        If Me.Updated Then
            ' Both modifications go into a single transaction, so the size change and the group
            ' selection are committed together.
            Dim transaction As New ModifyTransaction()
            transaction.Modifies.Add( _
                New ModifyContent(Me.ContentDesign, _
                New Modify("size", _
                Me._GetSizeDesc())))
            transaction.Modifies.Add( _
                New ModifyGroupSelect(Me.GroupDesigner.GroupDesign))
            Me.GroupDesigner.Designer.Commit(transaction)
        End If
    End Sub
    Private Function _GetSizeDesc() As Hashtable
        Dim desc As New Hashtable
        ' Only the "initial" key is written, and its value is the dragged height.
        desc("initial") = Region.GetHeight
        Return desc
    End Function
    ''' <summary>
    ''' Snaps the distance from Top rather than the absolute y, and never lets it go below zero, so
    ''' the bottom cannot pass above the top. For example, Top 40, y 53.2 and GridY 5 give 13.2 / 5
    ''' = 2.64, which rounds to 3, so the result is 15 + 40 = 55.
    ''' </summary>
    Private Function _Regularize(ByVal y As Single) As Single
        Dim r As Single = y - Region.Top
        Dim g As Single = Math.Max(0.01, GroupDesigner.Designer.GridY)
        Return (Math.Max(ReportUtil.Round5(r / g, 0) * g, 0)) + Region.Top
    End Function
    Function GetEditInfo() As String Implements IGroupCommand.GetEditInfo
        ' Returns the working height, converted implicitly to String.
        Return Region.GetHeight()
    End Function
End Class
