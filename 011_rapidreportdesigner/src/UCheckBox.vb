' Check box type inheriting UCheckBoxBase without adding any behavior.
Imports systembase.common

Public Class UCheckBox
    Inherits UCheckBoxBase
    

End Class
