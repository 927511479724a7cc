Imports System.Drawing.Drawing2D
Imports jp.co.systembase.report.component

''' <summary>
''' Adds an element of the given type: a left press fixes its top-left corner, a drag sizes it, and
''' the release adds it to the content and selects it. A right press gives up.
''' </summary>
Public Class AddElementDesigner
    Implements IElementDesignerExclusive

    ''' <summary>
    ''' The content the new element goes into; its Designer converts positions for drawing and
    ''' commits the change.
    ''' </summary>
    Public ContentDesigner As ContentDesigner
    Public ElementType As String
    ''' <summary>
    ''' False while the whole element follows the pointer; a left press sets it, after which moves
    ''' change only the far corner and a left release adds the element.
    ''' </summary>
    Public LocationDecided As Boolean = False
    ''' <summary>
    ''' Set by MouseMove in report coordinates and used both for drawing and as the new element's
    ''' layout.
    ''' </summary>
    Public WorkingRegion As Region = New Region

    Sub New(ByVal contentDesigner As ContentDesigner, ByVal elementType As String)
        Me.ContentDesigner = contentDesigner
        Me.ElementType = elementType
    End Sub

    Public Sub Render(ByVal g As System.Drawing.Graphics) Implements IElementDesigner.Render
        Dim pd As Single = Me.ContentDesigner.Designer.GetEdgeWidth()
        With Me.ContentDesigner.Designer
            ' The guide lines cross the whole view at the corner that moves: the top-left before
            ' the press, the bottom-right after it.
            Dim x As Integer = .ToDisplayX(If(LocationDecided, WorkingRegion.Right, WorkingRegion.Left))
            Dim y As Integer = .ToDisplayY(If(LocationDecided, WorkingRegion.Bottom, WorkingRegion.Top))
            Using pn As New Pen(Color.LightBlue, pd)
                g.DrawLine(pn, x, 0, x, .Height)
                g.DrawLine(pn, 0, y, .Width, y)
            End Using
            Using pn As New Pen(Color.Blue, pd)
                pn.DashStyle = DashStyle.Dash
                g.DrawRectangle(pn, .ToDisplayRect(WorkingRegion, CInt(pd)))
            End Using
        End With
    End Sub

    ''' <summary>The new element, with the working region as its layout.</summary>
    Public Function CreateElementDesc() As Hashtable
        Dim element As New Hashtable()
        element("type") = Me.ElementType
        element("layout") = ContentDesigner.RegionToLayout(WorkingRegion)
        Return element
    End Function

    Public Sub AddElement()
        ' The content's element designer is cleared before the change is committed, so this
        ' designer is no longer the one in use.
        Me.ContentDesigner.ElementDesigner = Nothing
        Dim tran As New ModifyTransaction
        ' Both modifications go in one transaction, adding the element to the content's elements
        ' list and then selecting it, so they are committed together.
        tran.Modifies.Add(New ModifyContent(Me.ContentDesigner.ContentDesign, New ModifyArrayAddItem("elements", CreateElementDesc())))
        tran.Modifies.Add(New ModifyElementsSelect(Me.ContentDesigner.ContentDesign, 1))
        Me.ContentDesigner.Designer.Commit(tran)
    End Sub

    Public Sub MouseDown(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDown
    End Sub

    Public Sub MouseDownPre(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDownPre
        ' Left and right presses are marked handled; a right press gives up by selecting no
        ' element, and other buttons are left unhandled.
        Select Case e.MouseEventArgs.Button
            Case MouseButtons.Left
                LocationDecided = True
                e.Handled = True
            Case MouseButtons.Right
                Me.ContentDesigner.SelectElement(Nothing)
                e.Handled = True
        End Select
    End Sub

    Public Sub MouseUp(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseUp
        If e.MouseEventArgs.Button = MouseButtons.Left Then
            ' A left release without a left press seen here adds nothing, though it is still
            ' marked handled.
            If LocationDecided Then
                AddElement()
            End If
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Before the press the element follows the pointer at 50 x 20; after it, the far corner
    ''' follows the pointer, never above or left of the fixed one.
    ''' </summary>
    Public Sub MouseMove(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseMove
        Using iobs As IDesignerObserver = ContentDesigner.Designer.Controller.UpdateBlock()
            ' Pointer positions go through RegularizeX and RegularizeY before they touch the
            ' region.
            Dim x As Single = ContentDesigner.RegularizeX(e.Location.X)
            Dim y As Single = ContentDesigner.RegularizeY(e.Location.Y)
            ' Before the press a pointer at (100, 40) gives 100..150 by 40..60; after it, a
            ' pointer at (80, 70) gives right 100 and bottom 70, a zero-width region rather than a
            ' flipped one.
            If Not LocationDecided Then
                WorkingRegion.Left = x
                WorkingRegion.Right = x + 50
                WorkingRegion.Top = y
                WorkingRegion.Bottom = y + 20
            Else
                WorkingRegion.Right = Math.Max(WorkingRegion.Left, x)
                WorkingRegion.Bottom = Math.Max(WorkingRegion.Top, y)
            End If
        End Using
    End Sub

    Public Sub MouseDoubleClick(ByVal e As DesignerMouseEventArgs) Implements IElementDesigner.MouseDoubleClick
    End Sub
    Public Sub KeyDown(ByVal e As KeyEventArgs) Implements IElementDesigner.KeyDown
    End Sub
    Public Sub KeyUp(ByVal e As KeyEventArgs) Implements IElementDesigner.KeyUp
    End Sub
    Public Sub CreateMenu(ByVal menu As ContextMenuStrip, ByVal element As Hashtable) Implements IElementDesigner.CreateMenu
    End Sub

    Public Function GetEditInfo() As String Implements IElementDesigner.GetEditInfo
        ' Shows the element type, the layout the element would get now, and the region's size.
        Return ElementType & " を追加 " & ContentDesigner.GetLayoutInfo(CreateElementDesc()("layout")) & " | " & ContentDesigner.Designer.GetSizeInfo(WorkingRegion)
    End Function


    Public Function GetHelpInfo() As String Implements IElementDesigner.GetHelpInfo
        Return "ドラッグして要素の大きさを決めます (右クリックで中止)"
    End Function

    ''' <summary>
    ''' Always True, so the Alt menu stays off while adding.
    ''' </summary>
    Public Function AltMenuDisabled() As Boolean Implements IElementDesigner.AltMenuDisabled
        Return True
    End Function

End Class
