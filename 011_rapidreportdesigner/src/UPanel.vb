' Panel type inheriting UPanelBase unchanged, adding no members at all.
Imports systembase.common

Public Class UPanel
    Inherits UPanelBase
    
End Class
