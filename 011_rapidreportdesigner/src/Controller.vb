' Coordinates a report designer: one object links the report model in Env with the component tree,
' property table, design canvas, main form and the optional preview and background windows. Every
' edit reaches the model as a transaction that Commit applies to the model and each view and then
' pushes onto UndoBuffer; Undo, Redo and BufferSeek replay those transactions backwards or
' forwards. Screen refreshes are batched by UpdateBlock: only the outermost block refreshes, once,
' when it is disposed, using the broadest mode any nested caller asked for. DialogBlock lowers the
' floating windows' TopMost while dialogs or an external editor are open. Loading and saving cover
' report files, preview data and tour files, which bundle the undo history.
Imports System.IO
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Imports systembase.table
Imports systembase.common
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports rapidreport.importxlsx
Imports NPOI.XSSF.UserModel

Public Class Controller

    ''' <summary>
    ''' Shared report state: the loaded design, preview data, recent-file lists and remembered
    ''' directories.
    ''' </summary>
    Public Env As Environment
    ''' <summary>
    ''' Designer, ComponentTree and PropertyTable stay Nothing until Initialize(fmDesigner) runs, so
    ''' that call must come before any other method here.
    ''' </summary>
    Public Designer As UDesigner
    Public ComponentTree As UComponentTree
    Public PropertyTable As UPropertyTable
    Public FmDesigner As FmDesigner
    ''' <summary>
    ''' FmBackground and FmPreview are created lazily by their Open methods, and every use below
    ''' checks them for Nothing.
    ''' </summary>
    Public FmBackground As FmBackground = Nothing
    Public FmPreview As FmDesignPreview = Nothing

    ''' <summary>
    ''' Holds the committed transactions. LoadTour replaces the whole object, so other code should
    ''' not keep its own reference to it.
    ''' </summary>
    Public UndoBuffer As New UndoBuffer

    Public Sub New(env As Environment)
        Me.Env = env
    End Sub

    ''' <summary>
    ''' Wires the three child views of the main form to this controller so that each of them can
    ''' route its edits back through Commit.
    ''' </summary>
    Public Sub Initialize(fmDesigner As FmDesigner)
        Designer = fmDesigner.UDesigner
        ComponentTree = fmDesigner.UComponentTree
        PropertyTable = fmDesigner.UPropertyTable
        Me.FmDesigner = fmDesigner
        Designer.Controller = Me
        ComponentTree.Controller = Me
        PropertyTable.Controller = Me
    End Sub

    Public Sub NewReport()
        Env.NewReport()
        Initialize()
    End Sub

    ''' <summary>
    ''' Opens a saved report. LoadTemplate differs only in having no file path and in passing
    ''' baseModified as True, which reaches UndoBuffer.Clear.
    ''' </summary>
    Public Sub Load(desc As Hashtable, path As String)
        _Load(desc, path, False)
    End Sub

    Public Sub LoadTemplate(desc As Hashtable)
        _Load(desc, Nothing, True)
    End Sub

    Private Sub _Load(desc As Hashtable, path As String, baseModified As Boolean)
        Env.Load(desc, path)
        Initialize(baseModified)
        ' When the report carries a memo, the memo tab is shown. If the container is over 120 px
        ' tall, the splitter is moved so the lower pane is at least 120 px. Example: height 500
        ' with distance 450 leaves 50 px, so the distance becomes 380.
        If Env.ReportDesign.Memo IsNot Nothing Then
            FmDesigner.TxtMemo.Text = Env.ReportDesign.Memo
            FmDesigner.UTabControl1.SelectedIndex = 0
            Dim h As Integer = FmDesigner.SplitContainer3.Height
            Dim d As Integer = FmDesigner.SplitContainer3.SplitterDistance
            If h > 120 AndAlso h - d < 120 Then
                FmDesigner.SplitContainer3.SplitterDistance = Math.Max(0, h - 120)
            End If
        End If
    End Sub

    Public Sub Initialize()
        Initialize(False)
    End Sub

    ''' <summary>
    ''' Resets the editing session for the design now in Env: old preview data is dropped, the undo
    ''' history restarts from the current desc, and the tree is rebuilt with the report node
    ''' selected. The DESIGN_DATA block repaints the designer once at its end, and the status bars
    ''' update after that.
    ''' </summary>
    Public Sub Initialize(baseModified As Boolean)
        ClearPreviewData()
        Using UpdateBlock(EUpdateMode.DESIGN_DATA)
            UndoBuffer.Clear(Env.ReportDesign.Desc, baseModified)
            FmDesigner.MessageChanged = False
            ComponentTree.Load()
            ComponentTree.GetReportNode().Select()
        End Using
        FmDesigner.UpdateStatus()
        If Me.FmPreview IsNot Nothing Then
            FmPreview.UpdateStatus()
        End If
    End Sub

    ''' <summary>
    ''' The new path is recorded only after _Save returns, so a failed write leaves the previous
    ''' file path in place.
    ''' </summary>
    Public Sub SaveAs(path As String)
        _Save(path)
        Env.SetReportFilePath(path)
    End Sub

    Public Sub Save()
        _Save(Env.ReportFilePath)
    End Sub

    ''' <summary>
    ''' Writes the design as JSON with unquoted property names, after copying in the current version
    ''' and syncing the memo. An empty memo box removes the "memo" key instead of writing an empty
    ''' value.
    ''' </summary>
    Private Sub _Save(path As String)
        Using sw As New StreamWriter(path)
            Using writer As New JsonTextWriter(sw)
                writer.QuoteName = False
                Env.ReportDesign.Desc("version") = Env.Version
                If Not String.IsNullOrEmpty(FmDesigner.TxtMemo.Text) Then
                    Env.ReportDesign.Desc("memo") = FmDesigner.TxtMemo.Text
                ElseIf Env.ReportDesign.Desc.ContainsKey("memo") Then
                    Env.ReportDesign.Desc.Remove("memo")
                End If
                Dim desc As Hashtable = Env.ReportDesign.Desc
                ' In trial mode, whatever AddTrialElement returns is what gets written. Only the
                ' local variable is reassigned here.
                If Env.Trial Then
                    desc = DesignerUtil.AddTrialElement(desc)
                End If
                WriteUtil.WriteReport(writer, desc)
            End Using
        End Using
        ' These steps run only after the write succeeds. If the write throws, the undo save point
        ' and the modified status keep their old values.
        Env.UpdateWriteTime()
        UndoBuffer.SetSavePoint()
        FmDesigner.UpdateStatus()
    End Sub

    Public Sub LoadPreviewData(path As String)
        LoadPreviewData(Json.MJson.MakeTree(path), path)
    End Sub

    ''' <summary>
    ''' A Nothing path, as LoadTour passes, stores the data without touching the recent-file list or
    ''' the remembered directory.
    ''' </summary>
    Public Sub LoadPreviewData(desc As Hashtable, path As String)
        Env.PreviewData = desc
        Env.PreviewDataFilePath = path
        Env.PreviewDataModified = False
        If path IsNot Nothing Then
            Env.AddToRecentDataFiles(path)
            Env.PreviewDataDirectory = System.IO.Path.GetDirectoryName(path)
        End If
    End Sub

    Public Sub ClearPreviewData()
        Env.PreviewData = Nothing
        Env.PreviewDataFilePath = Nothing
        Env.PreviewDataModified = False
    End Sub

    ''' <summary>
    ''' Builds an empty copy of the current preview data that keeps its structure. Global and page
    ''' entries keep their keys with Nothing values, and every data source keeps its "cols" but
    ''' loses its rows. The "[root]" source then gets one blank row with one Nothing per column, so
    ''' three columns give [Nothing, Nothing, Nothing]. PreviewData must already hold "global",
    ''' "page" and "data".
    ''' </summary>
    Public Sub ClearPreviewDataPreserve()
        Dim data As Hashtable = Env.PreviewData
        Dim newData As New Hashtable
        ' global, page, data キー以外の要素を削除
        Dim newMmdGlobal As New ArrayList
        For Each _g As Hashtable In data("global")
            Dim newg As New Hashtable
            newg("key") = _g("key")
            newg("value") = Nothing
            newMmdGlobal.Add(newg)
        Next
        newData("global") = newMmdGlobal
        Dim newMmdPage As New ArrayList
        For Each _p As Hashtable In data("page")
            Dim newp As New Hashtable
            newp("key") = _p("key")
            newp("value") = Nothing
            newMmdPage.Add(newp)
        Next
        newData("page") = newMmdPage
        ' テーブルの最下行を空欄にする。
        ' キーは保持するがその他の項目は削除する。
        Dim newMmdData As New Hashtable
        For Each key As String In data("data").Keys
            Dim dataSource As Hashtable = data("data")(key)
            Dim newDataSource As New Hashtable
            newDataSource("cols") = dataSource("cols")
            newDataSource("data") = New ArrayList
            If key = "[root]" Then
                Dim r As New ArrayList
                For i As Integer = 0 To dataSource("cols").Count - 1
                    r.Add(Nothing)
                Next
                newDataSource("data").Add(r)
            End If
            newMmdData(key) = newDataSource
        Next
        newData("data") = newMmdData
        Env.PreviewData = newData
        ' The file path is cleared and the data is marked modified, so the data is not tied to the
        ' old file and a later save has to ask for a new one.
        Env.PreviewDataFilePath = Nothing
        Env.PreviewDataModified = True
    End Sub

    Public Sub SavePreviewDataAs(path As String)
        _SavePreviewData(path)
        Env.SetPreviewDataFilePath(path)
        Env.PreviewDataModified = False
        If Me.FmPreview IsNot Nothing Then
            FmPreview.UpdateStatus()
        End If
    End Sub

    ''' <summary>
    ''' Writes back to the current preview-data path, so it needs PreviewDataFilePath to be set, for
    ''' example by LoadPreviewData or SavePreviewDataAs.
    ''' </summary>
    Public Sub SavePreviewData()
        _SavePreviewData(Env.PreviewDataFilePath)
        Env.PreviewDataModified = False
        If Me.FmPreview IsNot Nothing Then
            FmPreview.UpdateStatus()
        End If
    End Sub

    Private Sub _SavePreviewData(path As String)
        Json.MJson.WriteTree(Env.PreviewData, path, False, True)
        Env.PreviewDataModified = False
    End Sub

    ''' <summary>
    ''' Loads a tour file. "bs" and "md" are required and feed UndoBuffer.FromDesc, while "dt" is
    ''' optional preview data. Any other shape is rejected with an exception before any state
    ''' changes.
    ''' </summary>
    Public Sub LoadTour(desc As Hashtable, path As String)
        If Not desc.ContainsKey("bs") Or Not desc.ContainsKey("md") Then
            Throw New Exception
        End If
        Using UpdateBlock(Controller.EUpdateMode.DESIGN_DATA)
            UndoBuffer = Global.rapidreport.designer.UndoBuffer.FromDesc(desc)
            ' Env gets a clone of the buffer's base desc, so editing the live design cannot change
            ' the base that the undo history replays from.
            Env.Load(DesignerUtil.CloneDesc(UndoBuffer.BaseDesc), Nothing)
            If desc.ContainsKey("dt") Then
                LoadPreviewData(DirectCast(desc("dt"), Hashtable), Nothing)
            End If
            ComponentTree.Load()
            ComponentTree.GetReportNode().Select()
        End Using
        ' Runs after the update block has closed and refreshed the views. After that the tour's
        ' message tab is selected and the same 120 px splitter adjustment as in _Load is applied.
        UndoBuffer.SetUpTour()
        FmDesigner.MessageChanged = False

        ' UpdateAppearance() 動作中にメモ欄の高さを広げ過ぎないよう調整
        FmDesigner.UTabControl1.SelectedIndex = 1
        Dim h As Integer = FmDesigner.SplitContainer3.Height
        Dim d As Integer = FmDesigner.SplitContainer3.SplitterDistance
        If h > 120 AndAlso h - d < 120 Then
            FmDesigner.SplitContainer3.SplitterDistance = Math.Max(0, h - 120)
        End If

        Env.TourDirectory = System.IO.Path.GetDirectoryName(path)
        Env.AddToRecentLearningTourFiles(path)
    End Sub

    ''' <summary>
    ''' Saves the undo history and the current preview data under "dt", the same keys that LoadTour
    ''' reads back.
    ''' </summary>
    Public Sub SaveTour(path As String)
        Dim desc As Hashtable = UndoBuffer.ToDesc
        If Env.PreviewData IsNot Nothing Then
            desc("dt") = Env.PreviewData
        End If
        Json.MJson.WriteTree(desc, path, False, True)
        Env.TourDirectory = System.IO.Path.GetDirectoryName(path)
    End Sub

    Public Function Editing() As Boolean
        ' Uses Or rather than OrElse, so the Editing property of all three views is always read.
        Return ComponentTree.Editing Or PropertyTable.Editing Or Designer.Editing
    End Function

    ''' <summary>
    ''' Applies a new transaction and then records it. Redo instead calls _Commit alone, because its
    ''' transaction is already in the buffer.
    ''' </summary>
    Public Sub Commit(trans As IModifyTransaction)
        _Commit(trans)
        UndoBuffer.Push(trans)
        FmDesigner.UpdateStatus()
    End Sub

    Private Sub _Commit(trans As IModifyTransaction)
        ' A message the user typed since the last commit is attached to this transaction and then
        ' marked as consumed, so the next transaction does not pick it up again.
        If FmDesigner.MessageChanged Then
            Dim t As String = FmDesigner.TxtMessage.Text
            If t Is Nothing Then
                t = ""
            End If
            trans.Message = t
            FmDesigner.MessageChanged = False
        End If
        ' The DESIGN block defers the designer and preview refresh until every modify is applied,
        ' and RenderBlock batches the property table's repaints in the same way.
        Using UpdateBlock(EUpdateMode.DESIGN)
            Using PropertyTable.RenderBlock()
                Try
                    Processing = True
                    ' Each modify changes the model first, then the tree, then the property table,
                    ' in transaction order. Processing is reset in Finally even when a modify
                    ' throws.
                    For i As Integer = 0 To trans.Size() - 1
                        Dim modify As IModify = trans.GetModify(i)
                        modify.Commit(Me)
                        modify.CommitComponent(ComponentTree)
                        modify.CommitProperty(PropertyTable)
                    Next
                Finally
                    Processing = False
                End Try
                ComponentTree.UpdateAppearance()
                ' Only the last modify gets AfterCommit, and only after the tree appearance has
                ' been updated. An empty transaction skips this step.
                If trans.Size >= 1 Then
                    trans.GetModify(trans.Size - 1).AfterCommit(Me)
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Mirror of _Commit: the modifies are reverted in reverse order, so a transaction [A, B]
    ''' undoes B before A, and only the last modify's AfterRevert runs.
    ''' </summary>
    Private Sub _Revert(trans As IModifyTransaction)
        Using UpdateBlock(EUpdateMode.DESIGN)
            Using PropertyTable.RenderBlock()
                Try
                    Processing = True
                    For i As Integer = trans.Size() - 1 To 0 Step -1
                        Dim modify As IModify = trans.GetModify(i)
                        modify.Revert(Me)
                        modify.RevertComponent(ComponentTree)
                        modify.RevertProperty(PropertyTable)
                    Next
                Finally
                    Processing = False
                End Try
                ComponentTree.UpdateAppearance()
                If trans.Size >= 1 Then
                    trans.GetModify(trans.Size - 1).AfterRevert(Me)
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Designer.Focus returns keyboard focus to the canvas after an undo or redo started from a
    ''' menu or toolbar.
    ''' </summary>
    Public Sub Undo()
        If UndoBuffer.UndoEnabled() Then
            Dim trans As IModifyTransaction = UndoBuffer.Undo()
            _Revert(trans)
            Designer.Focus()
            FmDesigner.UpdateStatus()
        End If
    End Sub

    Public Sub Redo()
        If UndoBuffer.RedoEnabled() Then
            Dim trans As IModifyTransaction = UndoBuffer.Redo()
            _Commit(trans)
            Designer.Focus()
            FmDesigner.UpdateStatus()
        End If
    End Sub

    Public Sub ReturnToSavePoint()
        If UndoBuffer.ReturnToSavePointEnabled() Then
            ' Seeks to the buffer position that was recorded at the last save.
            BufferSeek(UndoBuffer.SavedIndex)
        End If
    End Sub

    Public Sub UndoAll()
        If UndoBuffer.UndoAllEnabled() Then
            ' Index -1 means before the first transaction, which is the base design.
            BufferSeek(-1)
        End If
    End Sub

    Public Sub RedoAll()
        If UndoBuffer.RedoAllEnabled() Then
            BufferSeek(UndoBuffer.Buff.Count - 1)
        End If
    End Sub

    Public Sub ReturnToTour()
        If UndoBuffer.ReturnToTourEnabled() Then
            Using UpdateBlock(EUpdateMode.DESIGN)
                ' The outer DESIGN block makes BufferSeek's own block a nested one, so the refresh
                ' runs once, after UndoBuffer.ReturnToTour has also run.
                BufferSeek(UndoBuffer.TourHeadIndex - 1)
                UndoBuffer.ReturnToTour()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Moves the undo position to index by repeated Redo or Undo calls. Only the model-level Commit
    ''' or Revert of each modify is applied, and no view is updated step by step. Afterwards the
    ''' tree is rebuilt, the property table is emptied and the report node is selected. If index
    ''' already equals UndoBuffer.Index, only this rebuild happens.
    ''' </summary>
    Public Sub BufferSeek(index As Integer)
        Try
            Processing = True
            If UndoBuffer.Index < index Then
                While UndoBuffer.Index < index
                    Dim trans As IModifyTransaction = UndoBuffer.Redo()
                    For i As Integer = 0 To trans.Size() - 1
                        trans.GetModify(i).Commit(Me)
                    Next
                End While
            ElseIf UndoBuffer.Index > index Then
                While UndoBuffer.Index > index
                    Dim trans As IModifyTransaction = UndoBuffer.Undo()
                    ' Reverse order inside each transaction, for the same reason as in _Revert.
                    For i As Integer = trans.Size() - 1 To 0 Step -1
                        trans.GetModify(i).Revert(Me)
                    Next
                End While
            End If
        Finally
            Processing = False
        End Try
        Using UpdateBlock(EUpdateMode.DESIGN)
            ComponentTree.Load()
            PropertyTable.Properties = Nothing
            ComponentTree.GetReportNode().Select()
        End Using
        FmDesigner.UpdateStatus()
    End Sub

    ''' <summary>
    ''' The selection is passed to the tree, property table and canvas in that order, which the
    ''' other Select methods keep too.
    ''' </summary>
    Public Sub SelectReport()
        ComponentTree.SelectReport()
        PropertyTable.SelectReport()
        Designer.SelectReport()
    End Sub

    Public Sub SelectGroup(groupDesign As GroupDesign)
        ' The group's parent content is marked as the shown alternative first, so the canvas draws
        ' the branch that contains the selected group.
        UpdateAlternativeContent(groupDesign.ParentContentDesign)
        ComponentTree.SelectGroup(groupDesign)
        PropertyTable.SelectGroup(groupDesign)
        Designer.SelectGroup(groupDesign)
    End Sub

    Public Sub SelectContent(contentDesign As ContentDesign)
        SelectContent(contentDesign, False)
    End Sub

    Public Sub SelectContent(contentDesign As ContentDesign, preserve As Boolean)
        UpdateAlternativeContent(contentDesign)
        ComponentTree.SelectContent(contentDesign)
        PropertyTable.SelectContent(contentDesign, preserve)
        Designer.SelectContent(contentDesign)
    End Sub

    Public Sub SelectElement(contentDesign As ContentDesign, elementDesc As Hashtable)
        SelectContent(contentDesign)
        PropertyTable.SelectElement(contentDesign, elementDesc)
        Designer.SelectElement(contentDesign, elementDesc)
    End Sub

    Public Sub SelectElements(contentDesign As ContentDesign, elementDescs As List(Of Hashtable))
        SelectElements(contentDesign, elementDescs, False)
    End Sub

    ''' <summary>
    ''' No descs selects the content with no element, and one desc selects that element alone. For
    ''' more, the list is rebuilt in the content's "elements" order and descs not in that list are
    ''' dropped. Example: [e3, e1] against elements [e1, e2, e3] gives [e1, e3]. Contains compares
    ''' Hashtables by reference.
    ''' </summary>
    Public Sub SelectElements(contentDesign As ContentDesign, elementDescs As List(Of Hashtable), force As Boolean)
        If elementDescs.Count = 0 Then
            SelectElement(contentDesign, Nothing)
        ElseIf elementDescs.Count = 1 Then
            SelectElement(contentDesign, elementDescs(0))
        Else
            Dim descs As New List(Of Hashtable)
            For Each desc As Hashtable In contentDesign.Desc("elements")
                If elementDescs.Contains(desc) Then
                    descs.Add(desc)
                End If
            Next
            _SelectElements(contentDesign, descs, force)
        End If
    End Sub

    ''' <summary>
    ''' Unlike SelectContent, this marks the content in the tree only and does not call
    ''' UpdateAlternativeContent.
    ''' </summary>
    Private Sub _SelectElements(contentDesign As ContentDesign, elementDescs As List(Of Hashtable), force As Boolean)
        ComponentTree.SelectContent(contentDesign)
        PropertyTable.SelectElements(contentDesign, elementDescs, force)
        Designer.SelectElements(contentDesign, elementDescs)
    End Sub

    ''' <summary>
    ''' Climbs from a group to its parent content, then to that content's parent group, and so on.
    ''' It returns True as soon as a group on the path is a key of AlternativeContentMap, and False
    ''' at the top, where a group has no parent content.
    ''' </summary>
    Public Function HasAlternativeContent(groupDesign As GroupDesign) As Boolean
        Dim g As GroupDesign = groupDesign
        While True
            If Env.AlternativeContentMap.ContainsKey(g) Then
                Return True
            ElseIf g.ParentContentDesign Is Nothing Then
                Return False
            Else
                g = g.ParentContentDesign.ParentGroupDesign
            End If
        End While
    End Function

    ''' <summary>
    ''' For each ancestor group of the content that has switchable alternatives, records the content
    ''' on the path as the one to show. Each content must have a ParentGroupDesign, and the loop
    ''' stops at a group with no parent content.
    ''' </summary>
    Public Sub UpdateAlternativeContent(contentDesign As ContentDesign)
        Dim c As ContentDesign = contentDesign
        While c IsNot Nothing
            If Env.AlternativeContentMap.ContainsKey(c.ParentGroupDesign) Then
                Env.AlternativeContentMap(c.ParentGroupDesign) = c
            End If
            c = c.ParentGroupDesign.ParentContentDesign
        End While
    End Sub

    Public Sub UpdateAppearance()
        ComponentTree.UpdateAppearance()
        PropertyTable.UpdateAppearance()
        Designer.UpdateAppearance()
        If Me.FmPreview IsNot Nothing Then
            FmPreview.UpdateAppearance()
        End If
    End Sub

    ''' <summary>
    ''' Reuses one preview window: it is created on first use, restored if minimized and then
    ''' brought forward.
    ''' </summary>
    Public Sub OpenFmPreview()
        If FmPreview Is Nothing Then
            FmPreview = New FmDesignPreview(Me)
        End If
        If FmPreview.WindowState = FormWindowState.Minimized Then
            FmPreview.WindowState = FormWindowState.Normal
        End If
        FmPreview.Show()
        FmPreview.Select()
    End Sub

    Public Sub OpenFmBackground()
        If FmBackground Is Nothing Then
            FmBackground = New FmBackground(Me)
        End If
        FmBackground.Show()
        FmBackground.Select()
    End Sub

    ''' <summary>
    ''' Lets the user edit an array desc as text. The array is written to a temp file as UTF-8 with
    ''' a BOM, and the program waits for Notepad to close. The edited result is returned only if the
    ''' file's write time moved past mtime and the parsed content differs. Otherwise the original
    ''' desc comes back. The temp file is deleted in Finally on every exit, including the early
    ''' Return.
    ''' </summary>
    Public Function EditArrayDesc(desc As ArrayList) As ArrayList
        Using DialogBlock()
            Dim tmpfilepath As String = Path.GetTempFileName()
            Try
                Using writer As New StreamWriter(tmpfilepath, False, New System.Text.UTF8Encoding(True))
                    WriteUtil.WriteArray(writer, desc)
                End Using
                Dim mtime = System.IO.File.GetLastWriteTime(tmpfilepath)
                Dim retry As Boolean
                Do
                    retry = False
                    Try
                        Using InternalEditor As New System.Diagnostics.Process
                            InternalEditor.StartInfo.FileName = "notepad"
                            InternalEditor.StartInfo.Arguments = tmpfilepath
                            InternalEditor.Start()
                            InternalEditor.WaitForExit()
                        End Using
                        ' mtime is taken once, so on a retry after a parse error the file is
                        ' already newer and is parsed again, keeping the user's earlier edits.
                        If File.GetLastWriteTime(tmpfilepath) > mtime Then
                            Dim d = Json.MJson.MakeTree(tmpfilepath)
                            If Not DesignerUtil.DescEq(desc, d) Then
                                Return DesignerUtil.RegularizeArrayDesc(d)
                            End If
                        End If
                    Catch ex As Exception
                        Using DialogBlock()
                            If MessageBox.Show("編集内容が不正です" + vbNewLine + ex.Message + vbNewLine + "もう一度編集しますか？", "エラー", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                                retry = True
                            End If
                        End Using
                    End Try
                Loop While retry
                Return desc
            Finally
                File.Delete(tmpfilepath)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Same Notepad round trip as EditArrayDesc, for a content's "elements" list. A changed result
    ''' is committed as a ModifyContent, so it enters the undo history instead of being returned.
    ''' </summary>
    Public Sub EditElements(contentDesign As ContentDesign)
        Using DialogBlock()
            Dim tmpfilepath As String = Path.GetTempFileName()
            Try
                Dim desc As ArrayList = contentDesign.Desc("elements")
                Using writer As New StreamWriter(tmpfilepath, False, New System.Text.UTF8Encoding(True))
                    WriteUtil.WriteElements(writer, desc)
                End Using
                Dim mtime = System.IO.File.GetLastWriteTime(tmpfilepath)
                Dim retry As Boolean
                Do
                    retry = False
                    Try
                        Using InternalEditor As New System.Diagnostics.Process
                            InternalEditor.StartInfo.FileName = "notepad"
                            InternalEditor.StartInfo.Arguments = tmpfilepath
                            InternalEditor.Start()
                            InternalEditor.WaitForExit()
                        End Using
                        If File.GetLastWriteTime(tmpfilepath) > mtime Then
                            Dim d = Json.MJson.MakeTree(tmpfilepath)
                            If Not DesignerUtil.DescEq(desc, d) Then
                                Commit(New ModifyContent(contentDesign, New Modify("elements", DesignerUtil.RegularizeElementsDesc(d))))
                            End If
                        End If
                    Catch ex As Exception
                        Using DialogBlock()
                            If MessageBox.Show("編集内容が不正です" + vbNewLine + ex.Message + vbNewLine + "もう一度編集しますか？", "エラー", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                                retry = True
                            End If
                        End Using
                    End Try
                Loop While retry
            Finally
                File.Delete(tmpfilepath)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A Nothing Result means the dialog gave no result, so nothing is committed. The two overloads
    ''' that follow do the same for a group or a content.
    ''' </summary>
    Public Sub EditComment(reportDesign As jp.co.systembase.report.ReportDesign)
        Dim frm As New FrmEditComment(CStr(reportDesign.Desc("comment")), True)
        frm.ShowDialog()
        If frm.Result IsNot Nothing Then
            Commit(New ModifyReport(New Modify("comment", frm.Result.Comment)))
        End If
    End Sub

    Public Sub EditComment(groupDesign As GroupDesign)
        Dim frm As New FrmEditComment(CStr(groupDesign.Desc("comment")), True)
        frm.ShowDialog()
        If frm.Result IsNot Nothing Then
            Commit(New ModifyGroup(groupDesign, New Modify("comment", frm.Result.Comment)))
        End If
    End Sub

    Public Sub EditComment(contentDesign As ContentDesign)
        Dim frm As New FrmEditComment(CStr(contentDesign.Desc("comment")), True)
        frm.ShowDialog()
        If frm.Result IsNot Nothing Then
            Commit(New ModifyContent(contentDesign, New Modify("comment", frm.Result.Comment)))
        End If
    End Sub

    ''' <summary>
    ''' Returns one desc merging the properties of several elements. When the property table is
    ''' already showing the same element set, its existing merged desc is returned so both share one
    ''' object. Otherwise the property definitions of every element type present are merged, and the
    ''' element descs are combined onto them.
    ''' </summary>
    Public Function GetMergedDesc(elementDescs As List(Of Hashtable)) As Hashtable
        ' PropertyTableで使用中のmergedDescと同一なら流用する
        If TypeOf PropertyTable.Properties Is ElementsProperties Then
            Dim [property] As ElementsProperties = TryCast(PropertyTable.Properties, ElementsProperties)
            If [property].DescsEq(elementDescs) Then
                Return [property].Desc
            End If
        End If
        Dim types As List(Of String) = DesignerUtil.GetTypes(elementDescs)
        Return DesignerUtil.MergeDescs(DesignerUtil.MergePropertyDefs(Env, types), elementDescs)
    End Function

    ''' <summary>
    ''' Commits any cell that is still being edited in the property table and in the preview
    ''' window's three tables, so a pending value is not lost before an action reads the model.
    ''' </summary>
    Public Sub LeaveEdit()
        ' FmDesignerのプロパティテーブルの編集中のセルがあれば確定する。
        If Me.FmDesigner.UPropertyTable.Editor IsNot Nothing Then
            Me.FmDesigner.UPropertyTable.LeaveEdit()
        End If
        If Me.FmPreview IsNot Nothing Then
            ' FmPreviewのデータテーブルの編集中のセルがあれば確定する。
            If Me.FmPreview.TblData.Editor IsNot Nothing Then
                Me.FmPreview.TblData.LeaveEdit()
            End If
            ' FmPreviewのグローバル変数テーブルの編集中のセルがあれば確定する。
            If Me.FmPreview.TblGlobal.Editor IsNot Nothing Then
                Me.FmPreview.TblGlobal.LeaveEdit()
            End If
            ' FmPreviewのページ属性テーブルの編集中のセルがあれば確定する。
            If Me.FmPreview.TblPage.Editor IsNot Nothing Then
                Me.FmPreview.TblPage.LeaveEdit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces each "&lt;%...%&gt;" marker containing no "%" with one of its comma-separated
    ''' parts. Nothing passes through as Nothing.
    ''' </summary>
    Public Function Translate(text As String) As String
        If text Is Nothing Then
            Return Nothing
        End If
        Return Regex.Replace(text, "<%[^%]*%>", AddressOf _translate)
    End Function

    ''' <summary>
    ''' Strips the two-character delimiters at each end, then takes the second part when translation
    ''' is on and the first part otherwise. Example: "&lt;%A,B%&gt;" gives "B" with Translate on and
    ''' "A" with it off. The text between the delimiters needs a comma when translation is on.
    ''' </summary>
    Private Function _translate(m As Match) As String
        Dim text As String = m.Value
        text = text.Substring(2, text.Length() - 4)
        If Env.DesignerSetting.Translate Then
            Return text.Split(","c)(1)
        Else
            Return text.Split(","c)(0)
        End If
    End Function

    Public Sub ImportXlsx()
        Dim fileDialog As New OpenFileDialog

        Using DialogBlock()
            fileDialog.Title = "取り込むExcelファイルを選択してください"
            fileDialog.AddExtension = True
            fileDialog.Filter = "XLSXファイル(*.xlsx)|*.xlsx"
            fileDialog.InitialDirectory = Env.ImportDirectory
            If (fileDialog.ShowDialog() = DialogResult.OK) Then
                ' LoadTemplate's own update block nests inside this one, so the views refresh
                ' once, after the import finishes or fails.
                Using UpdateBlock(EUpdateMode.DESIGN_DATA)
                    Try
                        ' The directory is remembered before reading, so the next dialog starts
                        ' there even if this import fails.
                        Env.ImportDirectory = System.IO.Path.GetDirectoryName(fileDialog.FileName)
                        ' FileShare.ReadWrite lets the file open even while another program holds
                        ' it open for writing.
                        Using fileStream As New FileStream(fileDialog.FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                            Dim wb As XSSFWorkbook = New XSSFWorkbook(fileStream)
                            Dim transBase As FmSheetSelect = New FmSheetSelect(wb)
                            transBase.ShowDialog()
                            ' SelectedSheet stays Nothing if the sheet dialog is closed without a
                            ' choice, and a Nothing result from Import also leaves the current
                            ' report untouched.
                            If transBase.SelectedSheet IsNot Nothing Then
                                Dim desc As Hashtable = (New Global.rapidreport.importxlsx.ImportXlsx).Import(wb, transBase.SelectedSheet)
                                If desc IsNot Nothing Then
                                    LoadTemplate(desc)
                                End If
                            End If
                        End Using
                    Catch ex As Exception
                        MessageBox.Show(fileDialog.FileName + "の読み込みに失敗しました" + vbCrLf + ex.Message, "確認")
                    End Try
                End Using

            End If
        End Using
        fileDialog = Nothing
    End Sub

#Region "UpdateBlock"
    ''' <summary>
    ''' True while _Commit, _Revert or BufferSeek are applying modifies, and reset in their Finally
    ''' blocks.
    ''' </summary>
    Public Processing As Boolean = False
    Private _UpdateBlock As UpdateBlockClass = Nothing
    Public Function UpdateBlock() As UpdateBlockClass
        Return UpdateBlock(EUpdateMode.VIEW)
    End Function
    ''' <summary>
    ''' Only the outermost caller gets a block object; nested callers get Nothing, which Using
    ''' accepts and ignores. A nested request with a smaller mode value widens the outer block's
    ''' mode. Example: an outer VIEW block with an inner DESIGN request ends with a DESIGN refresh.
    ''' </summary>
    Public Function UpdateBlock(ByVal updateMode As EUpdateMode) As UpdateBlockClass
        If _UpdateBlock Is Nothing Then
            _UpdateBlock = New UpdateBlockClass(Me, updateMode)
            Return _UpdateBlock
        Else
            If updateMode < _UpdateBlock.UpdateMode Then
                _UpdateBlock.UpdateMode = updateMode
            End If
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Declared from the broadest refresh to the narrowest, and UpdateBlock relies on this order
    ''' when it keeps the smaller value. NONE matches no case in Dispose, so it refreshes nothing.
    ''' </summary>
    Public Enum EUpdateMode
        DESIGN_DATA     ' コンポーネントツリーと プロパティテーブル
        DESIGN          ' コンポーネントツリーと プロパティテーブルとデザイナー
        BUFFER_BACKGROUND   ' デザイナーのBuffer, Background
        BUFFER          'デザイナーのBuffer
        VIEW            '展開情報の更新
        NONE
    End Enum

    Public Class UpdateBlockClass
        Implements IDisposable, IDesignerObserver
        Public Controller As Controller
        Public UpdateMode As EUpdateMode
        Sub New(ByVal controller As Controller, ByVal updateMode As EUpdateMode)
            Me.Controller = controller
            Me.UpdateMode = updateMode
        End Sub

#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                Select Case UpdateMode
                    Case EUpdateMode.DESIGN_DATA
                        ' The two DESIGN modes rebuild the report from the model before the buffer
                        ' is redrawn. DESIGN_DATA fully reinitialises the preview's data, while
                        ' DESIGN only updates the preview.
                        Controller.Designer.UpdateReport()
                        If Controller.FmPreview IsNot Nothing Then
                            Controller.FmPreview.DataInit()
                        End If
                        Controller.Designer.UpdateBuffer()
                        Controller.Designer.Render()
                        Controller.FmDesigner.UpdateInfo()
                    Case EUpdateMode.DESIGN
                        Controller.Designer.UpdateReport()
                        If Controller.FmPreview IsNot Nothing Then
                            Controller.FmPreview.Update(True)
                        End If
                        Controller.Designer.UpdateBuffer()
                        Controller.Designer.Render()
                        Controller.FmDesigner.UpdateInfo()
                    Case EUpdateMode.BUFFER_BACKGROUND
                        Controller.Designer.UpdateBuffer()
                        Controller.Designer.Render()
                        Controller.FmDesigner.UpdateInfo()
                        If Controller.FmPreview IsNot Nothing Then
                            ' このイベントではRedrawイベントが来ないためBeginUpdate()-EndUpdate()を呼ぶ
                            Using Controller.FmPreview.PrintPreview.RenderBlock()
                                Controller.FmPreview.UpdateBackgroundImage()
                            End Using
                        End If
                    Case EUpdateMode.BUFFER
                        Controller.Designer.UpdateBuffer()
                        Controller.Designer.Render()
                        Controller.FmDesigner.UpdateInfo()
                    Case EUpdateMode.VIEW
                        Controller.Designer.Render()
                        Controller.FmDesigner.UpdateInfo()
                End Select
                ' Cleared inside the guard, so a second Dispose call on the same object leaves the
                ' controller's current block alone.
                Controller._UpdateBlock = Nothing
            End If
            Me.disposedValue = True
        End Sub

        ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
        Public Sub Dispose() Implements IDisposable.Dispose
            ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region

    End Class
#End Region

#Region "DialogBlock"
    Private _DialogBlock As DialogBlockClass = Nothing
    ''' <summary>
    ''' Same outermost-only rule as UpdateBlock: a nested caller gets Nothing, and only the first
    ''' block restores the window states.
    ''' </summary>
    Public Function DialogBlock() As DialogBlockClass
        If _DialogBlock Is Nothing Then
            _DialogBlock = New DialogBlockClass(Me)
            Return _DialogBlock
        Else
            Return Nothing
        End If
    End Function

    Public Class DialogBlockClass
        Implements IDisposable
        Public Contoller As Controller
        ''' <summary>
        ''' Turning TopMost off lets the dialogs and Notepad opened inside the block come up above
        ''' these floating windows. The preview is touched only if it was TopMost.
        ''' </summary>
        Sub New(ByVal controller As Controller)
            Me.Contoller = controller
            If Contoller.FmBackground IsNot Nothing Then
                Contoller.FmBackground.TopMost = False
            End If
            If Contoller.FmPreview IsNot Nothing AndAlso Contoller.FmPreview.TopMost Then
                Contoller.FmPreview.TopMost = False
            End If
        End Sub
#Region "IDisposable Support"
        Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' The background window is always made TopMost again, while the preview is made
            ' TopMost only if its ChkTopMost box is checked.
            If Not Me.disposedValue Then
                If Contoller.FmBackground IsNot Nothing Then
                    Contoller.FmBackground.TopMost = True
                End If
                If Contoller.FmPreview IsNot Nothing AndAlso Contoller.FmPreview.ChkTopMost.Checked Then
                    Contoller.FmPreview.TopMost = True
                End If
                Contoller._DialogBlock = Nothing
            End If
            Me.disposedValue = True
        End Sub

        ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
        Public Sub Dispose() Implements IDisposable.Dispose
            ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class
#End Region

End Class
