' Builds the property sheet for a group design and applies the edits made in it. SetUp adds rows
' in display order. It leaves out blank_data for groups without a parent content, and leaves out
' the page and alternative-content flags for groups under a sub content. The Value property
' converts the keys and sort_keys lists to and from strings. GetModifyTransaction pairs a detail
' switch with an aggregate_src change, and IsValid rejects an id already used by the report or by
' another group, found by a recursive walk of the design tree.
Imports System.Math
Imports System.ComponentModel
Imports System.Windows.Forms.Design
Imports systembase.table
Imports systembase.table.UTable
Imports systembase.common
Imports systembase.common.Style
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Public Class GroupProperties
    Inherits RootProperties

    ''' <summary>
    ''' The design being edited; its Desc is what the base RootProperties reads and writes.
    ''' </summary>
    Public GroupDesign As GroupDesign

    Sub New(ByVal propertyTable As designer.UPropertyTable, _
            ByVal groupDesign As GroupDesign)
        MyBase.New(propertyTable, groupDesign.Desc)
        Me.GroupDesign = groupDesign
    End Sub

    Public Overrides Sub SetUp()
        MPropertyUtil.SetUpHeader(PropertyTable)
        Dim content As UTable.CContent = PropertyTable.Content

        Dim schema As CInputSchema
        schema = MPropertyUtil.GetStringSchema()
        ' The caption schema turns the IME on only when the designer setting asks for it.
        If PropertyTable.Controller.Env.DesignerSetting.ImeControl Then
            schema.ImeModeIs(ImeMode.On)
        End If

        SetUpProperty(content.AddRecord(), "caption", "見出し", schema)

        SetUpProperty(content.AddRecord(), "id", "識別子", MPropertyUtil.GetStringSchema)

        SetUpCommentProperty(content.AddRecord(), "comment", "コメント", True)

        setUpKeysProperty(content.AddRecord(), "keys", "ブレーク条件キー", _
                New EditAnyContext(PropertyTable.Controller, GroupDesign))

        SetUpCheckProperty(content.AddRecord(), "detail", "明細")

        SetUpProperty(content.AddRecord(), "max_count", "最大件数", MPropertyUtil.GetIntSchema)

        If GroupDesign.ParentContentDesign IsNot Nothing Then
            SetUpCheckProperty(content.AddRecord(), "blank_data", "空データ割当")
        End If

        If Not DesignerUtil.IsSubContentDecendant(GroupDesign) Then
            SetUpCheckProperty(content.AddRecord(), "page_break", "改ページ")

            SetUpCheckProperty(content.AddRecord(), "reset_page_count", "ページ数をリセット")
        End If

        setUpKeysProperty(content.AddRecord(), "sort_keys", "ソートキー", _
                New EditAnyContext(PropertyTable.Controller, GroupDesign))
        ' The split_string block gets its own context with SkipSplitString set, separate from the
        ' contexts used by the keys rows.
        Dim ectx As New EditAnyContext(PropertyTable.Controller, GroupDesign)
        ectx.SkipSplitString = True
        SetUpSubProperties(New GroupSplitStringProperties( _
                content.AddRecord(), "split_string", "文字列行分割", _
                ectx))

        SetUpSubProperties(New GroupLayoutProperties( _
                content.AddRecord(), "layout", "配置"))

        Dim ecm As New EditAnyContext(PropertyTable.Controller, GroupDesign)
        SetUpSubListProperties(New CustomFieldListProperties( _
                content.AddRecord(), "custom_fields", "カスタム列", ecm))

        SetUpComboProperty(content.AddRecord(), "crosstab", "クロス集計表", _
                New String() {"none", "root", "caption", "vdetail", "hdetail", "summary"})

        If Not DesignerUtil.IsSubContentDecendant(GroupDesign) Then
            SetUpCheckProperty(content.AddRecord(), "alternative_content", "コンテント切替")
        End If

        PropertyTable.Setting.VScrollToEdge = False
        PropertyTable.Setting.VScrollToEdgeLevel = 0
    End Sub

    Default Public Overrides Property Value(ByVal key As String) As Object
        Get
            Select Case key
                Case "keys", "sort_keys"
                    ' Keys are held in the desc as one string and returned as an array, so callers
                    ' work with a list while storage keeps the string form.
                    Return MPropertyUtil.StrToArray(CStr(MyBase.Value(key)))
                Case Else
                    Return MyBase.Value(key)
            End Select
        End Get
        Set(ByVal value As Object)
            Select Case key
                Case "keys", "sort_keys"
                    ' The string is stored before the dot check, so the warning below only
                    ' informs; returning does not undo the stored value.
                    MyBase.Value(key) = MPropertyUtil.ArrayToStr(DirectCast(value, ArrayList))

                    If PropertyTable.Controller.Editing AndAlso TypeOf value Is ArrayList Then
                        For Each val As Object In DirectCast(value, ArrayList)
                            ' While editing, a list such as "a.b" raises the message once and
                            ' stops the check, whereas "a" and "b" pass silently.
                            If CStr(val).Contains(".") Then
                                MessageBox.Show("この項目には、式ではなく列名のリストを指定します" & vbCrLf & _
                                        "入力内容が正しいかを確認してください" & vbCrLf & _
                                        "(内容に . が含まれています)", "確認")
                                Return
                            End If
                        Next
                    End If
                Case Else
                    MyBase.Value(key) = value
            End Select
        End Set
    End Property

    Public Overrides Function GetModify(innerModify As IInnerModify) As IModifyTransaction
        Return New ModifyGroup(GroupDesign, innerModify)
    End Function

    Public Overrides Function GetModifyTransaction(ByVal key As String) As IModifyTransaction
        Select Case key
            Case "detail"
                Dim modify As New ModifyTransaction
                ' Turning detail on for a group with exactly one content and no aggregate source
                ' content also marks that content as aggregate_src, ahead of the group's own
                ' change in the same transaction. With two contents, or with a source already
                ' present, only the group change is made.
                If Me.Value(key) AndAlso GroupDesign.ContentDesigns.Count = 1 AndAlso _
                        GroupDesign.GetAggregateSrcContentDesign Is Nothing Then
                    modify.Modifies.Add(New ModifyContent(GroupDesign.ContentDesigns(0), New Modify("aggregate_src", True)))
                End If
                modify.Modifies.Add(MyBase.GetModifyTransaction(key))
                Return modify
            Case Else
                Return MyBase.GetModifyTransaction(key)
        End Select
    End Function

    Public Overrides Function IsValid(ByVal key As String, ByVal value As Object) As Boolean
        Select Case key
            Case "id"
                ' Nothing always passes. Any other id is compared with the report id and then with
                ' every group in the tree.
                If value IsNot Nothing AndAlso groupIdDuplicated(CType(value, String), GroupDesign.ReportDesign) Then
                    Dim message As String
                    ' Translate only chooses the message language; the id is rejected either way.
                    If PropertyTable.Controller.Env.DesignerSetting.Translate Then
                        message = "レポートまたはグループの識別子が重複しています"
                    Else
                        message = "reportまたはgroupのidが重複しています"
                    End If
                    MessageBox.Show(message)
                    Return False
                End If
        End Select

        Return True
    End Function

    Private Function groupIdDuplicated(ByVal id As String, ByVal reportDesign As jp.co.systembase.report.ReportDesign) As Boolean
        ' A match with the report's own id counts as a duplicate, and the search then starts from
        ' the report's root group.
        If id.Equals(reportDesign.Id) Then Return True
        Return groupIdDuplicated(id, reportDesign.GroupDesign)
    End Function

    Private Function groupIdDuplicated(ByVal id As String, ByVal groupDesign As jp.co.systembase.report.component.GroupDesign) As Boolean
        If Not Me.GroupDesign Is groupDesign AndAlso id.Equals(groupDesign.Id) Then
            Return True
        End If

        ' Only the id of Me.GroupDesign itself is skipped; the groups below it are still searched.
        ' Keeping the group's current id is therefore not a duplicate.
        For Each contentDesign As ContentDesign In groupDesign.ContentDesigns
            ' Each content's group and the groups under its sub contents are searched recursively,
            ' and the walk stops at the first match.
            If contentDesign.GroupDesign IsNot Nothing _
                           AndAlso groupIdDuplicated(id, contentDesign.GroupDesign) Then
                Return True
            End If

            If contentDesign.SubContentDesigns IsNot Nothing Then
                For Each subContentDesign As ContentDesign In contentDesign.SubContentDesigns
                    If subContentDesign.GroupDesign IsNot Nothing _
                                   AndAlso groupIdDuplicated(id, subContentDesign.GroupDesign) Then
                        Return True
                    End If
                Next
            End If
        Next

        Return False
    End Function

    Public Overrides Function CreateHelpProvider(key As String, keyJa As String) As IHelpProvider
        ' Help text is the key's entry in the "group" help section.
        Return New HelpProvider(key, keyJa, _
                PropertyTable.Controller.Env.PropertyHelp("group")(key))
    End Function

End Class
