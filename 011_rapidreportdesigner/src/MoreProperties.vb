Imports systembase.table

''' <summary>
''' "layout" of a sub content: x1, y1, x2, y2 in its base content, each optionally from the far edge.
''' </summary>
Public Class SubContentLayoutProperties
    Inherits ElementLayoutProperties

    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        MyBase.New(record, key, jaCaption)
    End Sub

    ''' <summary>
    ''' The help for x1, y1, x2 and y2 comes from the "content_layout" help table, looked up by the
    ''' property key.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("content_layout")(key))
    End Function
End Class

''' <summary>
''' "paper": the size ("type", or "width" and "height" for "custom"), the orientation, the unit
''' and the margins.
''' </summary>
Public Class PaperProperties
    Inherits SubProperties

    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        MyBase.New(record, key, jaCaption)
    End Sub

    Public Overrides Sub SetUpDetail()
        ' Each AddRecord appends a row under this property's record, so the rows appear in the
        ' order they are set up here.
        Dim content As UTable.CContent = Record.Child
        SetUpComboProperty(content.AddRecord(), "type", "用紙サイズ", New String() {"a3", "a4", "a5", "b4", "b5", "letter", "legal", "postcard", "custom"})
        ' Width and height are editable whatever the type is; per the class summary they apply
        ' when type is "custom".
        SetUpProperty(content.AddRecord(), "width", "幅", MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord(), "height", "高さ", MPropertyUtil.GetNumSchema)
        SetUpCheckProperty(content.AddRecord(), "landscape", "横向き")
        SetUpComboProperty(content.AddRecord(), "scale_unit", "単位", New String() {"point", "mm", "inch"})
        ' The margin is nested: PaperMarginProperties adds its own rows under this record.
        SetUpSubProperties(New PaperMarginProperties(content.AddRecord(), "margin", "余白"))
    End Sub

    ''' <summary>Example: "a4 横 (mm)".</summary>
    Public Overrides Function GetSummary() As String
        If Desc Is Nothing Then
            Return "---"
        End If
        ' A missing type is shown as "[a4]" in brackets, the style other summaries use for values
        ' not set. Example: landscape set and scale_unit "mm" with no type gives "[a4] 横 (mm)".
        Dim s As String = If(Desc.ContainsKey("type"), CStr(Desc("type")), "[a4]")
        If CBool(Desc("landscape")) Then
            s &= " 横"
        End If
        ' The unit part is left out entirely when scale_unit is not set.
        If Desc.ContainsKey("scale_unit") Then
            s &= " (" & CStr(Desc("scale_unit")) & ")"
        End If
        Return s
    End Function

    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        ' Help is looked up in the "paper" table by the key of the row asked about.
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("paper")(key))
    End Function
End Class

''' <summary>
''' "rect" of an element: the frame's colour and width, and the fill colour.
''' </summary>
Public Class ElementRectProperties
    Inherits SubProperties

    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        MyBase.New(record, key, jaCaption)
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As UTable.CContent = Record.Child
        SetUpColorProperty(content.AddRecord(), "color", "線色")
        ' Line width uses the numeric schema; the two colours use the colour editor.
        SetUpProperty(content.AddRecord(), "line_width", "線太さ", MPropertyUtil.GetNumSchema)
        SetUpColorProperty(content.AddRecord(), "fill_color", "塗りつぶし色")
    End Sub

    Public Overrides Function GetSummary() As String
        If Desc Is Nothing Then
            Return "---"
        End If
        ' Only the keys that are set are listed, in fixed order: color "red" and fill_color "blue"
        ' give "(red, blue)", and nothing set gives "()".
        Dim parts As New List(Of String)
        For Each k As String In New String() {"color", "line_width", "fill_color"}
            If Desc.ContainsKey(k) Then
                parts.Add(CStr(Desc(k)))
            End If
        Next
        Return "(" & String.Join(", ", parts) & ")"
    End Function

    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("element_rect")(key))
    End Function
End Class

