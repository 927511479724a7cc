' Shows and edits the properties of the selected report, group, content or set of elements, in a
' grid whose column widths come from a saved caption share. Each Select method leaves the grid
' alone when the same target is already shown. Otherwise it saves the user's caption width, resets
' the grid, shows help, builds a new root Properties object and lays out its rows and columns
' inside a RenderBlock. Edits are committed through the Controller, help follows the focused
' record, and clipboard actions come from a right-click menu.
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Imports systembase.table

Public Class UPropertyTable : Inherits UInputTable

    Public Controller As Controller = Nothing
    ''' <summary>
    ''' Root properties of the current selection. Its runtime type (report, group, content or
    ''' elements) is what the GetSelected functions and the Select guards read.
    ''' </summary>
    Public Properties As RootProperties
    Public Editing As Boolean = False

    ''' <summary>
    ''' Share of the flexible width (Width - 220) given to caption column 1. _UpdateCaptionWidthRate
    ''' keeps it between 0 and 1.
    ''' </summary>
    Public CaptionWidthRate As Single = 0.6

    Public WithEvents ItmCut As New ToolStripMenuItem("切り取り")
    Public WithEvents ItmCopy As New ToolStripMenuItem("コピー")
    Public WithEvents ItmPaste As New ToolStripMenuItem("貼り付け")

    Private _contextMenu As ContextMenuStrip = Nothing

    Public Sub New()

        DefaultGridSize.Row = 20
        ' Column resizing is turned off for all columns here. SetUpCols turns it back on for
        ' column 1 only.
        Setting.UserColResizable = EAllow.DISABLE

        ' Keyboard clipboard handling is off, so copy, cut and paste go through the context menu
        ' items.
        KeyboardOperation.ClipboardEnabled = False

        Setting.VScrollBarAlways = True

    End Sub

    Public Overloads Sub Commit(ByVal trans As IModifyTransaction)
        ' Editing is True only while Controller.Commit runs, and it is set back to False even if
        ' the commit throws.
        Try
            Me.Editing = True
            Me.Controller.Commit(trans)
        Finally
            Me.Editing = False
        End Try
    End Sub

    Public Sub SelectReport()

        ' Nothing is rebuilt when the report shown is already the environment's current report.
        If Me.Controller.Env.ReportDesign Is Me.GetSelectedReportDesign() Then
            Return
        End If

        ' Saving before ResetAll keeps a caption width the user dragged across selection changes.
        SaveCols()

        ResetAll()

        Dim comment As String = Nothing
        Dim desc As Hashtable = Me.Controller.Env.ReportDesign.Desc
        ' A comment in the design's own description wins over the generic report help.
        If desc.ContainsKey("comment") Then
            comment = desc("comment")
        Else
            comment = Me.Controller.Env.ComponentHelp("report")
        End If
        desc = Nothing
        showHelp("Report", "レポート", comment)

        Me.Properties = New ReportProperties(Me, Me.Controller.Env.ReportDesign)

        Using block As IDisposable = Me.RenderBlock()

            ' データ入力部の項目表示
            Me.Properties.SetUp()

            ' Grid設定(列)
            Me.SetUpCols()
        End Using
    End Sub

    Public Sub SelectGroup(ByVal groupDesign As GroupDesign)

        If groupDesign Is Me.GetSelectedGroupDesign() Then
            Return
        End If

        SaveCols()

        ResetAll()

        Dim comment As String = Nothing
        Dim desc As Hashtable = groupDesign.Desc
        If desc.ContainsKey("comment") Then
            comment = desc("comment")
        Else
            comment = Me.Controller.Env.ComponentHelp("group")
        End If
        desc = Nothing
        showHelp("Group", "グループ", comment)

        Me.Properties = New GroupProperties(Me, groupDesign)

        Using block As IDisposable = Me.RenderBlock()

            ' データ入力部の項目表示
            Me.Properties.SetUp()

            ' Grid設定(列)
            Me.SetUpCols()
        End Using
    End Sub

    Public Sub SelectContent(ByVal contentDesign As ContentDesign)
        Me.SelectContent(contentDesign, False)
    End Sub
    Public Sub SelectContent(ByVal contentDesign As ContentDesign, ByVal preserve As Boolean)

        ' The early return needs the same content plus either preserve being True or
        ' ContentProperties already being shown. With preserve False, an ElementsProperties view
        ' of the same content is therefore replaced.
        If contentDesign Is Me.GetSelectedContentDesign() AndAlso (preserve OrElse TypeOf Me.Properties Is ContentProperties) Then
            Return
        End If

        SaveCols()

        ResetAll()

        _ShowContentHelp(contentDesign)

        Me.Properties = New ContentProperties(Me, contentDesign)

        Using block As IDisposable = Me.RenderBlock()

            ' データ入力部の項目表示
            Me.Properties.SetUp()

            ' Grid設定(列)
            Me.SetUpCols()
        End Using

        ' The controller hears of the selection only after a rebuild, and with no element chosen.
        Me.Controller.SelectElement(contentDesign, Nothing)

    End Sub

    Private Sub _ShowContentHelp(ByVal contentDesign As ContentDesign)
        Dim comment As String = Nothing
        Dim desc As Hashtable = contentDesign.Desc
        ' A description comment is used first. The fallback help key is sub_content when a
        ' BaseContentDesign exists, otherwise content.
        If desc.ContainsKey("comment") Then
            comment = desc("comment")
        End If
        desc = Nothing
        If contentDesign.BaseContentDesign Is Nothing Then
            If comment Is Nothing Then
                comment = Me.Controller.Env.ComponentHelp("content")
            End If
            showHelp("Content", "コンテント", comment)
        Else
            If comment Is Nothing Then
                comment = Me.Controller.Env.ComponentHelp("sub_content")
            End If
            showHelp("Sub Content", "サブコンテント", comment)
        End If
    End Sub

    Public Sub SelectElement(ByVal contentDesign As ContentDesign, ByVal desc As Hashtable)
        Using block As IDisposable = Me.RenderBlock()
            ' SelectContent without preserve leaves Properties as ContentProperties on both of its
            ' paths, which the cast on the next line relies on.
            Me.SelectContent(contentDesign)
            CType(Me.Properties, ContentProperties).SelectElement(desc)
        End Using
    End Sub

    Public Sub SelectElements(ByVal contentDesign As ContentDesign, ByVal descs As List(Of Hashtable), ByVal force As Boolean)

        ' Unless force is set, the same element descriptions already on screen are left as they
        ' are.
        If Not force AndAlso TypeOf Me.Properties Is ElementsProperties AndAlso CType(Me.Properties, ElementsProperties).DescsEq(descs) Then
            Return
        End If

        Me.SaveCols()
        Me.ResetAll()
        ' No single help entry fits several elements, so the help area is emptied.
        clearHelp()
        Me.Properties = New ElementsProperties(Me, contentDesign, descs)

        Using block As IDisposable = Me.RenderBlock()

            ' データ入力部の項目表示
            Me.Properties.SetUp()

            ' Grid設定(列)
            Me.SetUpCols()
        End Using

    End Sub

    Public Sub ReleaseElement()
        ' Only a content view has an element selection to drop. Focus is cleared, the scroll
        ' returns to the top, and the content help is shown again.
        If TypeOf Me.Properties Is ContentProperties Then

            Using block As IDisposable = Me.RenderBlock()
                Me.FocusField = Nothing
                Me.VScrollBar.Value = 0
            End Using
            Me._ShowContentHelp(CType(Me.Properties, ContentProperties).ContentDesign)

        End If
    End Sub

    Public Sub UpdateAppearance()
        If Me.GetSelectedReportDesign() IsNot Nothing Then
            ' Clearing Properties makes the Select guard fail, so the same selection is rebuilt.
            ' The group and content designs are read into locals first because the getters derive
            ' them from Properties.
            Me.Properties = Nothing
            Me.SelectReport()
        ElseIf Me.GetSelectedGroupDesign() IsNot Nothing Then
            Dim g As jp.co.systembase.report.component.GroupDesign = Me.GetSelectedGroupDesign()
            Me.Properties = Nothing
            Me.SelectGroup(g)
        ElseIf Me.GetSelectedContentDesign() IsNot Nothing Then
            Dim c As jp.co.systembase.report.component.ContentDesign = Me.GetSelectedContentDesign()
            Me.Properties = Nothing
            Me.SelectContent(c)
        End If
    End Sub

    Public Function GetSelectedReportDesign() As ReportDesign
        If TypeOf Me.Properties Is ReportProperties Then
            Return CType(Me.Properties, ReportProperties).ReportDesign
        Else
            Return Nothing
        End If
    End Function

    Public Function GetSelectedGroupDesign() As GroupDesign
        If TypeOf Me.Properties Is GroupProperties Then
            Return CType(Me.Properties, GroupProperties).GroupDesign
        Else
            Return Nothing
        End If
    End Function

    Public Function GetSelectedContentDesign() As ContentDesign
        ' Both a single-content view and a multi-element view belong to one content design.
        If TypeOf Me.Properties Is ContentProperties Then
            Return CType(Me.Properties, ContentProperties).ContentDesign
        ElseIf TypeOf Me.Properties Is ElementsProperties Then
            Return CType(Me.Properties, ElementsProperties).ContentDesign
        Else
            Return Nothing
        End If
    End Function

    Public Sub SetUpCols()
        ' Columns 0 and 1 stay fixed while scrolling. Column 1 is the caption column the user may
        ' resize.
        Me.FixedCols = 2

        Me.Cols(1).UserResizable = EAllow.ALLOW

        _SetUpColsSize()
    End Sub

    Private _LastCaptionWidth As Integer = 0

    Private Sub UPropertyTable_LayoutUpdating(ByVal table As UTable) Handles Me.LayoutUpdating
        ' Layout can run before any columns exist, while the sizing code indexes columns directly.
        If Me.Cols.Count > 0 Then
            _UpdateCaptionWidthRate()
            _SetUpColsSize()
        End If
    End Sub

    Private Sub _UpdateCaptionWidthRate()
        ' The rate is recomputed when nothing was recorded yet or column 1 differs from the width
        ' last set here, i.e. after a user drag. Example: Width 620 leaves 400; dragging column 1
        ' to 210 gives (210 - 50) / 400 = 0.4. Resizing only the table keeps the old rate, and the
        ' divisor is floored at 1.
        If _LastCaptionWidth = 0 Or _LastCaptionWidth <> Me.Cols(1).Size Then
            Dim width As Single = Math.Max(Me.Width - 220, 1)
            Me.CaptionWidthRate = Math.Min(Math.Max(Me.Cols(1).Size - 50, 0) / width, 1)
        End If
    End Sub
    Private Sub _SetUpColsSize()
        ' Example: Width 620 and rate 0.6 give width 400 and c 240, so column 1 is 290 and column
        ' 3 is 160. The other four columns keep 20, 20, 60 and 53.
        Dim width As Single = Me.Width - 220

        Dim c As Integer = CInt(width * Me.CaptionWidthRate)
        Me.Cols(0).Size = 20
        Me.Cols(1).Size = Math.Max(c, 1) + 50
        Me.Cols(2).Size = 20
        Me.Cols(3).Size = CInt(Math.Max(width - c, 1))
        Me.Cols(4).Size = 60
        Me.Cols(5).Size = 53

        ' Remembering the size set here lets _UpdateCaptionWidthRate tell a user drag from its own
        ' layout.
        _LastCaptionWidth = Me.Cols(1).Size
    End Sub

    Public Sub SaveCols()
        If Me.Cols.Count > 0 Then
            _UpdateCaptionWidthRate()
        End If
    End Sub

    ''' <summary>
    ''' Walks the ObjectPicker chain down from the root. A non-negative Index picks that item of the
    ''' sub list under Key, and a negative Index picks the sub properties under Key. Example:
    ''' pickers (a, -1) then (b, 2) give SubPropertiesMap(a).SubListPropertiesMap(b).GetItem(2). A
    ''' Nothing key returns the root.
    ''' </summary>
    Public Function GetProperties(ByVal key As ObjectPicker) As Properties
        Dim p As Properties = Me.Properties
        Dim q As ObjectPicker = key
        Do While q IsNot Nothing
            If 0 <= q.Index Then
                p = p.SubListPropertiesMap(q.Key).GetItem(q.Index)
            Else
                p = p.SubPropertiesMap(q.Key)
            End If

            q = q.Child
        Loop
        Return p
    End Function

    Private recordDragFromIndex As Integer = 0
    Private Sub UPropertyTable_RecordDragStarting(ByVal record As UTable.CRecord, ByRef cancel As Boolean) Handles Me.RecordDragStarting
        ' The start index is kept so the finished drag can tell the list item where the record
        ' came from.
        recordDragFromIndex = record.Index()
    End Sub
    Private Sub UPropertyTable_RecordDragFinished(ByVal record As UTable.CRecord) Handles Me.RecordDragFinished
        MPropertyUtil.GetListItemProperties(record).RecordDragFinished(recordDragFromIndex)
        showHelp()
    End Sub


    Private Sub UPropertyTable_FieldEnter(ByVal field As UTable.CField) Handles Me.FieldEnter
        showHelp()
        ' A field belonging to a list is entered as a list first. Only otherwise are its
        ' properties entered.
        Dim listProperties As SubListProperties = MPropertyUtil.GetListProperties(field)
        If listProperties IsNot Nothing Then
            listProperties.Enter()
            Return
        End If
        Dim properties As Properties = MPropertyUtil.GetProperties(field)
        If properties IsNot Nothing Then
            properties.Enter()
            Return
        End If
    End Sub

    Private Sub UPropertyTable_EditLeaving(ByVal field As UTable.CField, ByVal direction As String, ByRef cancel As Boolean) Handles Me.EditLeaving
        Select Case direction
            ' Left and right moves are cancelled so the arrow keys stay inside the edited field.
            ' Other directions leave normally.
            Case "LEFT", "RIGHT"
                cancel = True
        End Select
    End Sub


    ''' <summary>
    ''' ヘルプ表示
    ''' </summary>
    Private Sub showHelp()
        If Me.FocusField IsNot Nothing Then
            Dim record As UTable.CRecord = Me.FocusField.Record
            ' Help comes from an IHelpProvider stored as the value of the record's _help field.
            ' Records without that field leave the help text unchanged.
            If record.Fields.ContainsKey("_help") Then
                Dim helpProvider As IHelpProvider = record.Fields("_help").Value
                showHelp(helpProvider.GetKey(record), helpProvider.GetKeyJa(record), helpProvider.GetHelp(record))
            End If
        End If
    End Sub
    Private Sub showHelp(ByVal key As String, ByVal keyJa As String, ByVal help As String)
        ' With Translate set, the Japanese name is shown with the English key in parentheses, for
        ' example レポート (Report). The help text passes through Controller.Translate in both cases.
        If Me.Controller.Env.DesignerSetting.Translate Then
            Me.Controller.FmDesigner.LblPropertyHelpKey.Text = keyJa & " (" & key & ")"
        Else
            Me.Controller.FmDesigner.LblPropertyHelpKey.Text = key
        End If
        Me.Controller.FmDesigner.TxtPropertyHelp.Text = Me.Controller.Translate(help)
    End Sub

    Private Sub clearHelp()
        Me.Controller.FmDesigner.LblPropertyHelpKey.Text = Nothing
        Me.Controller.FmDesigner.TxtPropertyHelp.Text = Nothing

    End Sub


    Private Sub UDataTableBase_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A new strip is made on each click. The shared items are taken out of the previous
            ' strip first (Mono leaves them in it), so disposing it does not dispose them.
            If _contextMenu IsNot Nothing Then
                _contextMenu.Items.Clear()
                _contextMenu.Dispose()
            End If
            Dim m As ContextMenuStrip = New ContextMenuStrip
            ' メニュー項目の作成
            m.Items.Add(Me.ItmCut)
            m.Items.Add(Me.ItmCopy)
            m.Items.Add(Me.ItmPaste)
            _contextMenu = m

            m.Show(Cursor.Position)
        End If
    End Sub

    Private Sub ItmCopy_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ItmCopy.Click
        Me.ClipboardCopy()
    End Sub

    Private Sub ItmPaste_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ItmPaste.Click
        Me.ClipboardPaste(True)
    End Sub
    Private Sub ItmCut_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ItmCut.Click
        ' Cut copies first, then clears the selected range, or the focused field when there is no
        ' range.
        Me.ClipboardCopy()
        If Me.SelectRange IsNot Nothing Then
            Me.SelectRange.FieldsClear()
        ElseIf Me.FocusField IsNot Nothing Then
            Me.FocusField.Clear()
        End If
    End Sub


End Class
