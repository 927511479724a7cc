' Builds the property-table editors for one report content and its nested parts: the size range,
' the element list, each element, element layout rectangles and custom field lists.
' ContentProperties fills the root table in SetUp and hands records to sub-property and sub-list
' classes, whose SetUpDetail fills the child records. Those children reach back to the
' ContentProperties through GetParentProperties or GetListProperties to get the ContentDesign and
' the expression contexts. Edits become modify transactions. SelectElement and
' ElementProperties.Enter keep the designer's element selection and the table in step, and each
' GetSummary builds the one-line text for its group.
Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports jp.co.systembase.report.component
Imports System.Collections

Imports jp.co.systembase.report
Imports systembase.table
Imports systembase.common

''' <summary>
''' ContentProperties の概要の説明です
''' </summary>
Public Class ContentProperties
    Inherits RootProperties

    ''' <summary>
    ''' The content being edited. Nested property classes read it through their parent, so it is set
    ''' in the constructor before SetUp can run.
    ''' </summary>
    Public ContentDesign As ContentDesign

    Public Sub New( _
        ByVal propertyTable As UPropertyTable, _
        ByVal contentDesign As ContentDesign _
    )
        ' The content's Desc table is passed to the base as the description these properties are
        ' built on.
        MyBase.New(propertyTable, contentDesign.Desc)

        Me.ContentDesign = contentDesign
    End Sub

    Public Overrides Sub SetUp()
        MPropertyUtil.SetUpHeader(PropertyTable)

        With CType(PropertyTable, UTable).Content
            Dim strSchema As CInputSchema = MPropertyUtil.GetStringSchema()
            ' When the designer setting asks for IME control, only the caption schema turns the
            ' input method on. The id field gets a fresh string schema without that mode.
            If PropertyTable.Controller.Env.DesignerSetting.ImeControl Then
                strSchema.ImeModeIs(ImeMode.[On])
            End If

            SetUpProperty(.AddRecord(), "caption", "見出し", strSchema)
            SetUpProperty(.AddRecord(), "id", "識別子", MPropertyUtil.GetStringSchema())
            SetUpCommentProperty(.AddRecord(), "comment", "コメント", True)

            ' A content with no BaseContentDesign gets the full set of size, page and condition
            ' properties. Otherwise only layout, background and visibility are offered.
            If ContentDesign.BaseContentDesign Is Nothing Then
                ' Contents that descend from a sub-content skip the page-level options below
                ' (every_page, every_page_blank_group, unbreakable, weight), because those are
                ' added only when bSubContent is false.
                Dim bSubContent As [Boolean] = DesignerUtil.IsSubContentDecendant(Me.ContentDesign)

                SetUpSubProperties(New ContentSizeProperties(.AddRecord(), "size", "サイズ"))
                If Not bSubContent Then
                    SetUpCheckProperty(.AddRecord(), "every_page", "毎ページ表示")
                    ' every_page_blank_group appears only when this compatibility flag on Report
                    ' is set, and then only for non-sub contents.
                    If Report.Compatibility._4_37_EveryPageAllData Then
                        SetUpCheckProperty(.AddRecord(), "every_page_blank_group", "毎ﾍﾟｰｼﾞ空ｸﾞﾙｰﾌﾟ")
                    End If
                End If
                ' The existence condition is edited in the parent group's context, while the
                ' visibility condition uses the content's own context, so the two expressions are
                ' edited against different contexts.
                Dim groupContext As New EditAnyContext(PropertyTable.Controller, Me.ContentDesign.ParentGroupDesign)
                SetUpExpProperty(.AddRecord(), "existence_cond", "生成条件", groupContext)
                Dim contentContext As New EditContentContext(PropertyTable.Controller, Me.ContentDesign)
                SetUpExpProperty(.AddRecord(), "visibility_cond", "表示条件", contentContext)
                SetUpCheckProperty(.AddRecord(), "aggregate_src", "集計対象")
                If Not bSubContent Then
                    SetUpCheckProperty(.AddRecord(), "unbreakable", "改ページ禁止")
                    SetUpProperty(.AddRecord(), "weight", "ウエイト", MPropertyUtil.GetIntSchema())
                End If
            Else
                ' 編集ビュー用
                SetUpSubProperties(New SubContentLayoutProperties(.AddRecord(), "layout", "配置"))
                SetUpCheckProperty(.AddRecord(), "background", "背景")
                Dim contentContext As New EditContentContext(PropertyTable.Controller, Me.ContentDesign)
                SetUpExpProperty(.AddRecord(), "visibility_cond", "表示条件", contentContext)
            End If

            ' The variable list and the element list are added in both branches. The variable list
            ' uses a page context built from this content.
            Dim pageContext As New EditPageContext(PropertyTable.Controller, Me.ContentDesign)
            SetUpSubListProperties(New VariableListProperties(.AddRecord(), "variables", "変数", pageContext))

            SetUpProperty(.AddRecord(), "merge_content_id", "差込ｺﾝﾃﾝﾄID", MPropertyUtil.GetStringSchema())

            SetUpSubListProperties(New ElementListProperties(.AddRecord(), "elements", "要素"))
        End With

        ' This root table scrolls to the edge at level 1. ElementsProperties sets these back to
        ' False and 0, so each table sets its own values in SetUp.
        CType(PropertyTable, UTable).Setting.VScrollToEdge = True
        CType(PropertyTable, UTable).Setting.VScrollToEdgeLevel = 1
    End Sub

    Public Overrides Function GetModify(ByVal innerModify As IInnerModify) As IModifyTransaction
        Return New ModifyContent(Me.ContentDesign, innerModify)
    End Function
    ''' <summary>
    ''' Only aggregate_src gets special handling, and every other key goes straight to the base
    ''' transaction.
    ''' </summary>
    Public Overrides Function GetModifyTransaction(ByVal key As String) As IModifyTransaction
        Select Case key
            Case "aggregate_src"

                ' 集計対象内包要素のチェックを全て排除
                Dim modify As New ModifyTransaction
                ' When aggregate_src is now checked, the exclusion steps are queued before the
                ' base change, so one transaction clears the flag on contained elements and sets
                ' it on the content. Unchecking adds only the base change.
                If CBool(Me.PropertyFieldMap(key).Value) Then
                    MModifyUtil.AddExcludeAggregateSrc(modify, Me.ContentDesign)
                End If
                modify.Modifies.Add(MyBase.GetModifyTransaction(key))

                Return modify

        End Select

        Return MyBase.GetModifyTransaction(key)
    End Function

    ''' <summary>
    ''' Holds the element description last selected, compared by reference, so selecting the same
    ''' table again returns without re-rendering.
    ''' </summary>
    Private _selectedElement As Hashtable = Nothing
    Public Sub SelectElement(ByVal elementDesc As Hashtable)
        ' A Nothing description clears the remembered selection and releases the element in the
        ' table.
        If elementDesc Is Nothing Then
            Me._selectedElement = Nothing
            Me.PropertyTable.ReleaseElement()
            Return
        End If

        If Me._selectedElement Is elementDesc Then Return

        Me._selectedElement = elementDesc
        ' Looks up the matching row in the elements sub-list. If none matches, the selection is
        ' still remembered but nothing is shown.
        Dim property_ As ElementProperties = Me.SubListPropertiesMap("elements").FindItem(elementDesc)
        If property_ IsNot Nothing Then
            ' Visualizing, scrolling and focusing all run inside one RenderBlock, which is
            ' disposed when the Using ends.
            Using Me.PropertyTable.RenderBlock()
                property_.Visualize()
                property_.ScrollTo()
                property_.Focus()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Help text comes from the "content" section of the environment's property help, indexed by
    ''' the property key.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("content")(key))
    End Function
