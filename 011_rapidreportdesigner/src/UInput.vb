' Input control whose providers come from this project's CInputProviderFactory.
Imports systembase.common

Public Class UInput
    Inherits UInputBase

    Public Overrides Function GetProviderFactory() As IInputProviderFactory
        Return New CInputProviderFactory
    End Function
End Class
