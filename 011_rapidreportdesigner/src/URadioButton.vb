' Radio button type inheriting URadioButtonBase without adding any behavior.
Imports systembase.common

Public Class URadioButton
    Inherits URadioButtonBase
    

End Class
