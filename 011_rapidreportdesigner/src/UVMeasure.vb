' Draws a vertical ruler down the page height as the counterpart of UHMeasure. It repaints on the
' designer's BufferUpdated, clears to the control color and dispatches on the scale unit to a
' routine that labels major positions and draws ticks along the right edge. Page positions are
' converted to pixels with Designer.ToDisplayY2. Only the background is drawn until Designer and
' its PageBuffer exist.
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report

Public Class UVMeasure : Inherits Control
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
    Private Function getHeight() As Single
        Dim ps As PaperDesign = Designer.Controller.Env.ReportDesign.PaperDesign
        Dim h As Single
        ' Landscape swaps the paper's dimensions, so the stored width becomes the ruler's vertical
        ' length.
        If Not ps.Landscape Then
            h = ps.Size.Height
        Else
            h = ps.Size.Width
        End If
        Return h
    End Function
    Private Sub drawMeasure_Point(g As Drawing.Graphics)
        Dim h As Single = getHeight()
        Dim sf As New Drawing.StringFormat()
        ' Labels are right-aligned in a box that ends 8 pixels short of the right edge, which
        ' leaves room for the longest tick. Each is centered vertically in a 100-pixel band around
        ' its position, and NoWrap keeps multi-digit numbers on one line in the narrow ruler.
        sf.Alignment = Drawing.StringAlignment.Far
        sf.LineAlignment = Drawing.StringAlignment.Center
        sf.FormatFlags = Drawing.StringFormatFlags.NoWrap
        Dim f As New Drawing.Font("Arial", 8)
        Dim i As Single
        For i = 0 To h Step 100
            Dim dy As Single = Designer.ToDisplayY2(i)
            g.DrawString(i, f, Drawing.Brushes.Black, New Drawing.RectangleF(0, dy - 50, Me.Width - 8, 100), sf)
        Next
        f.Dispose()
        sf.Dispose()
        ' Ticks are drawn from the right edge inward every 10 units, with each fifth one
        ' (multiples of 50) 8 pixels long and the others 5. The loop stops at the first position
        ' past the height, so a height of 842 ends on a tick at 840.
        Dim c As Integer = 0
        Do
            Dim y As Single = c * 10.0F
            If y > h Then Exit Do
            Dim dy As Single = Designer.ToDisplayY2(y)
            If c Mod 5 = 0 Then
                g.DrawLine(Drawing.Pens.Black, Me.Width - 8, dy, Me.Width, dy)
            Else
                g.DrawLine(Drawing.Pens.Black, Me.Width - 5, dy, Me.Width, dy)
            End If
            c += 1
        Loop
    End Sub
    Private Sub drawMeasure_MM(g As Drawing.Graphics)
        Dim h As Single = getHeight()
        Dim sf As New Drawing.StringFormat()
        sf.Alignment = Drawing.StringAlignment.Far
        sf.LineAlignment = Drawing.StringAlignment.Center
        sf.FormatFlags = Drawing.StringFormatFlags.NoWrap
        Dim f As New Drawing.Font("Arial", 8)
        Dim i As Single
        ' Labels every 50 units and ticks every 5, with a long tick wherever the counter is even,
        ' that is at multiples of 10.
        For i = 0 To h Step 50
            Dim dy As Single = Designer.ToDisplayY2(i)
            g.DrawString(i, f, Drawing.Brushes.Black, New Drawing.RectangleF(0, dy - 50, Me.Width - 8, 100), sf)
        Next
        f.Dispose()
        sf.Dispose()
        Dim c As Integer = 0
        Do
            Dim y As Single = c * 5.0F
            If y > h Then Exit Do
            Dim dy As Single = Designer.ToDisplayY2(y)
            If c Mod 2 = 0 Then
                g.DrawLine(Drawing.Pens.Black, Me.Width - 8, dy, Me.Width, dy)
            Else
                g.DrawLine(Drawing.Pens.Black, Me.Width - 5, dy, Me.Width, dy)
            End If
            c += 1
        Loop
    End Sub
    Private Sub drawMeasure_Inch(g As Drawing.Graphics)
        Dim h As Single = getHeight()
        Dim sf As New Drawing.StringFormat()
        sf.Alignment = Drawing.StringAlignment.Far
        sf.LineAlignment = Drawing.StringAlignment.Center
        sf.FormatFlags = Drawing.StringFormatFlags.NoWrap
        Dim f As New Drawing.Font("Arial", 8)
        Dim i As Single
        ' One label per whole unit and ticks every 0.1, with every fifth tick long. Positions are
        ' computed as the counter times 0.1, so repeated-addition error cannot shift the last
        ' ticks.
        For i = 0 To h
            Dim dy As Single = Designer.ToDisplayY2(i)
            g.DrawString(i, f, Drawing.Brushes.Black, New Drawing.RectangleF(0, dy - 50, Me.Width - 8, 100), sf)
        Next
        f.Dispose()
        sf.Dispose()
        Dim c As Integer = 0
        Do
            Dim y As Single = c * 0.1F
            If y > h Then Exit Do
            Dim dy As Single = Designer.ToDisplayY2(y)
            If c Mod 5 = 0 Then
                g.DrawLine(Drawing.Pens.Black, Me.Width - 8, dy, Me.Width, dy)
            Else
                g.DrawLine(Drawing.Pens.Black, Me.Width - 5, dy, Me.Width, dy)
            End If
            c += 1
        Loop
    End Sub
End Class
