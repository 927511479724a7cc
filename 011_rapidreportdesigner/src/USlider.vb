' Slider type inheriting the report library's GDI Slider, unchanged.
Imports jp.co.systembase.report

Public Class USlider
    Inherits renderer.gdi.Slider

End Class
