''' <summary>
''' A path into a description table: Key, with Index when the key holds a list, then Child below
''' that. Setting Child on a path that already has one extends the path at its end.
''' </summary>
Public Class ObjectPicker

    Public Key As String
    Public Index As Integer = -1
    Private _Child As ObjectPicker = Nothing

    Public Sub New(ByVal key As String)
        Me.Key = key
    End Sub

    Public Sub New(ByVal key As String, ByVal index As Integer)
        Me.Key = key
        Me.Index = index
    End Sub

    Public Property Child() As ObjectPicker
        Get
            Return _Child
        End Get
        Set(ByVal value As ObjectPicker)
            If _Child Is Nothing Then
                _Child = value
            Else
                _Child.Child = value
            End If
        End Set
    End Property

    Public Function [Get](ByVal desc As Hashtable) As Hashtable
        Dim d As Object = desc(Key)
        If 0 <= Index Then
            d = d(Index)
        End If
        If _Child IsNot Nothing Then
            Return _Child.Get(d)
        End If
        Return d
    End Function

    Public Function ToDesc() As Hashtable
        Dim d As New Hashtable()
        d("k") = Key
        If 0 <= Index Then
            d("i") = Index
        End If
        If _Child IsNot Nothing Then
            d("c") = _Child.ToDesc()
        End If
        Return d
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ObjectPicker
        Dim ret As New ObjectPicker(CStr(d("k")))
        If d.ContainsKey("i") Then
            ret.Index = CInt(d("i"))
        End If
        If d.ContainsKey("c") Then
            ret._Child = FromDesc(d("c"))
        End If
        Return ret
    End Function

End Class
