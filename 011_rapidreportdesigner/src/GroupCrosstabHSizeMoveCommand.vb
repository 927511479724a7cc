' Drag command that resizes the width of crosstab contents in a group designer. The constructor
' starts from the first content's region. MouseMove moves only that region's right edge, snapped
' to the grid relative to its left edge. Render draws the group outline, a red guide at the new
' right edge and the grip rectangle. MouseUp, if anything moved, commits one transaction that
' gives every listed content the same "size" initial width, followed by a group select.
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report

''' <summary>
''' group designerのリピートコンテントの幅を変更する際の操作を定義します
''' </summary>
''' <remarks></remarks>
Public Class GroupCrosstabHSizeMoveCommand
    Implements IGroupCommand

    Public GroupDesigner As GroupDesigner
    Public ContentDesigns As List(Of ContentDesign)

    Sub New(ByVal groupDesigner As GroupDesigner, _
            ByVal contentDesigns As List(Of ContentDesign))
        Me.GroupDesigner = groupDesigner
        Me.ContentDesigns = contentDesigns
        ' Only ContentDesigns(0) supplies the starting edges, so an empty list throws here.
        Region = New Region(Me.GroupDesigner.Designer.GetContentRegion(ContentDesigns(0)))
    End Sub

    Public Region As Region
    ''' <summary>
    ''' Stays False until the first MouseMove, so a click without dragging commits nothing.
    ''' </summary>
    Public Updated As Boolean = False

    Public Sub Render(ByVal g As System.Drawing.Graphics) Implements IGroupCommand.Render
        Dim pd As Single = Me.GroupDesigner.Designer.GetEdgeWidth
        Using pn As Pen = New Pen(Color.Blue, pd)
            pn.DashStyle = Drawing2D.DashStyle.Dash
            Dim r As Region = Me.GroupDesigner.GetRegion
            g.DrawRectangle(pn, Me.GroupDesigner.Designer.ToDisplayRect(r, pd))
        End Using

        '移動ガイド
        Using pn As Pen = New Pen(Color.Red, pd)
            pn.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLine(pn, _
                        Me.GroupDesigner.Designer.ToDisplayX(Region.Right), 0, _
                        Me.GroupDesigner.Designer.ToDisplayX(Region.Right), Me.GroupDesigner.Designer.Height)
        End Using

        UDesigner.RenderCrosstabPartsHGripRect(g, rapidreport.designer.GroupDesigner.GetCrosstabHGripRect( _
                                                                Me.GroupDesigner.Designer, Me.GroupDesigner.GetRegion, Region), True)
    End Sub

    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IGroupCommand.MouseMove
        Region.Right = _Regularize(e.Location.X)
        Updated = True
    End Sub

    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IGroupCommand.MouseUp
        If (Updated) Then
            Dim t As New ModifyTransaction
            For Each contentDesign As ContentDesign In ContentDesigns
                t.Modifies.Add(New ModifyContent(contentDesign, _
                                New Modify("size", _GetSizeDesc())))
            Next contentDesign
            t.Modifies.Add(New ModifyGroupSelect(GroupDesigner.GroupDesign))
            Me.GroupDesigner.Designer.Commit(t)
        End If
    End Sub

    Private Function _GetSizeDesc() As Hashtable
        Return New Hashtable From {{"initial", Region.GetWidth}}
    End Function

    ''' <summary>
    ''' Example: Left=100, GridX=10, x=128 gives w=28 and 2.8 grid steps, which round to 3, so the
    ''' result is 130. With x=80, w=-20 rounds to -20 and is clamped to 0, so Right stays at 100.
    ''' GridX is floored at 0.01 to avoid dividing by zero.
    ''' </summary>
    Private Function _Regularize(ByVal x As Single) As Single
        Dim w As Single = x - Region.Left
        Dim mx As Single = Math.Max(0.01, Me.GroupDesigner.Designer.GridX)
        Return Math.Max(ReportUtil.Round5(CType(w / mx, Decimal), 0) * mx, 0) + Region.Left
    End Function

    ''' <summary>
    ''' 編集情報を取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetEditInfo() As String Implements IGroupCommand.GetEditInfo
        ' The Single width is converted implicitly to the returned String.
        Return Region.GetWidth()
    End Function
End Class