End Class

''' <summary>
''' コンテントサイズプロパティ
''' </summary>
Public Class ContentSizeProperties
    Inherits SubProperties

    Public Sub New( _
        ByVal record As UTable.CRecord, _
        ByVal key As String, _
        ByVal jaCaption As String _
    )
        MyBase.New(record, key, jaCaption)
    End Sub
    ''' <summary>
    ''' The expression fields need the owning ContentDesign, so this sub-property must sit under a
    ''' ContentProperties parent, or the CType cast fails.
    ''' </summary>
    Public Overrides Sub SetUpDetail()
        With Record.Child
            SetUpProperty(.AddRecord(), "initial", "初期", MPropertyUtil.GetNumSchema())
            SetUpProperty(.AddRecord(), "max", "最大", MPropertyUtil.GetNumSchema())

            Dim contentContext As New EditContentContext(PropertyTable.Controller, CType(GetParentProperties(), ContentProperties).ContentDesign)
            SetUpExpProperty(.AddRecord(), "initial_exp", "初期(式)", contentContext)
            SetUpExpProperty(.AddRecord(), "max_exp", "最大(式)", contentContext)

            SetUpCheckProperty(.AddRecord(), "rev_initial", "初期逆向指定")
            SetUpCheckProperty(.AddRecord(), "rev_max", "最大逆向指定")

            SetUpCheckProperty(.AddRecord(), "not_extendable", "拡張しない")
        End With
    End Sub
    ''' <summary>
    ''' Builds a range text "initial - max". R follows a value whose reverse flag is set, and
    ''' missing values show bracketed placeholders. Example: initial 30 with rev_initial, no max and
    ''' not_extendable false gives "30R - [max]". With not_extendable true it gives just "30R".
    ''' </summary>
    Public Overrides Function GetSummary() As String
        ' With no description at all, the summary is the full default range.
        If Desc Is Nothing Then
            Return "[0 - max]"
        Else
            Dim text As String = ""

            If Desc.ContainsKey("initial") Then
                text &= Desc("initial")
                If CBool(Desc("rev_initial")) Then
                    text &= "R"
                End If
            Else
                text &= "[0]"
            End If

            If Not Desc("not_extendable") Then
                text &= " - "

                If Desc.ContainsKey("max") Then
                    text &= Desc("max")
                    If CBool(Desc("rev_max")) Then
                        text &= "R"
                    End If
                Else
                    text &= "[max]"
                End If
            End If

            Return text
        End If

    End Function
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("content_size")(key))
    End Function

