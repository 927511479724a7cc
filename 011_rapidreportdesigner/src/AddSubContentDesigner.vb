' Lets the user place a new sub content inside a content with the mouse, in two phases. Before the
' left button goes down, moving the mouse drags a fixed-size working region whose top-left corner
' follows the regularized cursor. A left press fixes that corner, and further moves stretch the
' right and bottom edges. Releasing the left button then commits an add-sub-content modification
' built from the region's layout. Render and GetEditInfo both read LocationDecided and
' WorkingRegion to show crosshair guides, a dashed rectangle and position or size text for the
' current phase.
Imports System.Drawing.Drawing2D
Imports jp.co.systembase.report.component

''' <summary>
''' Add Sub Content Designer
''' </summary>
''' <remarks></remarks>
Public Class AddSubContentDesigner
    Implements IElementDesigner

    Public ContentDesigner As ContentDesigner

    Sub New(ByVal contentDesigner As ContentDesigner)
        Me.ContentDesigner = contentDesigner
    End Sub

    ''' <summary>
    ''' False while the top-left corner follows the mouse; a left press sets it True and nothing
    ''' here resets it, so from then on MouseMove only resizes.
    ''' </summary>
    Public LocationDecided As Boolean = False

    ''' <summary>
    ''' Held in designer coordinates: Render converts it with ToDisplayX/ToDisplayY, and
    ''' GetWorkingLayout turns it into a layout hashtable.
    ''' </summary>
    Public WorkingRegion As Region = New Region

    Public Sub Render(ByVal g As System.Drawing.Graphics) Implements IElementDesigner.Render
        Dim pd As Decimal
        pd = Me.ContentDesigner.Designer.GetEdgeWidth()

        With Me.ContentDesigner.Designer
            ' Before the corner is fixed, only full-width and full-height guide lines through the
            ' top-left corner are drawn; afterwards the guides pass through the bottom-right
            ' corner and a dashed rectangle outlines the region.
            If Not LocationDecided Then
                Dim sx As Integer = .ToDisplayX(WorkingRegion.Left)
                Dim sy As Integer = .ToDisplayY(WorkingRegion.Top)
                Using pn As Pen = New Pen(Color.LightBlue, CType(pd, Single))
                    g.DrawLine(pn, sx, 0, sx, .Height)
                    g.DrawLine(pn, 0, sy, .Width, sy)
                End Using
            Else
                Dim cx As Integer = .ToDisplayX(WorkingRegion.Right)
                Dim cy As Integer = .ToDisplayY(WorkingRegion.Bottom)
                Using pn As Pen = New Pen(Color.LightBlue, CType(pd, Single))
                    g.DrawLine(pn, cx, 0, cx, .Height)
                    g.DrawLine(pn, 0, cy, .Width, cy)
                End Using
                Using pn As Pen = New Pen(Color.Blue, CType(pd, Single))
                    pn.DashStyle = DashStyle.Dash
                    g.DrawRectangle(pn, .ToDisplayRect(WorkingRegion, CType(pd, Integer)))
                End Using
            End If
        End With
    End Sub

    ''' <summary>
    ''' サブコンテントの追加を確定します
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub AddSubContent()
        '追加が確定する際にElementDesignerはnullになります(mouseupの後、elementdesignerは不定となるため)
        Me.ContentDesigner.ElementDesigner = Nothing
        ' The layout is read from WorkingRegion as it stands at release, so the last MouseMove
        ' decides the size of the added sub content.
        Me.ContentDesigner.Designer.Commit(New ModifyContentAddSubContent( _
                                                Me.ContentDesigner.ContentDesign, _
                                                GetWorkingLayout()))
    End Sub

    Public Sub MouseDown(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDown
    End Sub

    ''' <summary>
    ''' Left and right presses are marked handled here; presses of any other button are left
    ''' unhandled.
    ''' </summary>
    Public Sub MouseDownPre(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDownPre
        Select Case e.MouseEventArgs.Button
            Case Windows.Forms.MouseButtons.Left
                LocationDecided = True
                e.Handled = True
            Case Windows.Forms.MouseButtons.Right
                'add sub contentの情報表示をクリア
                Me.ContentDesigner.SelectElement(Nothing)
                e.Handled = True
        End Select
    End Sub

    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseUp
        Select Case e.MouseEventArgs.Button
            Case Windows.Forms.MouseButtons.Left
                ' A left release that had no preceding left press commits nothing, but it is still
                ' marked handled.
                If (LocationDecided) Then
                    AddSubContent()
                End If
                e.Handled = True
        End Select
    End Sub

    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseMove
        ' The region update runs inside the UpdateBlock scope, which is disposed at End Using.
        Using iobs As IDesignerObserver = ContentDesigner.Designer.Controller.UpdateBlock()
            updateWorkingRegion(e.Location)
        End Using
    End Sub

    Public Sub MouseDoubleClick(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDoubleClick
    End Sub


    Public Sub KeyDown(ByVal e As System.Windows.Forms.KeyEventArgs) Implements IElementDesigner.KeyDown
    End Sub

    Public Sub KeyUp(ByVal e As System.Windows.Forms.KeyEventArgs) Implements IElementDesigner.KeyUp
    End Sub

    Private Sub updateWorkingRegion(ByVal location As System.Drawing.PointF)
        Dim x As Single = ContentDesigner.RegularizeX(CType(location.X, Single))
        Dim y As Single = ContentDesigner.RegularizeY(CType(location.Y, Single))

        ' Example: before the press, a cursor regularized to (100,40) gives a default 50x20 region
        ' from 100..150 and 40..60. After the press, moving to (80,70) gives Right = Max(100,80) =
        ' 100 and Bottom = 70, so the region shrinks to zero width at the fixed corner rather than
        ' turning negative.
        If (Not LocationDecided) Then
            WorkingRegion.Left = x
            WorkingRegion.Right = x + 50
            WorkingRegion.Top = y
            WorkingRegion.Bottom = y + 20
        Else
            WorkingRegion.Right = Math.Max(WorkingRegion.Left, x)
            WorkingRegion.Bottom = Math.Max(WorkingRegion.Top, y)
        End If
    End Sub

    Public Function GetWorkingLayout() As Hashtable
        Return ContentDesigner.RegionToLayout(WorkingRegion)
    End Function

    Public Sub CreateMenu(ByVal menu As System.Windows.Forms.ContextMenuStrip, ByVal element As System.Collections.Hashtable) Implements IElementDesigner.CreateMenu
    End Sub

    Public Function GetEditInfo() As String Implements IElementDesigner.GetEditInfo
        Dim info As String = "サブコンテントを追加 "
        With Me.ContentDesigner.Designer
            If (Not LocationDecided) Then
                Dim layout As Hashtable = GetWorkingLayout()
                ' Before the corner is fixed, only the layout's x1 and y1 entries are shown, as a
                ' single point.
                info = info & ("(" & layout.Item("x1") & ", " & layout.Item("y1") & ")")
            Else
                info = info + Me.ContentDesigner.GetLayoutInfo(GetWorkingLayout()) & " | " & _
                        Me.ContentDesigner.Designer.GetSizeInfo(WorkingRegion)
            End If
        End With
        Return info
    End Function

    Public Function GetHelpInfo() As String Implements IElementDesigner.GetHelpInfo
        Return Nothing
    End Function

    Public Function AltMenuDisabled() As Boolean Implements IElementDesigner.AltMenuDisabled
        Return False
    End Function
End Class
