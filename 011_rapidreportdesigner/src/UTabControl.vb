' Tab control type inheriting UTabControlBase without adding any behavior.
Imports systembase.common

Public Class UTabControl
    Inherits UTabControlBase
    
End Class
