' Holds an ordered list of IModify changes and converts it to and from a Hashtable description.
' ToDesc writes the "t" marker and puts each change's own description under "md", in list order.
' FromDesc rebuilds the changes from that list through DescToModify.GetModify.
Imports System.Collections.Generic

Public Class ModifyTransaction : Implements IModifyTransaction

    Public Modifies As List(Of IModify) = New List(Of IModify)

    Private _Message As String = Nothing

    Public Function GetModify(ByVal i As Integer) As IModify Implements IModifyTransaction.GetModify
        ' The index goes straight to the List, so an out-of-range i throws instead of returning
        ' Nothing.
        Return Modifies(i)
    End Function

    Public Function Size() As Integer Implements IModifyTransaction.Size
        Return Modifies.Count
    End Function

    Public Function ToDesc() As Hashtable Implements IModifyTransaction.ToDesc
        Dim t As Hashtable = New Hashtable
        t("t") = "tr"
        Dim list As ArrayList = New ArrayList
        For Each mod1 As IModify In Me.Modifies
            list.Add(mod1.ToDesc())
        Next
        t("md") = list
        Return t
    End Function

    Public Shared Function FromDesc(ByVal d As Hashtable) As ModifyTransaction
        Dim c As ModifyTransaction = New ModifyTransaction
        ' Each entry under "md" must be a Hashtable. The "t" marker is not checked here.
        For Each md As Hashtable In d("md")
            c.Modifies.Add(DescToModify.GetModify(md))
        Next
        Return c
    End Function

    Public Property Message() As String Implements IModifyTransaction.Message
        Get
            Return _Message
        End Get
        Set(ByVal value As String)
            _Message = value
        End Set
    End Property

End Class
