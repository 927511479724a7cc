' Caption type inheriting UCaptionBase unchanged, adding no members at all.
Imports systembase.common

Public Class UCaption
    Inherits systembase.common.UCaptionBase
    
End Class
