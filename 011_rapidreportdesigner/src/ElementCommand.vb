' Base for commands that drag one element of a content design. The command is created with the
' element's designer and the press location. MouseMove stores the offset from that location in Dx
' and Dy, and each subclass turns that offset into a working region through GetWorkingRegion.
' MouseUp commits only if the mouse moved. Commit writes the working region back as the element's
' layout. CommitJustify instead applies, in one ModifyTransaction, a batch of regions built by the
' justifying helpers, so every element whose edge sits on the dragged edge moves with it. Render,
' GetEditInfo and GetHelpInfo feed the display while the drag is in progress.
Imports System.Drawing.Drawing2D

Public MustInherit Class ElementCommand
    Implements IElementCommand

    ''' <summary>
    ''' Help texts that subclasses return from GetHelpInfo.
    ''' </summary>
    Public Const HELP_INFO_MOVE As String = "Ctrl押下しながら放すと複製 Alt押下しながら移動で整列"
    Public Const HELP_INFO_GRIP_JUSTIFY As String = "Ctrl押下しながら放すと一括変更 Alt押下しながら移動で整列"

    Public ElementDesigner As ElementDesigner
    Public LocationFrom As PointF
    ''' <summary>
    ''' Set by the first Update; a press and release without movement leaves it False and commits
    ''' nothing.
    ''' </summary>
    Public IsUpdated As Boolean = False
    ''' <summary>
    ''' Raw offsets from LocationFrom, before any alignment snapping or regularization done by
    ''' subclasses.
    ''' </summary>
    Public Dx As Single
    Public Dy As Single

    Public MustOverride Sub Render(ByVal g As Graphics) Implements IElementCommand.Render
    Public MustOverride Function GetWorkingRegion() As jp.co.systembase.report.component.Region

    Public Sub New(ByVal elementDesigner As ElementDesigner, ByVal location As PointF)
        Me.ElementDesigner = elementDesigner
        Me.LocationFrom = location
    End Sub

    Public Overridable Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IElementCommand.MouseMove
        ' Example: press at (10, 20), move to (14, 25), giving Dx = 4 and Dy = 5. The offset is
        ' always measured from the press point, not from the previous move.
        Update(e.Location.X - Me.LocationFrom.X, e.Location.Y - Me.LocationFrom.Y)
    End Sub

    Public Sub Update(ByVal dx As Single, ByVal dy As Single)
        Me.Dx = dx
        Me.Dy = dy
        IsUpdated = True
    End Sub

    Public Overridable Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IElementCommand.MouseUp
        If IsUpdated Then
            Commit()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilt from the element's current layout and the working region on every call, so it
    ''' reflects modifier keys as they are at call time.
    ''' </summary>
    Public Function GetWorkingLayout() As Hashtable
        Return GetContentDesigner().UpdateLayout(ElementDesigner.ElementDesc.Item("layout"), GetWorkingRegion())
    End Function

    Public Function GetContentDesigner() As ContentDesigner
        Return ElementDesigner.ContentDesigner
    End Function

    Public Overridable Sub Commit()
        ElementDesigner.CommitLayout(GetWorkingLayout())
    End Sub

    ''' <summary>
    ''' Each index gets a layout modify built from its adjusted region. A selection modify for the
    ''' dragged element is added last, and the whole list goes to the designer as one transaction.
    ''' Indices refer to positions in the elements array, so that array must be unchanged between
    ''' building the regions and this call.
    ''' </summary>
    Public Sub CommitJustify(ByVal rc As JustifyingRegions)
        Dim targetDesigner As ContentDesigner = GetContentDesigner()
        Dim transaction As New ModifyTransaction()
        For Each i As Integer In rc.IndexList
            Dim elementDesc As Hashtable = targetDesigner.ContentDesign.Desc.Item("elements")(i)
            transaction.Modifies.Add( _
                targetDesigner.GetElementModify( _
                                i, _
                                "layout", _
                                targetDesigner.UpdateLayout( _
                                        elementDesc.Item("layout") _
                                        , rc.RegionMap.Item(i) _
                                        ) _
                               ) _
            )
        Next
        Dim elementDescList As New List(Of Hashtable)
        elementDescList.Add(Me.ElementDesigner.ElementDesc)
        transaction.Modifies.Add(New ModifyElementsSelect(targetDesigner.ContentDesign, elementDescList, True, True))
        targetDesigner.Designer.Commit(transaction)
    End Sub

    Public Sub RenderRect(ByVal g As Graphics, ByVal r As Rectangle)
        ' The pen takes a Single width, so the Decimal edge width is converted implicitly.
        Dim edgeWidth As Decimal = GetContentDesigner().Designer.GetEdgeWidth
        Using dashedPen As New Pen(Color.Green, edgeWidth)
            dashedPen.DashStyle = DashStyle.Dash
            g.DrawRectangle(dashedPen, r)
        End Using
    End Sub

    Public Overridable Function GetEditInfo() As String _
    Implements IElementCommand.GetEditInfo
        Return GetContentDesigner().GetLayoutInfo(GetWorkingLayout()) _
            & " | " _
            & GetContentDesigner().Designer.GetSizeInfo(GetWorkingRegion())
    End Function

    Public Overridable Function GetHelpInfo() As String _
    Implements IElementCommand.GetHelpInfo
        Return Nothing
    End Function

    ''' <summary>
    ''' Collects every element with a left or right edge exactly on baseX and moves those edges to
    ''' one shared target, regularized baseX + dx. For non-reversible elements of nonzero width, the
    ''' target is clamped so an edge cannot pass that element's opposite edge. Example: baseX = 100,
    ''' dx = 30, target 130. An element spanning 100 to 120 lowers it to min(130, 120) = 120, and
    ''' one spanning 80 to 100 keeps max(120, 80) = 120, so both edges land on 120. The clamps are
    ''' applied one after another, in element order.
    ''' </summary>
    Public Function GetXJustifyingRegions(ByVal baseX As Single, ByVal dx As Single) As JustifyingRegions
        Dim rc As New JustifyingRegions()
        Dim c As ContentDesigner = GetContentDesigner()
        rc.X = GetContentDesigner().RegularizeX(baseX + dx)
        For n As Integer = 0 To c.ContentDesign.Desc("elements").Count - 1
            Dim elementDesc As Hashtable = c.ContentDesign.Desc("elements")(n)
            Dim r As jp.co.systembase.report.component.Region = c.GetElementRegion(elementDesc)
            ' Exact float equality, so only edges lying precisely on baseX take part; the dragged
            ' element itself qualifies because its edge is baseX.
            If r.Left = baseX Or r.Right = baseX Then
                ' Reversible and zero-width elements are still moved, but they do not restrict the
                ' target.
                If Not IsReversible(elementDesc) And Not r.Left = r.Right Then
                    If r.Left = baseX Then
                        rc.X = Math.Min(rc.X, r.Right)
                    End If
                    If r.Right = baseX Then
                        rc.X = Math.Max(rc.X, r.Left)
                    End If
                End If
                rc.IndexList.Add(n)
                rc.RegionMap.Add(n, r)
            End If
            ' Reference comparison picks out the dragged element's region, which Render uses to
            ' place the grip.
            If elementDesc Is Me.ElementDesigner.ElementDesc Then
                rc.BaseRegion = r
            End If
        Next
        ' Applied only after the loop, once the target is final, so every collected edge receives
        ' the same value.
        For Each r As jp.co.systembase.report.component.Region In rc.RegionMap.Values
            If r.Left = baseX Then
                r.Left = rc.X
            End If
            If r.Right = baseX Then
                r.Right = rc.X
            End If
        Next
        Return rc
    End Function

    ''' <summary>
    ''' Same procedure on top and bottom edges: every edge exactly on baseY moves to the shared,
    ''' clamped target Y.
    ''' </summary>
    Public Function GetYJustifyingRegions(ByVal baseY As Single, ByVal dy As Single) As JustifyingRegions
        Dim rc As New JustifyingRegions()
        Dim c As ContentDesigner = GetContentDesigner()
        rc.Y = GetContentDesigner().RegularizeY(baseY + dy)
        For n As Integer = 0 To c.ContentDesign.Desc("elements").Count - 1
            Dim elementDesc As Hashtable = c.ContentDesign.Desc("elements")(n)
            Dim r As jp.co.systembase.report.component.Region = c.GetElementRegion(elementDesc)
            If r.Top = baseY Or r.Bottom = baseY Then
                If Not IsReversible(elementDesc) And Not r.Top = r.Bottom Then
                    If r.Top = baseY Then
                        rc.Y = Math.Min(rc.Y, r.Bottom)
                    End If
                    If r.Bottom = baseY Then
                        rc.Y = Math.Max(rc.Y, r.Top)
                    End If
                End If
                rc.IndexList.Add(n)
                rc.RegionMap.Add(n, r)
            End If
            If elementDesc Is Me.ElementDesigner.ElementDesc Then
                rc.BaseRegion = r
            End If
        Next
        For Each r As jp.co.systembase.report.component.Region In rc.RegionMap.Values
            If r.Top = baseY Then
                r.Top = rc.Y
            End If
            If r.Bottom = baseY Then
                r.Bottom = rc.Y
            End If
        Next
        Return rc
    End Function

    ''' <summary>
    ''' Corner variant: an element takes part only if it has an edge on baseX and an edge on baseY,
    ''' that is, it touches the dragged corner point. X and Y are clamped independently, and the
    ''' zero-width and zero-height checks are made per axis.
    ''' </summary>
    Public Function GetXYJustifyingRegions(ByVal baseX As Single, ByVal baseY As Single, ByVal dx As Single, ByVal dy As Single) As JustifyingRegions
        Dim rc As New JustifyingRegions()
        Dim c As ContentDesigner = GetContentDesigner()
        rc.X = GetContentDesigner().RegularizeX(baseX + dx)
        rc.Y = GetContentDesigner().RegularizeY(baseY + dy)
        For n As Integer = 0 To c.ContentDesign.Desc("elements").Count - 1
            Dim elementDesc As Hashtable = c.ContentDesign.Desc("elements")(n)
            Dim r As jp.co.systembase.report.component.Region = c.GetElementRegion(elementDesc)
            If (r.Left = baseX Or r.Right = baseX) And (r.Top = baseY Or r.Bottom = baseY) Then
                If Not IsReversible(elementDesc) Then
                    If Not r.Left = r.Right Then
                        If r.Left = baseX Then
                            rc.X = Math.Min(rc.X, r.Right)
                        End If
                        If r.Right = baseX Then
                            rc.X = Math.Max(rc.X, r.Left)
                        End If
                    End If
                    If Not r.Top = r.Bottom Then
                        If r.Top = baseY Then
                            rc.Y = Math.Min(rc.Y, r.Bottom)
                        End If
                        If r.Bottom = baseY Then
                            rc.Y = Math.Max(rc.Y, r.Top)
                        End If
                    End If
                End If
                rc.IndexList.Add(n)
                rc.RegionMap.Add(n, r)
            End If
            If elementDesc Is Me.ElementDesigner.ElementDesc Then
                rc.BaseRegion = r
            End If
        Next
        For Each r As jp.co.systembase.report.component.Region In rc.RegionMap.Values
            If r.Left = baseX Then
                r.Left = rc.X
            End If
            If r.Right = baseX Then
                r.Right = rc.X
            End If
            If r.Top = baseY Then
                r.Top = rc.Y
            End If
            If r.Bottom = baseY Then
                r.Bottom = rc.Y
            End If
        Next
        Return rc
    End Function

    ''' <summary>
    ''' Reads the element type's "reversible" setting from the environment. When it is true, an edge
    ''' may be dragged past the opposite edge without being clamped.
    ''' </summary>
    Public Function IsReversible(ByVal elementDesc As Hashtable) As Boolean
        Return CBool(GetContentDesigner().Designer.Controller.Env.GetElementType(elementDesc.Item("type")).Item("reversible"))
    End Function

    ''' <summary>
    ''' Result of a justifying pass. RegionMap holds adjusted regions keyed by element index,
    ''' IndexList keeps those indices in element order, BaseRegion is the dragged element's region,
    ''' and X and Y are the shared targets.
    ''' </summary>
    Public Class JustifyingRegions
        Public RegionMap As New Dictionary(Of Integer, jp.co.systembase.report.component.Region)
        Public IndexList As New List(Of Integer)
        Public BaseRegion As jp.co.systembase.report.component.Region
        Public X As Single
        Public Y As Single
    End Class

End Class
