Imports systembase.table

''' <summary>
''' The help of one property: its key, its Japanese caption and the help text.
''' </summary>
Public Class HelpProvider
    Implements IHelpProvider

    ''' <summary>
    ''' Set once by the constructor and never changed; the three getters return them whatever record
    ''' they are given.
    ''' </summary>
    Private _Key As String
    Private _KeyJa As String
    Private _Help As String

    Public Sub New(ByVal key As String, ByVal keyJa As String, ByVal help As String)
        _Key = key
        _KeyJa = keyJa
        _Help = help
    End Sub

    ''' <summary>
    ''' The record is ignored, so one instance gives the same key, caption and help to every row it
    ''' is attached to.
    ''' </summary>
    Public Function GetKey(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetKey
        Return _Key
    End Function

    Public Function GetKeyJa(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetKeyJa
        Return _KeyJa
    End Function

    Public Function GetHelp(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetHelp
        Return _Help
    End Function

End Class

''' <summary>
''' Each item of a list shows the help of the list it belongs to.
''' </summary>
Public Class ListItemHelpProvider
    Implements IHelpProvider

    ''' <summary>
    ''' May be Nothing; then every getter below returns Nothing instead of throwing.
    ''' </summary>
    Private _ListHelpProvider As IHelpProvider

    Public Sub New(ByVal listHelpProvider As IHelpProvider)
        _ListHelpProvider = listHelpProvider
    End Sub

    Public Function GetKey(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetKey
        ' Passes the item's own record on, so a list provider that looks at the record sees the
        ' item rather than the list.
        Return If(_ListHelpProvider Is Nothing, Nothing, _ListHelpProvider.GetKey(record))
    End Function

    Public Function GetKeyJa(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetKeyJa
        Return If(_ListHelpProvider Is Nothing, Nothing, _ListHelpProvider.GetKeyJa(record))
    End Function

    Public Function GetHelp(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetHelp
        Return If(_ListHelpProvider Is Nothing, Nothing, _ListHelpProvider.GetHelp(record))
    End Function

End Class

''' <summary>
''' The help of an item followed by the comment written on it, if any.
''' </summary>
Public Class CommentHelpProvider
    Implements IHelpProvider

    ''' <summary>
    ''' Desc is read on each GetHelp call, so a comment written after this provider was made still
    ''' appears.
    ''' </summary>
    Private _Properties As Properties
    Private _HelpProvider As IHelpProvider

    Public Sub New(ByVal properties As Properties, ByVal helpProvider As IHelpProvider)
        _Properties = properties
        _HelpProvider = helpProvider
    End Sub

    Public Function GetKey(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetKey
        Return If(_HelpProvider Is Nothing, Nothing, _HelpProvider.GetKey(record))
    End Function

    Public Function GetKeyJa(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetKeyJa
        Return If(_HelpProvider Is Nothing, Nothing, _HelpProvider.GetKeyJa(record))
    End Function

    Public Function GetHelp(ByVal record As UTable.CRecord) As String Implements IHelpProvider.GetHelp
        ' Example: help "Width in mm." and comment "check" give the help, a blank line, then the
        ' comment after its label; with no help the result is only the labelled comment, and with
        ' no comment the help comes back unchanged, Nothing included.
        Dim help As String = If(_HelpProvider Is Nothing, Nothing, _HelpProvider.GetHelp(record))
        ' A Nothing Desc is treated as having no comment.
        Dim comment As Object = If(_Properties.Desc Is Nothing, Nothing, _Properties.Desc("comment"))
        If comment IsNot Nothing Then
            help = If(help Is Nothing, "", help & vbCrLf & vbCrLf) & "コメント: " & CStr(comment)
        End If
        Return help
    End Function

End Class
