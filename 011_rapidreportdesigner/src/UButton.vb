' Project-level button type inheriting UButtonBase without adding any behavior.
Imports systembase.common

Public Class UButton
    Inherits UButtonBase
    
End Class
