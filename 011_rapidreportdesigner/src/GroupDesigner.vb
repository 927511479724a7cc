Imports System.Drawing.Drawing2D
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component

''' <summary>
''' Designer of a selected group: its region is outlined, and it is moved by the location grip and
''' resized by the size grip along its direction (GroupLocationMoveCommand, GroupSizeMoveCommand).
''' The shared functions place the grips and find the parts of a crosstab for ContentDesigner.
''' </summary>
Public Class GroupDesigner
    Implements IComponentDesigner

    Public Designer As UDesigner
    Public GroupDesign As GroupDesign
    ''' <summary>
    ''' The drag in progress, set by MouseDown on a grip and cleared by MouseUp; while it is set,
    ''' Render, GetEditInfo and AltMenuDisabled defer to it.
    ''' </summary>
    Public Command As IGroupCommand = Nothing

    Public Shared Function GetInstance(ByVal designer As UDesigner, ByVal groupDesign As GroupDesign) As GroupDesigner
        Return New GroupDesigner() With {.Designer = designer, .GroupDesign = groupDesign}
    End Function

    ''' <summary>
    ''' May return Nothing; Render, MouseDown and GetEditInfo then do nothing.
    ''' </summary>
    Public Function GetRegion() As Region
        Return Designer.GetGroupRegion(Me.GroupDesign)
    End Function

    ''' <summary>
    ''' The region of the content that holds the group, or the paper for the report's group.
    ''' </summary>
    Public Function GetParentRegion() As Region
        If Me.GroupDesign.ParentContentDesign IsNot Nothing Then
            Return Designer.GetContentRegion(Me.GroupDesign.ParentContentDesign)
        End If
        Return Me.GroupDesign.ReportDesign.PaperDesign.GetRegion()
    End Function

    Public Function CloneLayoutDesc() As Hashtable
        ' The command works on what CloneDesc returns here, and it hands the result to
        ' CommitLayout.
        Return DesignerUtil.CloneDesc(Me.GroupDesign.Layout.Desc)
    End Function

    Public Sub CommitLayout(ByVal layout As Hashtable)
        ' The whole layout is committed as a single change to the group's "layout" key.
        Designer.Commit(New ModifyGroup(Me.GroupDesign, New Modify("layout", layout)))
    End Sub

    ''' <summary>
    ''' The report's group cannot be moved; nor can the parts of a crosstab.
    ''' </summary>
    Public Shared Function IsGroupMovable(ByVal groupDesign As GroupDesign) As Boolean
        ' A group with no parent content is the report's own group.
        If groupDesign.ParentContentDesign Is Nothing Then
            Return False
        End If
        Select Case groupDesign.CrosstabPartType
            ' Plain groups and the crosstab itself (DETAIL) can move; VDETAIL, CAPTION, HDETAIL
            ' and SUMMARY parts cannot.
            Case Report.ECrosstabPartType.NONE, Report.ECrosstabPartType.DETAIL
                Return True
        End Select
        Return False
    End Function

    Public Function GetLocationGripRect(ByVal region As Region) As Rectangle
        Return GetLocationGripRect(Designer, region)
    End Function
    Public Function GetSizeVGripRect(ByVal region As Region) As Rectangle
        Return GetSizeVGripRect(Designer, region)
    End Function
    Public Function GetSizeHGripRect(ByVal region As Region) As Rectangle
        Return GetSizeHGripRect(Designer, region)
    End Function

    ''' <summary>A 12x12 grip above the left of the group's top edge.</summary>
    Public Shared Function GetLocationGripRect(ByVal designer As UDesigner, ByVal region As Region) As Rectangle
        ' Taking the smaller of each pair keeps the grip at the top left even when a region's
        ' edges are reversed.
        Dim l As Integer = designer.ToDisplayX(Math.Min(region.Left, region.Right))
        Dim t As Integer = designer.ToDisplayY(Math.Min(region.Top, region.Bottom))
        ' E.g. a display top-left of (100, 200) gives the rectangle (114, 178, 12, 12): 14 pixels
        ' in from the left edge and 10 pixels above the top edge.
        Return New Rectangle(l + 14, t - 12 - 10, 12, 12)
    End Function

    ''' <summary>A 12x12 grip below the middle of the group's bottom edge, left of the content's own.</summary>
    Public Shared Function GetSizeVGripRect(ByVal designer As UDesigner, ByVal region As Region) As Rectangle
        Dim l As Integer = designer.ToDisplayX(region.Left)
        Dim r As Integer = designer.ToDisplayX(region.Right)
        Dim b As Integer = designer.ToDisplayY(region.Bottom)
        ' Centred on the edge, then moved 16 pixels left: for l 100, r 300 and b 400, x is 100 +
        ' 188 \ 2 - 16 = 178 and y is 410.
        Return New Rectangle(l + (r - l - 12) \ 2 - 16, b + 10, 12, 12)
    End Function

    Public Shared Function GetSizeHGripRect(ByVal designer As UDesigner, ByVal region As Region) As Rectangle
        Dim t As Integer = designer.ToDisplayY(region.Top)
        Dim r As Integer = designer.ToDisplayX(region.Right)
        Dim b As Integer = designer.ToDisplayY(region.Bottom)
        ' The same idea turned sideways: 10 pixels right of the right edge, centred on its height
        ' and moved 16 up, so t 100 and b 300 give y 178.
        Return New Rectangle(r + 10, t + (b - t - 12) \ 2 - 16, 12, 12)
    End Function

    ''' <summary>The grip at the left of a crosstab row's bottom edge.</summary>
    Public Shared Function GetCrosstabVGripRect(ByVal designer As UDesigner, ByVal groupRegion As Region, ByVal contentRegion As Region) As Rectangle
        Dim l As Integer = designer.ToDisplayX(groupRegion.Left)
        Dim b As Integer = designer.ToDisplayY(contentRegion.Bottom)
        ' The grip stands 10 pixels left of the group's left edge, centred on the content's bottom
        ' edge by the 6-pixel offset.
        Return New Rectangle(l - 12 - 10, b - 6, 12, 12)
    End Function

    ''' <summary>The grip above a crosstab column's right edge.</summary>
    Public Shared Function GetCrosstabHGripRect(ByVal designer As UDesigner, ByVal groupRegion As Region, ByVal contentRegion As Region) As Rectangle
        Dim t As Integer = designer.ToDisplayY(groupRegion.Top)
        Dim r As Integer = designer.ToDisplayX(contentRegion.Right)
        ' Centred on the content's right edge by the 6-pixel offset, 10 pixels above the group's
        ' top edge.
        Return New Rectangle(r - 6, t - 12 - 10, 12, 12)
    End Function

    Private Shared Function _ContentAt(ByVal gd As GroupDesign, ByVal i As Integer) As ContentDesign
        ' Nothing when the index goes past the group's contents, e.g. a group with two contents
        ' has nothing at index 2.
        If i < gd.ContentDesigns.Count Then
            Return gd.ContentDesigns(i)
        End If
        Return Nothing
    End Function

    ''' <summary>The groups of the given part anywhere inside the crosstab.</summary>
    Private Shared Function _FindParts(ByVal gd As GroupDesign, ByVal part As Report.ECrosstabPartType) As List(Of GroupDesign)
        Dim ret As New List(Of GroupDesign)
        For Each g As GroupDesign In gd.AllGroupDesigns()
            ' The crosstab group itself is skipped, even if its type matches; the result keeps the
            ' order of AllGroupDesigns.
            If g IsNot gd AndAlso g.CrosstabPartType = part Then
                ret.Add(g)
            End If
        Next
        Return ret
    End Function

    Private Shared Function _PartContents(ByVal gd As GroupDesign, ByVal part As Report.ECrosstabPartType) As List(Of ContentDesign)
        Dim ret As New List(Of ContentDesign)
        For Each g As GroupDesign In _FindParts(gd, part)
            ret.AddRange(g.ContentDesigns)
        Next
        Return ret
    End Function

    'クロス集計表: 縦方向は root の各コンテント(見出し・明細・合計)、横方向は各部のグループのコンテント
    Public Shared Function GetCrosstabVCaptionContent(ByVal gd As GroupDesign) As ContentDesign
        ' The vertical caption and summary are read from the crosstab's own contents at indexes 0
        ' and 2, while the detail is read from its VDETAIL part group.
        Return _ContentAt(gd, 0)
    End Function
    Public Shared Function GetCrosstabVDetailContent(ByVal gd As GroupDesign) As ContentDesign
        Dim parts As List(Of ContentDesign) = _PartContents(gd, Report.ECrosstabPartType.VDETAIL)
        ' Only the first content of the VDETAIL parts is used; with no such part this gives
        ' Nothing.
        Return If(parts.Count > 0, parts(0), Nothing)
    End Function
    Public Shared Function GetCrosstabVSummaryContent(ByVal gd As GroupDesign) As ContentDesign
        Return _ContentAt(gd, 2)
    End Function
    Public Shared Function GetCrosstabHCaptionContents(ByVal gd As GroupDesign) As List(Of ContentDesign)
        Return _PartContents(gd, Report.ECrosstabPartType.CAPTION)
    End Function
    Public Shared Function GetCrosstabHDetailContents(ByVal gd As GroupDesign) As List(Of ContentDesign)
        Return _PartContents(gd, Report.ECrosstabPartType.HDETAIL)
    End Function
    Public Shared Function GetCrosstabHSummaryContents(ByVal gd As GroupDesign) As List(Of ContentDesign)
        Return _PartContents(gd, Report.ECrosstabPartType.SUMMARY)
    End Function

    ''' <summary>Outlines each row and column of the crosstab.</summary>
    Public Shared Sub RenderCrosstab(ByVal g As Graphics, ByVal designer As UDesigner, ByVal gd As GroupDesign)
        ' The same edge width sizes both the pen and ToDisplayRect's rectangle, so the outline
        ' matches the one Render draws for the group.
        Dim w As Single = designer.GetEdgeWidth()
        Using pen As New Pen(Color.DarkCyan, w)
            pen.DashStyle = DashStyle.Dot
            For Each cd As ContentDesign In gd.ContentDesigns
                Dim r As Region = designer.GetContentRegion(cd)
                If r IsNot Nothing Then
                    g.DrawRectangle(pen, designer.ToDisplayRect(r, w))
                End If
            Next
            ' Horizontal parts are outlined by part type, covering every content of every group of
            ' that part.
            For Each part As Report.ECrosstabPartType In {Report.ECrosstabPartType.CAPTION, Report.ECrosstabPartType.HDETAIL, Report.ECrosstabPartType.SUMMARY}
                For Each cd As ContentDesign In _PartContents(gd, part)
                    Dim r As Region = designer.GetContentRegion(cd)
                    If r IsNot Nothing Then
                        g.DrawRectangle(pen, designer.ToDisplayRect(r, w))
                    End If
                Next
            Next
        End Using
    End Sub

    Public Shared Sub RenderGripCrosstab(ByVal g As Graphics, ByVal designer As UDesigner, ByVal gd As GroupDesign)
        Dim gr As Region = designer.GetGroupRegion(gd)
        If gr Is Nothing Then Return
        ' One row grip for each vertical part that exists and has a region; a missing part is
        ' skipped, not drawn.
        For Each cd As ContentDesign In {GetCrosstabVCaptionContent(gd), GetCrosstabVDetailContent(gd), GetCrosstabVSummaryContent(gd)}
            If cd IsNot Nothing AndAlso designer.GetContentRegion(cd) IsNot Nothing Then
                UDesigner.RenderCrosstabPartsVGripRect(g, GetCrosstabVGripRect(designer, gr, designer.GetContentRegion(cd)), False)
            End If
        Next
        For Each cds As List(Of ContentDesign) In {GetCrosstabHCaptionContents(gd), GetCrosstabHDetailContents(gd), GetCrosstabHSummaryContents(gd)}
            ' Each horizontal part gets a single column grip, placed at its first content's right
            ' edge.
            If cds.Count > 0 AndAlso designer.GetContentRegion(cds(0)) IsNot Nothing Then
                UDesigner.RenderCrosstabPartsHGripRect(g, GetCrosstabHGripRect(designer, gr, designer.GetContentRegion(cds(0))), False)
            End If
        Next
    End Sub

    Public Sub Render(ByVal g As Graphics) Implements IComponentDesigner.Render
        ' While a drag runs, the command draws it instead of the outline and grips.
        If Me.Command IsNot Nothing Then
            Me.Command.Render(g)
            Return
        End If
        Dim region As Region = GetRegion()
        If region Is Nothing Then Return
        Dim w As Single = Designer.GetEdgeWidth()
        Using pen As New Pen(Color.Red, w)
            pen.DashStyle = DashStyle.Dot
            g.DrawRectangle(pen, Designer.ToDisplayRect(region, w))
        End Using
        ' Only the crosstab's DETAIL group draws the crosstab's rows, columns and part grips.
        If GroupDesign.CrosstabPartType = Report.ECrosstabPartType.DETAIL Then
            RenderCrosstab(g, Designer, GroupDesign)
            RenderGripCrosstab(g, Designer, GroupDesign)
        End If
        If IsGroupMovable(GroupDesign) Then
            UDesigner.RenderComponentMoveGripRect(g, GetLocationGripRect(region), False)
        End If
        ' The size grip is drawn only for groups inside a content, on the side that matches the
        ' group's direction; these rectangles are the ones MouseDown tests.
        If GroupDesign.ParentContentDesign IsNot Nothing Then
            Select Case GroupDesign.Layout.Direction
                Case Report.EDirection.VERTICAL
                    UDesigner.RenderGroupSizeVGripRect(g, GetSizeVGripRect(region), False, GroupDesign.Layout.SpecSize)
                Case Report.EDirection.HORIZONTAL
                    UDesigner.RenderGroupSizeHGripRect(g, GetSizeHGripRect(region), False, GroupDesign.Layout.SpecSize)
            End Select
        End If
    End Sub

    Public Sub MouseDownPre(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDownPre
    End Sub

    ''' <summary>A press on a grip starts its command; elsewhere the content under the pointer is selected by UDesigner.</summary>
    Public Sub MouseDown(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDown
        Dim region As Region = GetRegion()
        ' Anything other than a left press is not handled here, so it falls through to the
        ' designer.
        If region Is Nothing OrElse e.MouseEventArgs.Button <> MouseButtons.Left Then Return
        ' The grip rectangles are in display pixels, so the hit test uses the raw mouse location,
        ' while the command is started with e.Location; the move grip is tested first.
        If IsGroupMovable(GroupDesign) AndAlso GetLocationGripRect(region).Contains(e.MouseEventArgs.Location) Then
            Me.Command = New GroupLocationMoveCommand(Me, e.Location)
            e.Handled = True
        ElseIf GroupDesign.ParentContentDesign IsNot Nothing AndAlso
            ((GroupDesign.Layout.Direction = Report.EDirection.VERTICAL AndAlso GetSizeVGripRect(region).Contains(e.MouseEventArgs.Location)) OrElse
             (GroupDesign.Layout.Direction = Report.EDirection.HORIZONTAL AndAlso GetSizeHGripRect(region).Contains(e.MouseEventArgs.Location))) Then
            ' The tests match Render: only the size grip drawn for the group's direction starts a
            ' resize.
            Me.Command = New GroupSizeMoveCommand(Me, e.Location)
            e.Handled = True
        End If
    End Sub

    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseMove
        If Me.Command IsNot Nothing Then
            Me.Command.MouseMove(e)
            e.Handled = True
        End If
    End Sub

    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseUp
        If Me.Command IsNot Nothing Then
            Dim c As IGroupCommand = Me.Command
            ' Cleared before c.MouseUp runs, so anything MouseUp triggers, such as a commit and a
            ' repaint, already sees no drag in progress.
            Me.Command = Nothing
            c.MouseUp(e)
            e.Handled = True
        End If
    End Sub

    Public Sub MouseDoubleClick(ByVal e As DesignerMouseEventArgs) Implements IComponentDesigner.MouseDoubleClick
    End Sub
    Public Sub KeyDown(ByVal e As KeyEventArgs) Implements IComponentDesigner.KeyDown
    End Sub
    Public Sub KeyUp(ByVal e As KeyEventArgs) Implements IComponentDesigner.KeyUp
    End Sub
    Public Sub DesignUpdated() Implements IComponentDesigner.DesignUpdated
    End Sub

    ''' <summary>
    ''' A group designer has no content of its own.
    ''' </summary>
    Public Function ContentDesign() As ContentDesign Implements IComponentDesigner.ContentDesign
        Return Nothing
    End Function

    Public Function GetEditInfo() As String Implements IComponentDesigner.GetEditInfo
        If Me.Command IsNot Nothing Then
            Return Me.Command.GetEditInfo()
        End If
        Dim region As Region = GetRegion()
        If region Is Nothing Then Return Nothing
        ' With no drag running, the info shows the group's region.
        Return Designer.GetRegionInfo(region)
    End Function

    Public Function GetHelpInfo() As String Implements IComponentDesigner.GetHelpInfo
        Return Nothing
    End Function

    Public Function AltMenuDisabled() As Boolean Implements IComponentDesigner.AltMenuDisabled
        ' The Alt menu is turned off while a drag is in progress.
        Return Me.Command IsNot Nothing
    End Function

End Class