''' <summary>
''' "margin" of an element: the space kept inside its left, top, right and bottom edges.
''' </summary>
Public Class ElementMarginProperties
    Inherits SubProperties

    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        MyBase.New(record, key, jaCaption)
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As UTable.CContent = Record.Child
        SetUpProperty(content.AddRecord, "left", "左", MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord, "top", "上", MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord, "right", "右", MPropertyUtil.GetNumSchema)
        SetUpProperty(content.AddRecord, "bottom", "下", MPropertyUtil.GetNumSchema)
    End Sub

    ''' <summary>Example: left=2 and nothing else gives "(2, [0], [0], [0])".</summary>
    Public Overrides Function GetSummary() As String
        If Desc Is Nothing Then
            Return "---"
        End If
        Dim parts As New List(Of String)
        For Each k As String In New String() {"left", "top", "right", "bottom"}
            ' Unlike the rect summary, a side not set stays in place as "[0]", so each position
            ' always stands for the same side.
            parts.Add(If(Desc.ContainsKey(k), CStr(Desc(k)), "[0]"))
        Next
        Return "(" & String.Join(", ", parts) & ")"
    End Function

    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("element_margin")(key))
    End Function
End Class

''' <summary>
''' "customize" of an element: a list of changes, each a property "key" set to the value of "exp"
''' where "cond" holds.
''' </summary>
Public Class ElementCustomizeListProperties
    Inherits SubListProperties

    ''' <summary>
    ''' Held on the list so each item can reach it through GetListProperties when its expression
    ''' rows are set up.
    ''' </summary>
    Public Context As EditContext

    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal context As EditContext)
        MyBase.New(record, key, jaCaption)
        Me.Context = context
    End Sub

    Public Overrides Function GetItemProperties(ByVal record As UTable.CRecord) As SubListItemProperties
        ' Every record of the list gets its own item properties, all under the key "customize".
        Return New ElementCustomizeProperties(record)
    End Function
End Class

Public Class ElementCustomizeProperties
    Inherits SubListItemProperties

    Public Sub New(ByVal record As UTable.CRecord)
        MyBase.New(record, "customize", "カスタマイズ")
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As UTable.CContent = Record.Child
        ' Assumes the item belongs to an ElementCustomizeListProperties; under any other list type
        ' the CType conversion fails.
        Dim lp As ElementCustomizeListProperties = CType(GetListProperties(), ElementCustomizeListProperties)
        ' Both cond and exp are expression rows edited with the list's context; key is plain text
        ' naming the property to change.
        SetUpExpProperty(content.AddRecord, "cond", "条件", lp.Context)
        SetUpProperty(content.AddRecord, "key", "プロパティ", MPropertyUtil.GetStringSchema)
        SetUpExpProperty(content.AddRecord, "exp", "式", lp.Context)
    End Sub

    ''' <summary>"cond: key = exp", or "---" while incomplete.</summary>
    Public Overrides Function GetSummary() As String
        ' Without a key there is nothing to change, so the item shows "---" even if cond or exp is
        ' set.
        If Desc Is Nothing OrElse Not Desc.ContainsKey("key") Then
            Return "---"
        End If
        ' Example: cond "a > 0", key "color", exp "'red'" give "a > 0: color = 'red'"; with no
        ' cond the prefix is dropped and only "color = 'red'" remains.
        Return If(Desc.ContainsKey("cond"), CStr(Desc("cond")) & ": ", "") & CStr(Desc("key")) & " = " & CStr(Desc("exp"))
    End Function

    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("element_customize")(key))
    End Function
End Class

''' <summary>
''' "split_string" of a group: the text of "exp" is split into lines of "width" characters, one
''' record a line, each line in the field "key".
''' </summary>
Public Class GroupSplitStringProperties
    Inherits SubProperties

    Public Context As EditContext

    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, ByVal context As EditContext)
        MyBase.New(record, key, jaCaption)
        ' Passed on to the exp row in SetUpDetail, so its expression is edited in this context.
        Me.Context = context
    End Sub

    Public Overrides Sub SetUpDetail()
        Dim content As UTable.CContent = Record.Child
        SetUpProperty(content.AddRecord, "key", "フィールド名", MPropertyUtil.GetStringSchema)
        SetUpExpProperty(content.AddRecord, "exp", "式", Me.Context)
        ' Width is the number of characters per line the split uses; it is not shown in the
        ' summary.
        SetUpProperty(content.AddRecord, "width", "1行の文字数", MPropertyUtil.GetNumSchema)
    End Sub

    Public Overrides Function GetSummary() As String
        ' As with customize items, the summary stays "---" until a field name is set.
        If Desc Is Nothing OrElse Not Desc.ContainsKey("key") Then
            Return "---"
        End If
        Return CStr(Desc("key")) & " = " & CStr(Desc("exp"))
    End Function

    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        ' Help comes from the "group_split_string" table by key.
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("group_split_string")(key))
    End Function
End Class
