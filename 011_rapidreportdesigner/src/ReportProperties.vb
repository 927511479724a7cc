' Builds the property-editor rows of a UPropertyTable for a report's top-level settings and for
' list-valued properties inside it. ReportProperties adds one record per setting, fills the
' paper-name and paper-tray dropdowns from the selected printer, refreshes them whenever
' printer_name is assigned, and rejects an id that matches a group id anywhere in the design tree.
' SubListProperties owns one list row and rebuilds a child row per Hashtable in its Desc
' ArrayList, each wrapped by a subclass of SubListItemProperties. Add, delete, move and
' direct-edit actions do not change Desc themselves: they build an IInnerModify and commit it
' through the root Properties' GetModify. Summaries show item counts and indexed captions, and can
' climb to ancestor rows when recursive.
Imports jp.co.systembase.report
Imports systembase.table
Imports systembase.common

''' <summary>
''' Root property set for the whole report: the design's Desc goes to RootProperties, and the design
''' itself is kept for the id duplicate check and for the custom field edit context.
''' </summary>
Public Class ReportProperties
    Inherits RootProperties
    Public ReportDesign As ReportDesign
    Public Sub New(ByVal propertyTable As UPropertyTable, ByVal reportDesign As ReportDesign)
        MyBase.New(propertyTable, reportDesign.Desc)
        Me.ReportDesign = reportDesign
    End Sub
    ''' <summary>
    ''' Rows appear in the order their records are added. The paper name and tray dropdowns start
    ''' with empty tables and are filled only by the two update calls at the end, which depend on
    ''' those fields already existing in PropertyFieldMap.
    ''' </summary>
    Public Overrides Sub SetUp()
        MPropertyUtil.SetUpHeader(PropertyTable)
        Dim content As UTable.CContent = PropertyTable.Content

        Dim schema As CInputSchema = MPropertyUtil.GetStringSchema()
        ' The IME is switched on only for the caption, and only when the designer setting asks for
        ' it; the id uses a plain string schema.
        If PropertyTable.Controller.Env.DesignerSetting.ImeControl Then
            schema.ImeModeIs(System.Windows.Forms.ImeMode.[On])
        End If
        SetUpProperty(content.AddRecord(), "caption", "見出し", schema)
        SetUpProperty(content.AddRecord(), "id", "識別子", MPropertyUtil.GetStringSchema())
        SetUpCommentProperty(content.AddRecord(), "comment", "コメント", True)

        SetUpSubProperties(New PaperProperties(content.AddRecord(), "paper", "用紙設定"))
        SetUpSubProperties(New FontProperties(content.AddRecord(), "font", "フォント", True))

        SetUpProperty(content.AddRecord(), "line_width", "線太さ", MPropertyUtil.GetNumSchema())
        SetUpProperty(content.AddRecord(), "char_spacing", "文字間隔", MPropertyUtil.GetNumSchema())
        SetUpProperty(content.AddRecord(), "page_capacity", "許容ウエイト", MPropertyUtil.GetIntSchema())
        SetUpCheckProperty(content.AddRecord(), "reset_page_count", "ページ数リセット")

        Dim context As EditAnyContext = New EditAnyContext(PropertyTable.Controller, ReportDesign)
        SetUpSubListProperties(New CustomFieldListProperties(content.AddRecord(), "custom_fields", "カスタム列", context))

        ' The printer list is read once here, so a printer installed later appears only after
        ' SetUp runs again.
        Dim dt As New DataTable
        dt.Columns.Add("value", GetType(String))
        For Each printer As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            dt.Rows.Add(New Object() {printer})
        Next

        SetUpDropDownProperty(content.AddRecord(), "printer_name", "プリンタ名", dt)
        SetUpDropDownProperty(content.AddRecord(), "paper_name", "用紙名", New DataTable)
        SetUpDropDownProperty(content.AddRecord(), "paper_source", "用紙トレイ", New DataTable)

        PropertyTable.Setting.VScrollToEdge = False
        PropertyTable.Setting.VScrollToEdgeLevel = 0

        updatePaperName()
        updatePaperSource()
    End Sub
    ''' <summary>
    ''' The setter stores the value through the base first, so the update methods read the new
    ''' printer name from PropertyFieldMap. Only printer_name triggers a reload of both dropdown
    ''' tables; the current paper_name and paper_source values are left as they are.
    ''' </summary>
    Default Public Overrides Property Value(ByVal key As String) As Object
        Get
            Return MyBase.Value(key)
        End Get
        Set(ByVal newValue As Object)
            MyBase.Value(key) = newValue
            Select Case key
                Case "printer_name"
                    updatePaperName()
                    updatePaperSource()
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Builds a one-column "value" table of the printer's paper size names and hands it to the
    ''' paper_name dropdown. With an empty or Nothing printer name the table stays empty, so the
    ''' dropdown offers no choices. The ContainsKey guard makes a call before SetUp has created the
    ''' field do nothing.
    ''' </summary>
    Private Sub updatePaperName()
        If PropertyFieldMap.ContainsKey("paper_name") Then
            Dim dt As New DataTable
            dt.Columns.Add("value", GetType(String))
            Dim printerName As String = PropertyFieldMap("printer_name").Value
            If Not String.IsNullOrEmpty(printerName) Then
                Dim pd As New System.Drawing.Printing.PrintDocument
                pd.PrinterSettings.PrinterName = printerName
                For Each paper As System.Drawing.Printing.PaperSize In pd.PrinterSettings.PaperSizes
                    dt.Rows.Add(New Object() {paper.PaperName})
                Next
            End If
            CType(PropertyFieldMap("paper_name").Desc.Provider, CInputFieldProvider).SelectTable = dt
        End If
    End Sub
    ''' <summary>
    ''' Same approach as updatePaperName but lists the printer's paper sources by SourceName. SetUp
    ''' adds paper_name and paper_source together before either update runs.
    ''' </summary>
    Private Sub updatePaperSource()
        If PropertyFieldMap.ContainsKey("paper_name") Then
            Dim dt As New DataTable
            dt.Columns.Add("value", GetType(String))
            Dim printerName As String = PropertyFieldMap("printer_name").Value
            If Not String.IsNullOrEmpty(printerName) Then
                Dim pd As New System.Drawing.Printing.PrintDocument
                pd.PrinterSettings.PrinterName = printerName
                For Each paper As System.Drawing.Printing.PaperSource In pd.PrinterSettings.PaperSources
                    dt.Rows.Add(New Object() {paper.SourceName})
                Next
            End If
            CType(PropertyFieldMap("paper_source").Desc.Provider, CInputFieldProvider).SelectTable = dt
        End If
    End Sub
    ''' <summary>
    ''' Every commit in the table reaches this method through SubListProperties.Commit and similar
    ''' calls, so each edit below the report is wrapped in a ModifyReport here.
    ''' </summary>
    Public Overrides Function GetModify(ByVal innerModify As IInnerModify) As IModifyTransaction
        Return New ModifyReport(innerModify)
    End Function
    ''' <summary>
    ''' Only "id" is checked; a Nothing id is accepted. A duplicate shows a message, worded by the
    ''' Translate setting, and returns False. Every other key is always valid.
    ''' </summary>
    Public Overrides Function IsValid(ByVal key As String, ByVal value As Object) As Boolean
        Select Case key
            Case "id"
                If Not value Is Nothing Then
                    If groupIdDuplicated(CType(value, String), ReportDesign.GroupDesign) Then
                        Dim errMsg As String
                        If PropertyTable.Controller.Env.DesignerSetting.Translate Then
                            errMsg = "レポートまたはグループの識別子が重複しています"
                        Else
                            errMsg = "reportまたはgroupのidが重複しています"
                        End If
                        MessageBox.Show(errMsg)
                        Return False
                    End If
                End If
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Depth-first search from the report's top group: the group's own Id first, then each
    ''' content's nested group, then the nested group of each sub content, returning at the first
    ''' match. String.Equals is case-sensitive, so "Detail" does not count as a duplicate of
    ''' "detail".
    ''' </summary>
    Private Function groupIdDuplicated(ByVal id As String, ByVal groupDesign As component.GroupDesign) As Boolean
        If id.Equals(groupDesign.Id) Then
            Return True
        End If

        For Each cd As component.ContentDesign In groupDesign.ContentDesigns
            If cd.GroupDesign IsNot Nothing Then
                If groupIdDuplicated(id, cd.GroupDesign) Then
                    Return True
                End If
            End If
            If cd.SubContentDesigns IsNot Nothing Then
                For Each subCd As component.ContentDesign In cd.SubContentDesigns
                    If subCd.GroupDesign IsNot Nothing Then
                        If groupIdDuplicated(id, subCd.GroupDesign) Then
                            Return True
                        End If
                    End If
                Next
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' Help text is looked up by key in the "report" section of the environment's property help.
    ''' </summary>
    Public Overrides Function CreateHelpProvider(ByVal key As String, ByVal keyJa As String) As IHelpProvider
        Return New HelpProvider(key, keyJa, PropertyTable.Controller.Env.PropertyHelp("report")(key))
    End Function
End Class

''' <summary>
''' One row of a list property. Record is the item's row and its child content holds the detail
''' fields that a subclass builds in SetUpDetail. The record and this object are passed to
''' MPropertyUtil.SetProperties, so lookups such as GetListItemProperties(record) can get from the
''' row back to this object.
''' </summary>
Public MustInherit Class SubListItemProperties
    Inherits Properties
    Public Record As UTable.CRecord
    Public Caption As String
    Public JaCaption As String
    Public SummaryField As UTable.CField

    Public MustOverride Sub SetUpDetail()

    Public WithEvents DeleteButtonField As UTable.CField
    Public Sub New(ByVal [record] As UTable.CRecord, ByVal caption As String, ByVal jaCaption As String)
        MyBase.New([record].Table())
        Me.Record = [record]
        Me.Caption = caption
        Me.JaCaption = jaCaption
        MPropertyUtil.SetProperties(Me.Record, Me)
    End Sub
    ''' <summary>
    ''' Order matters: the root row fields (caption, summary, delete button, help) come first,
    ''' SetDesc then builds the child detail, and the summary is refreshed without recursion, which
    ''' leaves the owning list to update its own summary.
    ''' </summary>
    Public Sub SetUp(ByVal desc As Hashtable, ByVal helpProvider As IHelpProvider)
        Using PropertyTable.RenderBlock()
            SetUpRoot(helpProvider)
            SetDesc(desc)
            UpdateSummary(False)
        End Using
    End Sub
    ''' <summary>
    ''' Existing child content is removed and the property map reset before rebuilding. Without
    ''' this, a second call would stack another set of detail rows and keep stale field lookups.
    ''' </summary>
    Public Overridable Sub SetDesc(ByVal desc As Hashtable)
        Using PropertyTable.RenderBlock()
            Me.Desc = desc
            If Record.Child IsNot Nothing Then
                Record.RemoveChild()
            End If
            ResetPropertyMap()
            MPropertyUtil.CreateChildContent(Record, False)
            SetUpDetail()
        End Using
    End Sub
    ''' <summary>
    ''' Holds the help provider in a hidden "_help" field on the item's row.
    ''' </summary>
    Public Overridable Sub SetUpRoot(ByVal helpProvider As IHelpProvider)
        Using PropertyTable.RenderBlock()
            Dim lb As New CLayoutBuilder
            MPropertyUtil.SetUpCaption(Record, lb, Nothing, True, True)
            SetUpSummary(Record, lb)
            SetUpDeleteButton(Record, lb)
            Record.AddField("_help", New CFieldProvider()).Value = helpProvider
        End Using
    End Sub
    Public Sub SetUpSummary(ByVal r As UTable.CRecord, ByVal lb As CLayoutBuilder)
        SummaryField = r.AddField("summary", New CCaptionFieldProvider, lb.[Next](1, 3))
        SummaryField.Setting = Style.MStyle.GetTableSetting("_placeholder")
    End Sub
    Public Sub SetUpDeleteButton(ByVal r As UTable.CRecord, ByVal lb As CLayoutBuilder)
        DeleteButtonField = r.AddField("delete", New CButtonFieldProvider(Nothing, "削除", MPropertyUtil.GetDeleteButtonImage()), lb.[Next]())
        DeleteButtonField.Setting.TabStop = UTable.ETabStop.UnFocusable
    End Sub

    Public Function GetListProperties() As SubListProperties
        Return MPropertyUtil.GetListProperties(Record.Content.ParentRecord)
    End Function
    ''' <summary>
    ''' Field used by Visualize and Focus; subclasses can override it to point at another field.
    ''' </summary>
    Public Overridable Function GetDefaultField() As UTable.CField
        Return Record.Fields("_narrow")
    End Function
    Public Overrides Sub Visualize()
        Using PropertyTable.RenderBlock()
            GetDefaultField.Visualize()
            Record.Child.Visible = True
        End Using
    End Sub
    Public Overrides Sub ScrollTo()
        Using PropertyTable.RenderBlock()
            PropertyTable.UpdateLayout()
            PropertyTable.SetVScrollValue(Record.LayoutCache.Top)
            PropertyTable.SetHScrollValue(0)
        End Using
    End Sub
    Public Overrides Sub Focus()
        GetDefaultField.Focus()
    End Sub
    Public Overrides Sub Enter()
        GetListProperties.Enter()
    End Sub
    ''' <summary>
    ''' Builds the path to this item for a modify. It starts as (list key, index); if the parent
    ''' properties return a picker, that picker becomes the head with this one as its Child.
    ''' Example: item 2 of "custom_fields" under a parent whose key is Nothing gives just
    ''' ("custom_fields", 2).
    ''' </summary>
    Public Overrides Function GetKey() As ObjectPicker
        Dim listProperties As SubListProperties = GetListProperties()
        Dim pickup As ObjectPicker = New ObjectPicker(listProperties.Key, GetIndex)
        Dim ret As ObjectPicker = listProperties.GetParentProperties.GetKey
        If Not ret Is Nothing Then
            ret.Child = pickup
            pickup = ret
        End If
        Return pickup
    End Function
    ''' <summary>
    ''' Position in the list's child content. It changes after any insert, remove or move, so keys
    ''' must be built when used, not cached.
    ''' </summary>
    Public Function GetIndex() As Integer
        Return Record.Index
    End Function
    ''' <summary>
    ''' With recursive set, the list's summary (count and captions) is refreshed too, and that may
    ''' climb further.
    ''' </summary>
    Public Overrides Sub UpdateSummary(ByVal recursive As Boolean)
        If SummaryField IsNot Nothing Then
            SummaryField.Value = GetSummary()
        End If
        If recursive Then
            GetListProperties.UpdateSummary(True)
        End If
    End Sub
    Public Overridable Function GetSummary() As String
        Return Nothing
    End Function
    Public Overridable Function GetCaption() As String
        Return GetEnv.GetCaption(Me.Caption, Me.JaCaption)
    End Function
    ''' <summary>
    ''' Commits a removal addressed by parent key, list key and current index.
    ''' </summary>
    Private Sub DeleteButtonField_ButtonClick(ByVal field As UTable.CField) Handles DeleteButtonField.ButtonClick
        Dim listProperties As SubListProperties = GetListProperties()
        Commit(New ModifyArrayRemoveItem(listProperties.GetParentProperties.GetKey, listProperties.Key, GetIndex))
    End Sub
    ''' <summary>
    ''' Called after the row has already been dragged, so GetIndex is the destination. Example: a
    ''' drag from 0 to 2 commits a move (0, 2); dropping on the same index commits nothing.
    ''' </summary>
    Public Sub RecordDragFinished(ByVal fromIndex As Integer)
        Dim listProperties As SubListProperties = GetListProperties()
        Dim index As Integer = GetIndex()
        If fromIndex = index Then
            Return
        End If
        Commit(New ModifyArrayMoveItem(listProperties.GetParentProperties.GetKey, listProperties.Key, fromIndex, index))
    End Sub
End Class

''' <summary>
''' A list-valued property: Desc is an ArrayList of Hashtables, each shown as one item row under
''' Record.Child. It is not a Properties subclass; its parent is found through
''' Record.Content.ParentRecord, or through the table's root Properties at the top level.
''' </summary>
Public MustInherit Class SubListProperties
    Public PropertyTable As UPropertyTable
    Public Desc As ArrayList
    Public Record As UTable.CRecord
    Public Key As String
    Public JaCaption As String
    Public HelpProvider As IHelpProvider
    Public WithEvents EditField As UTable.CField
    Public WithEvents AddButtonField As UTable.CField
    Public SummaryField As UTable.CField = Nothing

    Public Sub New(ByVal [record] As UTable.CRecord, ByVal key As String, ByVal jaCaption As String)
        Me.PropertyTable = [record].Table
        Me.Record = [record]
        Me.Key = key
        Me.JaCaption = jaCaption
        MPropertyUtil.SetListProperties(Me.Record, Me)
    End Sub
    Public MustOverride Function GetItemProperties(ByVal [record] As UTable.CRecord) As SubListItemProperties
    ''' <summary>
    ''' HelpProvider is stored before SetUpRoot because SetUpRoot writes it into the "_help" field.
    ''' The list value is read from the parent's Desc under Key.
    ''' </summary>
    Public Overridable Sub SetUp(ByVal helpProvider As IHelpProvider)
        Me.HelpProvider = helpProvider
        Using PropertyTable.RenderBlock()
            SetUpRoot()
            SetDesc(GetParentProperties().Desc(Key))
        End Using
    End Sub
    Public Function SetUpRoot() As UTable.CRecord
        Dim lb As New CLayoutBuilder
        MPropertyUtil.SetUpCaption(Record, lb, GetCaption(), True, False)
        SummaryField = Record.AddField("summary", New CCaptionFieldProvider, lb.[Next](1, 2))
        SummaryField.Setting = Style.MStyle.GetTableSetting("_placeholder")
        EditField = Record.AddField("edit", New CButtonFieldProvider("直接編集"), lb.[Next]())
        EditField.Setting.TabStop = UTable.ETabStop.UnFocusable
        AddButtonField = Record.AddField("add", New CButtonFieldProvider(Nothing, "追加", MPropertyUtil.GetAddButtonImage()), lb.[Next]())
        AddButtonField.Setting.TabStop = UTable.ETabStop.UnFocusable

        Record.AddField("_help", New CFieldProvider()).Value = HelpProvider
        Return Record
    End Function
    Public Sub SetDesc(ByVal desc As ArrayList)
        SetDesc(desc, False)
    End Sub
    ''' <summary>
    ''' A Nothing desc leaves the row with no child content, and UpdateSummary then shows "---".
    ''' expand sets whether each item's detail rows start out visible.
    ''' </summary>
    Public Sub SetDesc(ByVal desc As ArrayList, ByVal expand As Boolean)
        Using PropertyTable.RenderBlock()
            Me.Desc = desc
            If Record.Child IsNot Nothing Then
                Record.RemoveChild()
            End If
            If Me.Desc IsNot Nothing Then
                MPropertyUtil.CreateChildContent(Record, Record.Content.Level = 0)
                SetUpDetail(expand)
            End If
            UpdateSummary(False)
        End Using
    End Sub
    Public Sub SetUpDetail(ByVal expand As Boolean)
        For Each d As Hashtable In Desc
            AddItem(d, expand)
        Next
    End Sub
    ''' <summary>
    ''' The subclass factory wraps the new child row, and each item gets its own
    ''' ListItemHelpProvider around the list's provider.
    ''' </summary>
    Public Sub AddItem(ByVal desc As Hashtable, ByVal expand As Boolean)
        Dim props As SubListItemProperties = GetItemProperties(Record.Child.AddRecord)
        props.SetUp(desc, New ListItemHelpProvider(Me.HelpProvider))
        props.Record.Child.Visible = expand
    End Sub
    ''' <summary>
    ''' Unlike AddItem, this leaves the new item's detail visibility unchanged.
    ''' </summary>
    Public Sub InsertItem(ByVal index As Integer, ByVal desc As Hashtable)
        GetItemProperties(Record.Child.InsertRecord(index)).SetUp(desc, New ListItemHelpProvider(Me.HelpProvider))
    End Sub
    Public Sub RemoveItem(ByVal index As Integer)
        Record.Child.RemoveRecord(index)
    End Sub
    Public Sub MoveItem(ByVal fromIndex As Integer, ByVal toIndex As Integer)
        Record.Child.MoveRecord(fromIndex, toIndex)
    End Sub

    ''' <summary>
    ''' A nested list returns the properties of its enclosing record; a top-level list returns the
    ''' table's root Properties, such as ReportProperties.
    ''' </summary>
    Public Function GetParentProperties() As Properties
        If Not Record.Content.ParentRecord Is Nothing Then
            Return MPropertyUtil.GetProperties(Record.Content.ParentRecord)
        End If
        Return CType(Record.Table, UPropertyTable).Properties
    End Function

    Public Function GetItem(ByVal index As Integer) As SubListItemProperties
        Return MPropertyUtil.GetListItemProperties(Record.Child.Records(index))
    End Function
    Public Function GetCount() As Integer
        Return Record.Child.Records.Count
    End Function
    Public Overridable Function GetDefaultItemDesc() As Hashtable
        Return New Hashtable
    End Function
    ''' <summary>
    ''' Does nothing before SetUpRoot has created SummaryField. Example: three items give "3件" and
    ''' captions ending "[0]", "[1]", "[2]", each padded with spaces equal to the child level.
    ''' Renumbering every row is needed because captions carry the index, which shifts after
    ''' inserts, removals and moves.
    ''' </summary>
    Public Sub UpdateSummary(ByVal recursive As Boolean)
        If SummaryField IsNot Nothing Then
            Using PropertyTable.RenderBlock
                If Record.Child IsNot Nothing Then
                    SummaryField.Value = Record.Child.Records.Count & "件"
                    Dim idx As Integer = 0
                    For Each rl As UTable.CRecord In Record.Child.Records
                        Dim caption As String = "".PadLeft(Record.Child.Level) & MPropertyUtil.GetListItemProperties(rl).GetCaption & "[" & idx & "]"
                        MPropertyUtil.UpdateCaption(rl, caption)
                        idx += 1
                    Next
                Else
                    SummaryField.Value = "---"
                End If
            End Using
            If recursive Then
                ' Only SubProperties and SubListItemProperties parents are climbed; any other
                ' parent ends the recursion.
                Dim parent As Properties = GetParentProperties()
                If TypeOf (parent) Is SubProperties Then
                    DirectCast(parent, SubProperties).UpdateSummary(True)
                ElseIf TypeOf (parent) Is SubListItemProperties Then
                    DirectCast(parent, SubListItemProperties).UpdateSummary(True)
                End If
            End If
        End If
    End Sub
    Public Overridable Function GetCaption() As String
        Return GetEnv.GetCaption(Me.Key, Me.JaCaption)
    End Function
    Public Function GetEnv() As Environment
        Return PropertyTable.Controller.Env
    End Function
    ''' <summary>
    ''' Matches by reference (Is), so an equal but separate Hashtable finds nothing and Nothing is
    ''' returned.
    ''' </summary>
    Public Overloads Function FindItem(ByVal desc As Hashtable) As SubListItemProperties
        If Not Record.Child Is Nothing Then
            For Each rl As UTable.CRecord In Record.Child.Records
                Dim props As SubListItemProperties = MPropertyUtil.GetListItemProperties(rl)
                If props.Desc Is desc Then
                    Return props
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Overridable Function GetDefaultField() As UTable.CField
        Return AddButtonField
    End Function
    Public Overridable Sub Visualize()
        Using PropertyTable.RenderBlock()
            GetDefaultField.Visualize()
            If Record.Child IsNot Nothing Then
                Record.Child.Visible = True
            End If
        End Using
    End Sub
    Public Overridable Sub ScrollTo()
        Using PropertyTable.RenderBlock()
            PropertyTable.UpdateLayout()
            PropertyTable.SetVScrollValue(Record.LayoutCache.Top)
            PropertyTable.SetHScrollValue(0)
        End Using
    End Sub
    Public Overridable Sub Focus()
        Using PropertyTable.RenderBlock()
            ScrollTo()
            GetDefaultField.Focus()
        End Using
    End Sub
    Public Overridable Sub Enter()
    End Sub
    ''' <summary>
    ''' Opens an editor on the whole array and commits only when DescEq reports a change, replacing
    ''' the entire list value under Key.
    ''' </summary>
    Public Overridable Sub EditDesc()
        Dim newDesc As Object = PropertyTable.Controller.EditArrayDesc(Desc)
        If Not DesignerUtil.DescEq(Desc, newDesc) Then
            Commit(New Modify(GetParentProperties.GetKey, Key, newDesc))
        End If
    End Sub
    ''' <summary>
    ''' Edits always go through the root Properties' GetModify so the root can wrap them, as
    ''' ReportProperties does with ModifyReport.
    ''' </summary>
    Public Sub Commit(ByVal innerModify As IInnerModify)
        PropertyTable.Commit(PropertyTable.Properties.GetModify(innerModify))
    End Sub
    ''' <summary>
    ''' The new item's content comes from GetDefaultItemDesc, an empty Hashtable unless a subclass
    ''' overrides it.
    ''' </summary>
    Private Sub AddButtonField_ButtonClick(ByVal field As UTable.CField) Handles AddButtonField.ButtonClick
        Commit(New ModifyArrayAddItem(GetParentProperties.GetKey, Key, GetDefaultItemDesc))
    End Sub
    Private Sub EditField_ButtonClick(ByVal field As UTable.CField) Handles EditField.ButtonClick
        EditDesc()
    End Sub
End Class
