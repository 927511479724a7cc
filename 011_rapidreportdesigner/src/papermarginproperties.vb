''' <summary>
''' Page margins, plus odd_reverse for mirrored left and right on back pages.
''' </summary>
Public Class PaperMarginProperties
    Inherits SubProperties

    ''' <summary>
    ''' Key and caption come from the caller, so one margin editor can be mounted under whatever key
    ''' the parent chooses.
    ''' </summary>
    Public Sub New(ByVal record As systembase.table.UTable.CRecord, ByVal key As String, _
            ByVal jaCaption As String)
        MyBase.New(record, key, jaCaption)
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As systembase.table.UTable.CContent = Record.Child

        ' The four numeric sides are added in the same left, top, right, bottom order that the
        ' summary prints them.
        SetUpProperty(content.AddRecord, "left", "左端", MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord, "top", "上端", MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord, "right", "右端", MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord, "bottom", "下端", MPropertyUtil.GetNumSchema)

        ' The odd_reverse flag is a check property rather than a number, so the summary reads it
        ' as a Boolean instead of printing it.
        SetUpCheckProperty(content.AddRecord, "odd_reverse", "裏ページ左右反転")
    End Sub

    ''' <summary>
    ''' Example: left=10, top=15, right and bottom unset, odd_reverse set gives "(10, 15, [0],
    ''' [0])R".
    ''' </summary>
    Public Overrides Function GetSummary() As String
        ' An empty margin shows "---" rather than four bracketed zeros.
        If Desc Is Nothing Then
            Return "---"
        End If

        Dim s As String = "("
        ' Each unset side prints "[0]" independently, so only the sides actually stored show real
        ' numbers.
        If Desc.ContainsKey("left") Then
            s &= Desc("left")
        Else
            s &= "[0]"
        End If
        s &= ", "
        If Desc.ContainsKey("top") Then
            s &= Desc("top")
        Else
            s &= "[0]"
        End If
        s &= ", "
        If Desc.ContainsKey("right") Then
            s &= Desc("right")
        Else
            s &= "[0]"
        End If
        s &= ", "
        If Desc.ContainsKey("bottom") Then
            s &= Desc("bottom")
        Else
            s &= "[0]"
        End If
        s &= ")"
        ' A true odd_reverse adds "R" after the closing parenthesis, for example "(10, 15, 10,
        ' 15)R".
        If Desc("odd_reverse") Then
            s &= "R"
        End If
        Return s
    End Function

    ''' <summary>
    ''' Help always comes from the "paper_margin" section, whatever key this instance was created
    ''' under.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(key As String, keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, _
                PropertyTable.Controller.Env.PropertyHelp("paper_margin")(key))
    End Function

End Class