End Class

''' <summary>
''' One row of a custom field list: a column name plus an expression edited in the context held by
''' the owning CustomFieldListProperties.
''' </summary>
Public Class CustomFieldProperties
    Inherits SubListItemProperties

    Public Sub New(ByVal record As UTable.CRecord)
        MyBase.New(record, "field", "列")
    End Sub
    Public Overrides Sub SetUpDetail()
        With Record.Child
            SetUpProperty(.AddRecord(), "key", "列名", MPropertyUtil.GetStringSchema())
            ' The list properties must be a CustomFieldListProperties, because its Context field
            ' supplies the expression context.
            Dim listProperties As CustomFieldListProperties = Me.GetListProperties()
            SetUpExpProperty(.AddRecord(), "exp", "式", listProperties.Context)
        End With
    End Sub

    ''' <summary>
    ''' Shows "key = exp" only when both values exist. A partial or missing description shows "---".
    ''' </summary>
    Public Overrides Function GetSummary() As String
        If Desc IsNot Nothing AndAlso (Desc.ContainsKey("key") And Desc.ContainsKey("exp")) Then
            Return Desc("key") & " = " & Desc("exp")
        Else
            Return "---"
        End If
    End Function

    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("custom_field")(key))
    End Function

End Class

''' <summary>
''' Holds the expression context that every custom field row it creates reads through
''' GetListProperties.
''' </summary>
Public Class CustomFieldListProperties
    Inherits SubListProperties

    Public Context As EditContext
    Public Sub New(ByVal record As UTable.CRecord, ByVal key As String, ByVal jaCaption As String, _
        ByVal context As EditContext)
        MyBase.New(record, key, jaCaption)

        Me.Context = context
    End Sub

    Public Overrides Function GetItemProperties(ByVal record As UTable.CRecord) As SubListItemProperties
        Return New CustomFieldProperties(record)
    End Function
End Class

''' <summary>
''' 要素配置プロパティ
''' </summary>
Public Class ElementLayoutProperties
    Inherits SubProperties

    Public Sub New( _
        ByVal record As UTable.CRecord, _
        ByVal key As String, _
        ByVal jaCaption As String _
    )
        MyBase.New(record, key, jaCaption)
    End Sub
    Public Overrides Sub SetUpDetail()
        With Record.Child
            SetUpProperty(.AddRecord(), "x1", Nothing, MPropertyUtil.GetNumSchema())
            SetUpProperty(.AddRecord(), "y1", Nothing, MPropertyUtil.GetNumSchema())
            SetUpProperty(.AddRecord(), "x2", Nothing, MPropertyUtil.GetNumSchema())
            SetUpProperty(.AddRecord(), "y2", Nothing, MPropertyUtil.GetNumSchema())

            SetUpCheckProperty(.AddRecord(), "rev_x1", "x1逆向指定")
            SetUpCheckProperty(.AddRecord(), "rev_y1", "y1逆向指定")
            SetUpCheckProperty(.AddRecord(), "rev_x2", "x2逆向指定")
            SetUpCheckProperty(.AddRecord(), "rev_y2", "y2逆向指定")
        End With
    End Sub
    ''' <summary>
    ''' Produces "(x1, y1)-(x2, y2)". Each present value is formatted with at most two decimals and
    ''' gets R when its reverse flag is set. Missing start values show [0] and missing end values
    ''' show [max]. Example: x1 10.5, x2 100 with rev_x2 and no y values gives "(10.5, [0])-(100R,
    ''' [max])".
    ''' </summary>
    Public Overrides Function GetSummary() As String
        Dim text As String
        ' No description means the whole area, from the origin to the maximum.
        If Desc Is Nothing Then
            text = "[(0, 0)-(max, max)]"
        Else
            text = ""

            text &= "("
            If Desc.ContainsKey("x1") Then
                text &= Format(Desc("x1"), "0.##")
                If CBool(Desc("rev_x1")) Then
                    text &= "R"
                End If
            Else
                text &= "[0]"
            End If

            text &= ", "
            If Desc.ContainsKey("y1") Then
                text &= Format(Desc("y1"), "0.##")
                If CBool(Desc("rev_y1")) Then
                    text &= "R"
                End If
            Else
                text &= "[0]"
            End If
            text &= ")-("

            If Desc.ContainsKey("x2") Then
                text &= Format(Desc("x2"), "0.##")
                If CBool(Desc("rev_x2")) Then
                    text &= "R"
                End If
            Else
                text &= "[max]"
            End If

            text &= ", "
            If Desc.ContainsKey("y2") Then
                text &= Format(Desc("y2"), "0.##")
                If CBool(Desc("rev_y2")) Then
                    text &= "R"
                End If
            Else
                text &= "[max]"
            End If
            text &= ")"
        End If

        Return text
    End Function
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("element_layout")(key))
    End Function

