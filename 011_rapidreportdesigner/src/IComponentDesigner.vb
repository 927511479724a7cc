' Contract for a designer object that draws into a Graphics, handles mouse and key events, and
' reports its ContentDesign together with edit and help text.
Imports jp.co.systembase.report.component

Public Interface IComponentDesigner
    Sub Render(g As Drawing.Graphics)
    Sub MouseDown(e As DesignerMouseEventArgs)
    Sub MouseDownPre(e As DesignerMouseEventArgs)
    Sub MouseUp(e As DesignerMouseEventArgs)
    Sub MouseMove(e As DesignerMouseEventArgs)
    Sub MouseDoubleClick(e As DesignerMouseEventArgs)
    Sub KeyDown(e As KeyEventArgs)
    Sub KeyUp(e As KeyEventArgs)
    Sub DesignUpdated()
    Function ContentDesign() As ContentDesign
    Function GetEditInfo() As String
    Function GetHelpInfo() As String
    Function AltMenuDisabled() As Boolean
End Interface
