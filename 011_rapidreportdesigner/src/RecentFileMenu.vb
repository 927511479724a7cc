''' <summary>
''' A menu item for a recently used file: it shows the path, shortened in the middle to at most
''' MaxLength characters, and keeps the full path.
''' </summary>
Public Class RecentFileMenu
    Inherits ToolStripMenuItem

    Public Path As String

    Public Sub New(ByVal path As String)
        Me.New(path, 48)
    End Sub

    Public Sub New(ByVal path As String, ByVal maxLength As Integer)
        Me.Path = path
        Me.ToolTipText = path
        If path.Length <= maxLength Then
            Me.Text = path
        Else
            ' The file name stays whole; the folder is cut from its middle.
            Dim name As String = IO.Path.GetFileName(path)
            Dim head As Integer = Math.Max(0, maxLength - name.Length - 4)
            Me.Text = path.Substring(0, Math.Min(head, path.Length)) & "...\" & name
        End If
    End Sub

End Class
