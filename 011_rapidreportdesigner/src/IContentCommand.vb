' Contract for a content operation that draws itself, follows mouse move and mouse-up events, and
' supplies edit and help text.
Imports jp.co.systembase.report.component

Public Interface IContentCommand
    Sub Render(g As Drawing.Graphics)
    Sub MouseMove(e As DesignerMouseEventArgs)
    Sub MouseUp(e As DesignerMouseEventArgs)
    Function GetEditInfo() As String
    Function GetHelpInfo() As String

End Interface
