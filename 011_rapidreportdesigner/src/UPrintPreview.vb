' Project-level subclasses of the report library's GDI print preview controls: preview, page,
' zoom, search, search panel and multi-page. None adds any members.
Imports jp.co.systembase.report

Public Class UPrintPreview
    Inherits renderer.gdi.PrintPreview

End Class

Public Class UPrintPreviewPage
    Inherits renderer.gdi.PrintPreviewPage

End Class

Public Class UPrintPreviewZoom
    Inherits renderer.gdi.PrintPreviewZoom

End Class

Public Class UPrintPreviewSearch
    Inherits renderer.gdi.PrintPreviewSearch

End Class

Public Class UPrintPreviewSearchPanel
    Inherits renderer.gdi.PrintPreviewSearchPanel

End Class

Public Class UPrintPreviewMultiPage
    Inherits renderer.gdi.PrintPreviewMultiPage

End Class
