' Draws a horizontal ruler across the page width and repaints whenever the attached UDesigner
' raises BufferUpdated. OnPaint clears the control to the system control color, then picks a
' drawing routine by the designer's scale unit. Each routine labels the major positions and draws
' tick marks along the bottom edge, mapping page coordinates to pixels through
' Designer.ToDisplayX2. Only the background is drawn until Designer is assigned and has a
' PageBuffer.
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report

Public Class UHMeasure : Inherits Control
    Public Sub New()
        DoubleBuffered() = True
    End Sub
    Public WithEvents Designer As UDesigner
    Private Sub Designer_BufferUpdated() Handles Designer.BufferUpdated
        Invalidate()
    End Sub
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        If Designer Is Nothing Then : Return : End If
        Dim g As Drawing.Graphics = e.Graphics
        Using b As New Drawing.SolidBrush(Drawing.SystemColors.Control)
            g.FillRectangle(b, 0, 0, Me.Width, Me.Height)
        End Using
        ' The background is filled first so the ruler is cleared even when no page has been
        ' rendered yet.
        If Designer.PageBuffer Is Nothing Then : Return : End If
        Select Case Designer.GetScaleUnit()
            Case Report.EScaleUnit.POINT
                drawMeasure_Point(g)
            Case Report.EScaleUnit.MM
                drawMeasure_MM(g)
            Case Report.EScaleUnit.INCH
                drawMeasure_Inch(g)
        End Select
    End Sub
    Private Function getWidth() As Single
        Dim ps As PaperDesign = Designer.Controller.Env.ReportDesign.PaperDesign
        Dim w As Single
        ' In landscape the paper's stored height runs horizontally, so it becomes the ruler
        ' length.
        If Not ps.Landscape Then
            w = ps.Size.Width
        Else
            w = ps.Size.Height
        End If
        Return w
    End Function
    Private Sub drawMeasure_Point(g As Drawing.Graphics)
        Dim w As Single = getWidth()
        Dim sf As New Drawing.StringFormat()
        sf.Alignment = Drawing.StringAlignment.Center
        sf.LineAlignment = Drawing.StringAlignment.Near
        Dim f As New Drawing.Font("Arial", 8)
        Dim i As Single
        ' Labels every 100 units, each centered in a 100-pixel-wide box around its position; a
        ' width of 595 gives labels 0 through 500.
        For i = 0 To w Step 100
            Dim dx As Single = Designer.ToDisplayX2(i)
            g.DrawString(i, f, Drawing.Brushes.Black, New Drawing.RectangleF(dx - 50, 0, 100, Me.Height), sf)
        Next
        f.Dispose()
        sf.Dispose()
        Dim c As Integer = 0
        ' Each position is the counter times the step rather than a running sum, so floating-point
        ' error does not build up. Every fifth tick (each 50 units) is 8 pixels tall and the rest
        ' are 5.
        Do
            Dim x As Single = c * 10.0F
            If x > w Then Exit Do
            Dim dx As Single = Designer.ToDisplayX2(x)
            If c Mod 5 = 0 Then
                g.DrawLine(Drawing.Pens.Black, dx, Me.Height - 8, dx, Me.Height)
            Else
                g.DrawLine(Drawing.Pens.Black, dx, Me.Height - 5, dx, Me.Height)
            End If
            c += 1
        Loop
    End Sub
    Private Sub drawMeasure_MM(g As Drawing.Graphics)
        Dim w As Single = getWidth()
        Dim sf As New Drawing.StringFormat()
        sf.Alignment = Drawing.StringAlignment.Center
        sf.LineAlignment = Drawing.StringAlignment.Near
        Dim f As New Drawing.Font("Arial", 8)
        Dim i As Single
        ' Labels every 50 units and ticks every 5; an even counter gives the long tick, so a width
        ' of 210 gets labels 0 to 200 and long ticks at 0, 10, and so on up to 210.
        For i = 0 To w Step 50
            Dim dx As Single = Designer.ToDisplayX2(i)
            g.DrawString(i, f, Drawing.Brushes.Black, New Drawing.RectangleF(dx - 50, 0, 100, Me.Height), sf)
        Next
        f.Dispose()
        sf.Dispose()
        Dim c As Integer = 0
        Do
            Dim x As Single = c * 5.0F
            If x > w Then Exit Do
            Dim dx As Single = Designer.ToDisplayX2(x)
            If c Mod 2 = 0 Then
                g.DrawLine(Drawing.Pens.Black, dx, Me.Height - 8, dx, Me.Height)
            Else
                g.DrawLine(Drawing.Pens.Black, dx, Me.Height - 5, dx, Me.Height)
            End If
            c += 1
        Loop
    End Sub
    Private Sub drawMeasure_Inch(g As Drawing.Graphics)
        Dim w As Single = getWidth()
        Dim sf As New Drawing.StringFormat()
        sf.Alignment = Drawing.StringAlignment.Center
        sf.LineAlignment = Drawing.StringAlignment.Near
        Dim f As New Drawing.Font("Arial", 8)
        Dim i As Single
        ' Labels every whole unit (the For loop's default step is 1), with ticks every 0.1 and a
        ' long tick at each half unit.
        For i = 0 To w
            Dim dx As Single = Designer.ToDisplayX2(i)
            g.DrawString(i, f, Drawing.Brushes.Black, New Drawing.RectangleF(dx - 50, 0, 100, Me.Height), sf)
        Next
        f.Dispose()
        sf.Dispose()
        Dim c As Integer = 0
        Do
            Dim x As Single = c * 0.1F
            If x > w Then Exit Do
            Dim dx As Single = Designer.ToDisplayX2(x)
            If c Mod 5 = 0 Then
                g.DrawLine(Drawing.Pens.Black, dx, Me.Height - 8, dx, Me.Height)
            Else
                g.DrawLine(Drawing.Pens.Black, dx, Me.Height - 5, dx, Me.Height)
            End If
            c += 1
        Loop
    End Sub
End Class
