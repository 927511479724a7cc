''' <summary>
''' Pairs a raw mouse event with a floating-point location and a Handled flag that handlers can set.
''' </summary>
Public Class DesignerMouseEventArgs
    Public MouseEventArgs As MouseEventArgs
    Public Location As PointF
    Public Handled As Boolean = False
End Class
