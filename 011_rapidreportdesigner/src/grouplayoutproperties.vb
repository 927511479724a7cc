' Edits a group's layout settings as a nested property block: position, size, direction, count
' limits, blank and clip flags, and a list of absolute locate entries. SetUpDetail builds the
' rows. It takes an expression context from the parent GroupProperties and hides clip_overflow for
' groups under a sub content. GetSummary condenses the desc into a short text. When locates are
' present, that text shows their total count in place of the position and size.
Imports jp.co.systembase.report.component
Public Class GroupLayoutProperties
    Inherits SubProperties

    Public Sub New(ByVal record As systembase.table.UTable.CRecord, ByVal key As String, _
            ByVal jaCaption As String)
        MyBase.New(record, key, jaCaption)
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As systembase.table.UTable.CContent = Record.Child

        SetUpProperty(content.AddRecord(), "x", Nothing, MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord(), "y", Nothing, MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord(), "size", "サイズ", MPropertyUtil.GetNumSchema)
        SetUpComboProperty(content.AddRecord(), "direction", "並べる向き", _
                New String() {"vertical", "horizontal"})
        SetUpProperty(content.AddRecord(), "max_count", "並べる最大数", MPropertyUtil.GetIntSchema)
        ' GroupLayout is set on the context before it is handed to the max_count_exp row.
        Dim ectx As EditContext = getParentContext()
        ectx.GroupLayout = True
        SetUpExpProperty(content.AddRecord(), "max_count_exp", "並べる最大数(式)", ectx)
        SetUpCheckProperty(content.AddRecord(), "blank", "空行を出力")

        ' Depends on the parent being a GroupProperties, since DirectCast throws otherwise.
        If Not DesignerUtil.IsSubContentDecendant( _
                DirectCast(GetParentProperties, GroupProperties).GroupDesign) Then
            SetUpCheckProperty(content.AddRecord(), "clip_overflow", "溢れた内容を切捨")
        End If

        SetUpSubListProperties(New GroupLocateListProperties( _
                content.AddRecord(), "locates", "絶対座標配置"))
    End Sub

    Private Function getParentContext() As EditContext
        Dim gp As GroupProperties = DirectCast(GetParentProperties(), GroupProperties)

        ' A group under a content gets that content's context, while a group without a parent
        ' content falls back to a report-wide context.
        If gp.GroupDesign.ParentContentDesign IsNot Nothing Then
            Return New EditContentContext(PropertyTable.Controller, _
                    gp.GroupDesign.ParentContentDesign)
        Else
            Return New EditAnyContext(PropertyTable.Controller, _
                    gp.GroupDesign.ReportDesign)
        End If

    End Function

    Public Overrides Function GetSummary() As String
        ' With no desc, every part of the summary shows its placeholder.
        If Desc Is Nothing Then
            Return "([0], [0]):[max] [V]"
        End If

        Dim buf As String

        ' The locate count adds each entry's "count" but takes at least 1 per entry. For example,
        ' counts 3 and 0 give 3 + 1, so the text is "locate x4".
        If Desc.ContainsKey("locates") Then
            buf = "locate x"
            Dim count As Integer = 0
            For Each locate As Hashtable In CType(Desc("locates"), ArrayList)
                count += Math.Max(1, locate("count"))
            Next
            buf &= count
        Else
            buf = "("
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
            buf &= "):"
            If Desc.ContainsKey("size") Then
                buf &= Desc("size")
            Else
                buf &= "[max]"
            End If
            buf &= " "
            ' Any direction other than "horizontal", a missing one included, shows V.
            If Desc("direction") = "horizontal" Then
                buf &= "H"
            Else
                buf &= "V"
            End If
            If Desc.ContainsKey("max_count") Then
                buf &= " x" & Desc("max_count")
            End If
        End If

        ' B and C are appended in both branches. A missing key reads as Nothing, which counts as
        ' false, so for example "(10, [0]):50 H x3" only gains " B" when blank is set.
        If Desc("blank") Then
            buf &= " B"
        End If

        If Desc("clip_overflow") Then
            buf &= " C"
        End If

        Return buf
    End Function

    Public Overrides Function CreateHelpProvider(key As String, keyJa As String) As IHelpProvider
        ' Help text is the key's entry in the "group_layout" help section.
        Return New HelpProvider(key, keyJa, _
                PropertyTable.Controller.Env.PropertyHelp("group_layout")(key))
    End Function

End Class
