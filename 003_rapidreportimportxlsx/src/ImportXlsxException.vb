''' <summary>
''' ImportXlsxException
''' </summary>
Public Class ImportXlsxException : Inherits Exception

#Region "Public Method"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        ' Keeps the underlying failure as InnerException so callers can see the original cause.
        MyBase.New(message, innerException)
    End Sub

#End Region

End Class
