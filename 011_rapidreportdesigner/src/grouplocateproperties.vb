Imports jp.co.systembase.report.component
''' <summary>
''' One fixed position in a group layout's "locates" list.
''' </summary>
Public Class GroupLocateProperties
    Inherits SubListItemProperties

    ''' <summary>
    ''' Passes the fixed key "locate" and its Japanese caption to the base, so every locate entry
    ''' shares one key.
    ''' </summary>
    Public Sub New(ByVal record As systembase.table.UTable.CRecord)
        MyBase.New(record, "locate", "位置")
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As systembase.table.UTable.CContent = Record.Child

        ' Adds three numeric child records under this record; x and y pass Nothing as the Japanese
        ' caption, while count gets its own caption.
        SetUpProperty(content.AddRecord(), "x", Nothing, MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord(), "y", Nothing, MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord(), "count", "並べる数", MPropertyUtil.GetNumSchema)
    End Sub

    ''' <summary>
    ''' Example: x=5, y=8, count=2 gives "(5, 8) x2". A missing coordinate shows "[0]", and a
    ''' missing count adds nothing.
    ''' </summary>
    Public Overrides Function GetSummary() As String
        ' With no values at all, the whole default pair is bracketed as "[(0, 0)]", unlike the
        ' per-coordinate "[0]" used below.
        If Desc Is Nothing Then
            Return "[(0, 0)]"
        End If

        Dim buf As String = "("
        ' Each coordinate falls back to "[0]" on its own, so x=5 with y unset gives "(5, [0])".
        If Desc.ContainsKey("x") Then
            buf &= Desc("x")
        Else
            buf &= "[0]"
        End If
        buf &= ", "
        If Desc.ContainsKey("y") Then
            buf &= Desc("y")
        Else
            buf &= "[0]"
        End If
        buf &= ")"
        ' The count suffix appears only when a count is stored; no default count is shown.
        If Desc.ContainsKey("count") Then
            buf &= " x" & Desc("count")
        End If
        Return buf
    End Function

    ''' <summary>
    ''' Help text always comes from the "group_locate" section, indexed by the property key.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(key As String, keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, _
                PropertyTable.Controller.Env.PropertyHelp("group_locate")(key))
    End Function

End Class
