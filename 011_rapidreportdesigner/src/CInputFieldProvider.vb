' Passes its schema to the base class and supplies CInputProviderFactory whenever a provider
' factory is requested.
Imports systembase.common

Public Class CInputFieldProvider
    Inherits CInputFieldProviderBase

    Public Sub New(ByVal schema As CInputSchema)
        MyBase.New(schema)
    End Sub

    Public Overrides Function GetProviderFactory() As IInputProviderFactory
        Return New CInputProviderFactory
    End Function

End Class