End Class

''' <summary>
''' One element row in the content's element list. Its header holds an editable type selector, and
''' its child rows are built from the property definitions of that type.
''' </summary>
Public Class ElementProperties
    Inherits SubListItemProperties

    ''' <summary>
    ''' Declared WithEvents so that TypeField_SmartValidating handles validation of the type value.
    ''' </summary>
    Public WithEvents TypeField As CInputField

    Public Sub New(ByVal record As UTable.CRecord)
        MyBase.New(record, "element", "要素")
    End Sub
    Public Overrides Sub SetUpRoot(ByVal helpProvider As IHelpProvider)
        Dim layout As New CLayoutBuilder()
        MPropertyUtil.SetUpCaption(Record, layout, Nothing, True, True)
        Me.TypeField = Record.AddField( _
            "type", _
            New CInputFieldProvider(MPropertyUtil.GetStringSchema().FieldNameIs("value")), _
            layout.Next(1, 3))
        ' The choices for the type field are the "type" values of the environment's ElementTypes,
        ' in that order.
        Me.TypeField.InputFieldProvider().SelectTable = getTypeSelectTable()

        SetUpDeleteButton(Record, layout)
        Record.AddField("_help", New CFieldProvider()).Value = New CommentHelpProvider(Me, helpProvider)
    End Sub
    Private Function getTypeSelectTable() As DataTable
        Dim states As New ArrayList()
        For Each typeDesc As Hashtable In PropertyTable.Controller.Env.ElementTypes
            states.Add(typeDesc("type"))
        Next

        Return MPropertyUtil.GetSelectTable(states.ToArray())
    End Function
    Public Overrides Sub SetDesc(ByVal desc As Hashtable)
        ' The type field is set before the base stores the description, and both steps run inside
        ' one render block.
        Using PropertyTable.RenderBlock()
            TypeField.Value = desc("type")
            MyBase.SetDesc(desc)
        End Using
    End Sub
    Public Overrides Sub SetUpDetail()
        With Record.Child
            ' Child rows are generated from the definitions of Desc("type"), so the set of rows
            ' depends on the element's type.
            Dim typeDesc As Hashtable = PropertyTable.Controller.Env.GetElementType(CStr(Desc("type")))

            ' The list's parent must be a ContentProperties, whose ContentDesign is passed to each
            ' dynamic property.
            Dim cntProperties As ContentProperties = GetListProperties.GetParentProperties
            For Each propDesc As Hashtable In DesignerUtil.GetAllProperties(typeDesc)
                SetUpDynamicProperty(.AddRecord(), propDesc, cntProperties.ContentDesign)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Caption priority: caption, then id, then the type's "ja" name when translation is on and the
    ''' type defines one, else the base caption.
    ''' </summary>
    Public Overrides Function GetCaption() As String
        If Desc.ContainsKey("caption") Then
            Return CStr(Desc("caption"))

        ElseIf Desc.ContainsKey("id") Then
            Return CStr(Desc("id"))
        Else
            If PropertyTable.Controller.Env.DesignerSetting.Translate Then
                Dim typeDesc As Hashtable = PropertyTable.Controller.Env.GetElementType(CStr(Desc("type")))
                If typeDesc.ContainsKey("ja") Then
                    Return CStr(typeDesc("ja"))
                End If
            End If
            Return MyBase.GetCaption()
        End If
    End Function
    Public Overrides Sub Focus()
        ' Focus goes to the type field when it has a layout, otherwise to the caption property
        ' field.
        If Me.TypeField.Desc.Layout IsNot Nothing Then
            Me.TypeField.Focus()
        Else
            Me.PropertyFieldMap("caption").Focus()
        End If
    End Sub
    Public Overrides Sub Enter()
        ' Entering a row tells the designer to select this element in the owning content, so the
        ' designer's selection follows the table.
        Dim parentProperties As ContentProperties = Me.GetListProperties().GetParentProperties()
        PropertyTable.Controller.Designer.SelectElement(parentProperties.ContentDesign, Me.Desc)
        MyBase.Enter()
    End Sub

    ''' <summary>
    ''' On a type change the element is replaced rather than edited in place. Property definitions
    ''' of the chosen type and the current type are merged, the current values are carried into that
    ''' merged description, and the new type is stored. The whole item is then replaced at this
    ''' row's index in the parent's list by one committed modify. The layout is updated afterwards
    ''' because the child rows depend on the type.
    ''' </summary>
    Private Sub TypeField_SmartValidating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TypeField.SmartValidating
        Dim types As New List(Of String)
        Dim descs As New List(Of Hashtable)

        types.Add(CStr(TypeField.Value))
        types.Add(CStr(Desc("type")))

        descs.Add(Me.Desc)

        Dim mergedDesc As Hashtable = DesignerUtil.MergeDescs(DesignerUtil.MergePropertyDefs(GetEnv(), types), descs)

        mergedDesc.Add("type", TypeField.Value)

        Commit(New ModifyArrayReplaceItem(GetListProperties().GetParentProperties().GetKey(), GetListProperties().Key, GetIndex(), mergedDesc))

        Record.Table.UpdateLayout()
    End Sub
    ''' <summary>
    ''' Help text is the "help" entry of the first definition of this element's type whose key
    ''' matches. With no match, the provider gets Nothing.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Dim elementTypeDesc As Hashtable = PropertyTable.Controller.Env.GetElementType(CStr(Desc("type")))
        Dim helpStr As String = Nothing
        For Each propertyDesc As Hashtable In DesignerUtil.GetAllProperties(elementTypeDesc)
            If propertyDesc("key") = key Then
                helpStr = CStr(propertyDesc("help"))
                Exit For
            End If
        Next
        Return New HelpProvider(key, keyJa, helpStr)
    End Function
End Class

''' <summary>
''' 要素リストプロパティ
''' </summary>
Public Class ElementListProperties
    Inherits SubListProperties

    Public Sub New( _
        ByVal record As UTable.CRecord, _
        ByVal key As String, _
        ByVal jaCaption As String _
    )
        MyBase.New(record, key, jaCaption)
    End Sub
    Public Overrides Function GetItemProperties(ByVal record As UTable.CRecord) As SubListItemProperties
        Return New ElementProperties(record)
    End Function

    Public Overrides Function GetDefaultItemDesc() As Hashtable
        Return DesignerUtil.GetInitialElementDesc()
    End Function

    ''' <summary>
    ''' Editing the list passes the owning content to the controller's EditElements instead of
    ''' editing it in this table.
    ''' </summary>
    Public Overrides Sub EditDesc()
        PropertyTable.Controller.EditElements(CType(GetParentProperties(), ContentProperties).ContentDesign)
    End Sub
End Class
