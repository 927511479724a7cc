' Runs the main report designer window, connecting its menus, toolbar buttons, check boxes and
' text boxes to a shared Controller and keeping the title, menus and labels in step with the
' controller's undo buffer and environment. Reports, learning tours and preview data files are
' opened through helpers that first call _ModifiedConfirm, parse the file with MJson.MakeHash,
' hand the resulting Hashtable to the controller, and call UpdateStatus in a Finally block whether
' or not the load succeeded. Saving goes through SaveReport, SaveReportAs and
' _autoSavePreviewData, which report success as a Boolean so that callers such as _ModifiedConfirm
' can stop a close or open. Splitter ratios, grid sizes and designer options are read from
' Env.SettingDesc in the constructor and written back when the form closes. Most dialogs and
' message boxes are shown inside a Using block on Controller.DialogBlock().
Imports System.IO
Imports System.ComponentModel
Imports System.Web
Imports jp.co.systembase.report
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report.Report
Imports jp.co.systembase.report.renderer.gdi
Imports systembase.table
Imports systembase.common
Imports System.Runtime.InteropServices
Imports systembase.common.Json

''' <summary>
''' The event handlers below dereference Controller and its Env, so the form works only when built
''' through the two-argument constructor; the parameterless one leaves Controller as Nothing.
''' </summary>
Public Class FmDesigner
    Inherits UForm

    ''' <summary>
    ''' 設計コントローラ
    ''' </summary>
    Public Controller As Controller

    ''' <summary>
    ''' 操作ログのメッセージが画面上で変更されたかどうか
    ''' </summary>
    ''' <remarks></remarks>
    Public MessageChanged As Boolean = False

    ''' <summary>
    ''' 初期読み込みパス
    ''' </summary>
    ''' <remarks></remarks>
    Private _InitialPath As String = Nothing

    ''' <summary>
    ''' プレビューウィンドウを開くタイマー
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents _PreviewRunner As New System.Windows.Forms.Timer

    ''' <summary>
    ''' アクティベートしたかどうか
    ''' </summary>
    ''' <remarks></remarks>
    Private _activated_flag As Boolean = False

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <remarks></remarks>
    Public Sub New(ctrl As Controller, initialPath As String)
        InitializeComponent()

        ' The timer starts disabled and is switched on only by _openRelatedData. Opening the
        ' preview then happens on a Tick at least 100 ms later rather than inside the load code,
        ' and the Tick handler turns the timer off again, so each enabling opens the preview once.
        _PreviewRunner.Enabled = False
        _PreviewRunner.Interval = 100
        ' コントローラを設定
        Me.Controller = ctrl

        ' The controller must be set and initialized here, before _LoadSetting runs, because
        ' _LoadSetting reads Controller.Env.SettingDesc.
        Me.Controller.Initialize(Me)

        ' 目盛りにデザイナを関連付ける
        Me.UVMeasure.Designer = Me.UDesigner
        ' Both rulers are linked to the same UDesigner instance, so they follow its grid and
        ' scale.
        Me.UHMeasure.Designer = Me.UDesigner

        ' This runs after InitializeComponent because it assigns SplitterDistance on split
        ' containers that must already exist and have a size.
        _LoadSetting()

        ' SafeLoad checks this value to decide whether to show the wizard and then sets it to
        ' Nothing; Clearing opens the file if the value is still set when it runs.
        _InitialPath = initialPath
    End Sub

    ''' <summary>
    ''' Applies each stored setting only when its key is present, so a missing or partial settings
    ''' table leaves the designer defaults or the fallbacks below in place. Splitter positions are
    ''' stored as fractions of the container size and multiplied back into pixels.
    ''' </summary>
    Private Sub _LoadSetting()
        Dim h As Hashtable = Me.Controller.Env.SettingDesc
        If h.ContainsKey("prop_captionwidth") Then
            UPropertyTable.CaptionWidthRate = h.Item("prop_captionwidth")
        End If
        If h.ContainsKey("split1") Then
            ' Example: a stored split1 of 0.7 in a container 1000 pixels wide puts the splitter at
            ' 700. Without a stored value it goes to the same 70 percent of the current width.
            SplitContainer1.SplitterDistance = h.Item("split1") * SplitContainer1.Size.Width
        Else
            SplitContainer1.SplitterDistance = SplitContainer1.Width * 0.7
        End If
        If h.ContainsKey("split2") Then
            SplitContainer2.SplitterDistance = h.Item("split2") * SplitContainer2.Size.Height
        Else
            SplitContainer2.SplitterDistance = SplitContainer2.Height * 0.3
        End If
        If h.ContainsKey("split3") Then
            SplitContainer3.SplitterDistance = h.Item("split3") * SplitContainer3.Size.Height
        Else
            ' With no stored split3 the splitter is placed at the container's full height.
            SplitContainer3.SplitterDistance = SplitContainer3.Height
        End If
        If h.ContainsKey("split4") Then
            SplitContainer4.SplitterDistance = h.Item("split4") * SplitContainer4.Size.Height
        Else
            SplitContainer4.SplitterDistance = SplitContainer4.Height * 0.75
        End If
        If h.ContainsKey("gridx") Then
            UDesigner.GridX = h.Item("gridx")
        End If
        If h.ContainsKey("gridy") Then
            UDesigner.GridY = h.Item("gridy")
        End If
        If h.ContainsKey("auxx") Then
            UDesigner.AuxX = h.Item("auxx")
        End If
        If h.ContainsKey("auxy") Then
            UDesigner.AuxY = h.Item("auxy")
        End If
        ' The check box is set after the designer property to mirror it. Its CheckedChanged
        ' handler acts only when IsLoaded is true, so while that flag is still false this
        ' assignment only updates the check mark and does not write back to the designer.
        If h.ContainsKey("select_content_fix") Then
            UDesigner.SelectContentFix = h.Item("select_content_fix")
            ChkSelectContentFix.Checked = UDesigner.SelectContentFix
        End If
        If h.ContainsKey("bg_not_selectable") Then
            UDesigner.BgNotSelectable = h.Item("bg_not_selectable")
            ChkBgNotSelectable.Checked = UDesigner.BgNotSelectable
        End If
        If h.ContainsKey("visible_only_selected") Then
            UDesigner.VisibleOnlySelected = h.Item("visible_only_selected")
            ChkVisibleOnlySelected.Checked = UDesigner.VisibleOnlySelected
        End If
        If h.ContainsKey("element_lock") Then
            UDesigner.ElementLock = h.Item("element_lock")
            ChkElementLock.Checked = UDesigner.ElementLock
        End If
        ' This drops only the local reference; the settings table itself stays in Env.SettingDesc.
        h = Nothing
    End Sub

    ''' <summary>
    ''' Used for the initial path and for drag and drop, where the file may be either a report or a
    ''' learning tour. Unlike _openReport and _openTour, a failed load here leaves the path in the
    ''' recent-file lists.
    ''' </summary>
    Private Sub _openReportOrTour(path As String)
        If Not _ModifiedConfirm() Then
            Exit Sub
        End If
        Using Me.Controller.DialogBlock()

            Try
                Dim h As Hashtable = Json.MJson.MakeHash(path)
                ' A truthy "lt" entry marks a learning tour. If the key is missing, the Hashtable
                ' returns Nothing, which converts to False, so the file is treated as a report.
                If h("lt") Then
                    ' 学習ツアー
                    Me.Controller.LoadTour(h, path)
                Else
                    ' レポート
                    Me.Controller.Load(h, path)

                    ' Runs only for reports and only after Load has returned without an exception.
                    ' _openRelatedData reads Env.ReportFilePath rather than path, so it depends on
                    ' the state Load leaves behind.
                    _openRelatedData()

                End If
            Catch ex As Exception
                ' Any failure, whether in JSON parsing or in the controller's Load, ends up here;
                ' the exception detail is not shown to the user.
                MessageBox.Show(path & "の読み込みに失敗しました", "確認")

            Finally

                ' Runs on success and failure alike, so the title, undo buttons and recent-file
                ' menus reflect whatever state the controller ended up in.
                UpdateStatus()

            End Try
        End Using

    End Sub

    Private Sub FmDesigner_SafeInit(sender As UForm, ByRef cancel As Boolean) Handles Me.SafeInit
        PrintPreviewZoom.Init(UDesigner)
    End Sub

    ''' <summary>
    ''' The version check is started asynchronously. The wizard opens only when no file was passed
    ''' at startup and the SkipWizard setting is off.
    ''' </summary>
    Private Sub FmDesigner_SafeLoad(sender As UForm) Handles Me.SafeLoad

        If Not Me.Controller.Env.DesignerSetting.SkipVersionCheck Then
            DesignerUtil.VersionCheckAsync(Controller)
        End If

        If _InitialPath Is Nothing AndAlso Not Me.Controller.Env.DesignerSetting.SkipWizard Then
            Dim dlg As New Wizard(Controller)
            dlg.Run()
        End If
        _InitialPath = Nothing

    End Sub

    ''' <summary>
    ''' Copies the grid and auxiliary-line values loaded by _LoadSetting into their text boxes, so
    ''' the boxes match the designer before the user can edit them. The controller is then
    ''' initialized again, this time without the form argument, before any initial file is opened.
    ''' </summary>
    Private Sub FmDesigner_Clearing(sender As UForm) Handles Me.Clearing

        TxtGridX.Text = UDesigner.GridX
        TxtGridY.Text = UDesigner.GridY
        TxtAuxX.Text = UDesigner.AuxX
        TxtAuxY.Text = UDesigner.AuxY

        Me.Controller.Initialize()

        If Not _InitialPath Is Nothing Then
            _openReportOrTour(_InitialPath)
        End If

    End Sub

    ''' <summary>
    ''' Only the first path of a multi-file drop is opened; the dropped data is indexed late-bound
    ''' as a string array.
    ''' </summary>
    Private Sub FmDesigner_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then

            _openReportOrTour(e.Data.GetData(DataFormats.FileDrop)(0))

        End If
    End Sub

    ''' <summary>
    ''' Any non-file drag gets DragDropEffects.None, so the DragDrop handler is only reached for
    ''' file drops.
    ''' </summary>
    Private Sub FmDesigner_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        If (e.Data.GetDataPresent(DataFormats.FileDrop)) Then
            e.Effect = DragDropEffects.All
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Closing is cancelled when the user picks Cancel in the save prompt, cancels the preview-data
    ''' dialog, or a required save fails.
    ''' </summary>
    Private Sub FmDesigner_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = Not _ModifiedConfirm()
    End Sub

    ''' <summary>
    ''' フォームクローズ<br/>
    ''' 設定を保存する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FmDesigner_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' On a trial environment the questionnaire dialog is shown once at close while Env.Enquete
        ' is still false; settings are stored afterwards in either case.
        If Me.Controller.Env.Trial And Not Me.Controller.Env.Enquete Then
            Dim dlg As New FmEnquete(Me.Controller)
            dlg.ShowDialog()
        End If
        _StoreSetting()
    End Sub

    ''' <summary>
    ''' Reverses _LoadSetting by turning pixel splitter positions back into fractions, for example a
    ''' distance of 300 in a container 1000 pixels tall stores 0.3. The size checks keep a
    ''' zero-sized container from producing a NaN or infinite ratio and store fixed fallbacks
    ''' instead.
    ''' </summary>
    Private Sub _StoreSetting()
        Dim h As Hashtable = Me.Controller.Env.SettingDesc
        h.Item("prop_captionwidth") = UPropertyTable.CaptionWidthRate
        If SplitContainer1.Size.Width > 0 Then
            h.Item("split1") = SplitContainer1.SplitterDistance / SplitContainer1.Size.Width
        Else
            h.Item("split1") = 0.7
        End If
        If SplitContainer2.Size.Height > 0 Then
            h.Item("split2") = SplitContainer2.SplitterDistance / SplitContainer2.Size.Height
        Else
            h.Item("split2") = 0.4
        End If
        If SplitContainer3.Size.Height > 0 Then
            h.Item("split3") = SplitContainer3.SplitterDistance / SplitContainer3.Size.Height
        Else
            h.Item("split3") = 1
        End If
        If SplitContainer4.Size.Height > 0 Then
            h.Item("split4") = SplitContainer4.SplitterDistance / SplitContainer4.Size.Height
        Else
            h.Item("split4") = 0.7
        End If
        ' Grid, auxiliary-line and option values are written on every close, even when they still
        ' equal what was loaded.
        h.Item("gridx") = UDesigner.GridX
        h.Item("gridy") = UDesigner.GridY
        h.Item("auxx") = UDesigner.AuxX
        h.Item("auxy") = UDesigner.AuxY
        h.Item("select_content_fix") = UDesigner.SelectContentFix
        h.Item("bg_not_selectable") = UDesigner.BgNotSelectable
        h.Item("visible_only_selected") = UDesigner.VisibleOnlySelected
        h.Item("element_lock") = UDesigner.ElementLock
        h = Nothing
    End Sub

    ''' <summary>
    ''' アクティブ化<br/>
    ''' ファイルの更新時間をチェックする
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FmDesigner_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated

        ' The key state is reset on every activation, before the re-entry guard, so modifier keys
        ' held when focus left do not stay latched in the designer.
        Me.UDesigner.ResetKeyState()

        ' The message boxes below are modal, and closing one reactivates this form, which raises
        ' Activated again. The flag makes that nested call return at once instead of repeating the
        ' file check and prompt.
        If _activated_flag Then
            Exit Sub
        End If

        Try
            _activated_flag = True
            If Not Me.Controller.Env.ReportFilePath Is Nothing Then
                If File.Exists(Me.Controller.Env.ReportFilePath) Then
                    ' The file on disk counts as changed by another program only when its last
                    ' write time is later than the one recorded in Env.ReportFileWriteTime.
                    If File.GetLastWriteTime(Me.Controller.Env.ReportFilePath) > Me.Controller.Env.ReportFileWriteTime Then
                        Using Me.Controller.DialogBlock()
                            If MessageBox.Show(Me.Controller.Env.ReportFilePath & vbCrLf & "は、他のプログラムによって更新されています。再読み込みしますか？", "確認", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                                Try
                                    ' After a reload the method returns without calling
                                    ' UpdateWriteTime. The inner Finally still refreshes the
                                    ' status, and the outer Finally still clears the flag.
                                    Me.Controller.Load(Json.MJson.MakeHash(Me.Controller.Env.ReportFilePath), Me.Controller.Env.ReportFilePath)
                                    Return
                                Catch ex As Exception
                                    MessageBox.Show(Me.Controller.Env.ReportFilePath & "の読み込みに失敗しました", "確認")
                                    ' A failed reload drops the path from the recent-file list,
                                    ' the same as a failed open in _openReport.
                                    Me.Controller.Env.RecentFiles.Remove(Me.Controller.Env.ReportFilePath)
                                    Return
                                Finally

                                    UpdateStatus()

                                End Try

                            End If

                            ' Reached only when the user picks Cancel. The current design is kept,
                            ' and UpdateWriteTime is called instead of reloading.
                            Me.Controller.Env.UpdateWriteTime()
                        End Using

                    End If
                End If
            End If
        Finally
            ' Clearing the flag in Finally keeps it from staying set after a Return or an
            ' exception, which would otherwise stop every later external-change check.
            _activated_flag = False
        End Try

    End Sub

    ''' <summary>
    ''' 状態の更新
    ''' </summary>
    Public Sub UpdateStatus()
        If Me.Controller.Env.Trial Then
            Me.Text = "レポートデザイナ[評価版] - "
        Else
            Me.Text = "レポートデザイナ - "
        End If
        ' Paths longer than 50 characters keep only their last 50 characters after "...". For
        ' example, an 80-character path shows "..." followed by characters 30 to 79, so the file
        ' name stays visible.
        If Me.Controller.Env.ReportFilePath Is Nothing Then
            Me.Text = Me.Text & "(新規)"
        Else
            Dim path As String = Me.Controller.Env.ReportFilePath
            If path.Length > 50 Then
                path = "..." & path.Substring(path.Length - 50, 50)
            End If
            Me.Text = Me.Text & path
        End If

        ' A trailing "*" marks unsaved changes, following UndoBuffer.Modified.
        If Me.Controller.UndoBuffer.Modified Then
            Me.Text = Me.Text & "*"
        End If

        BtnUndo.Enabled = Me.Controller.UndoBuffer.UndoEnabled
        BtnRedo.Enabled = Me.Controller.UndoBuffer.RedoEnabled
        ' The redo button turns pink only while the buffer index is more than one step before
        ' TourHeadIndex. For example, Index 2 with TourHeadIndex 5 gives 2 < 4, so pink; Index 4
        ' gives 4 < 4, so the normal color.
        If Me.Controller.UndoBuffer.Index < Me.Controller.UndoBuffer.TourHeadIndex - 1 Then
            BtnRedo.BackColor = Color.Pink
        Else
            BtnRedo.BackColor = SystemColors.Control
        End If

        ' Index is zero-based, so it is shown plus one against the entry count. For example, Index
        ' 0 in a buffer of 3 entries shows "1/3".
        LblBufferIndex.Text = (Me.Controller.UndoBuffer.Index + 1) & "/" & Me.Controller.UndoBuffer.Buff.Count

        ' Only the three known units set the label; any other value leaves the previous text in
        ' place.
        Select Case Me.Controller.Env.ReportDesign.PaperDesign.ScaleUnit
            Case EScaleUnit.POINT
                LblScaleUnit.Text = "pt"
            Case EScaleUnit.INCH
                LblScaleUnit.Text = "inch"
            Case EScaleUnit.MM
                LblScaleUnit.Text = "mm"
        End Select

        ' These refreshes run after the title and buttons, so one UpdateStatus call brings every
        ' history- and file-dependent control up to date.
        UpdateTourMessage()

        UpdateUndoMenu()

        UpdateTranslateMenu()

        UpdateRecentFileList()

        UpdateRecentTourFileList()

    End Sub

    ''' <summary>
    ''' Setting TxtMessage.Text raises TextChanged, which marks the message as edited, turns it blue
    ''' and relabels the clear button. The assignments after it must therefore come second, to undo
    ''' those side effects when the text comes from the buffer.
    ''' </summary>
    Public Sub UpdateTourMessage()

        TxtMessage.Text = Me.Controller.UndoBuffer.Message
        TxtMessage.ForeColor = Color.Black
        BtnMessageClear.Enabled = Me.Controller.UndoBuffer.HasMessage
        BtnMessageClear.Text = "クリア"
        BtnMessageUpdate.Enabled = False
        MessageChanged = False
    End Sub

    ''' <summary>
    ''' While a property editor is open, all history and tour menu items are disabled so that menu
    ''' undo and redo cannot act under an unfinished edit. EditStart and EditFinished call this to
    ''' switch them. The toolbar undo and redo buttons are not changed here.
    ''' </summary>
    Public Sub UpdateUndoMenu()

        If UPropertyTable.Editor IsNot Nothing Then
            MnUndo.Enabled = False
            MnRedo.Enabled = False
            MnReturnToSavePoint.Enabled = False
            MnUndoAll.Enabled = False
            MnRedoAll.Enabled = False
            MnSaveTour.Enabled = False
            MnReturnToTour.Enabled = False
        Else
            MnUndo.Enabled = Me.Controller.UndoBuffer.UndoEnabled
            MnRedo.Enabled = Me.Controller.UndoBuffer.RedoEnabled
            ' Returning to the save point also requires the report to have a file path, so a
            ' report that was never saved cannot use it.
            MnReturnToSavePoint.Enabled = Me.Controller.UndoBuffer.ReturnToSavePointEnabled And Not Me.Controller.Env.ReportFilePath Is Nothing
            MnUndoAll.Enabled = Me.Controller.UndoBuffer.UndoAllEnabled
            MnRedoAll.Enabled = Me.Controller.UndoBuffer.RedoAllEnabled
            MnSaveTour.Enabled = Me.Controller.UndoBuffer.SaveTourEnabled
            MnReturnToTour.Enabled = Me.Controller.UndoBuffer.ReturnToTourEnabled

        End If

        ' The label follows ReturnToTourEnabled even while a property editor has the menu items
        ' disabled.
        LblTourAborted.Visible = Me.Controller.UndoBuffer.ReturnToTourEnabled

    End Sub

    ''' <summary>
    ''' The submenu is rebuilt from scratch on each call, skipping Nothing entries, and a click
    ''' handler is attached to each new item. RecentFileMenu carries the path the handler opens.
    ''' </summary>
    Public Sub UpdateRecentFileList()
        MnRecentFiles.DropDownItems.Clear()
        For Each path As String In Me.Controller.Env.RecentFiles
            If Not path Is Nothing Then
                Dim m As New RecentFileMenu(path)
                AddHandler m.Click, AddressOf RecentFileMenu_Click
                MnRecentFiles.DropDownItems.Add(m)
            End If
        Next
    End Sub

    Public Sub UpdateRecentTourFileList()
        MnRecentTourFiles.DropDownItems.Clear()
        For Each path As String In Me.Controller.Env.RecentTourFiles
            If Not path Is Nothing Then
                Dim m As New RecentFileMenu(path)
                AddHandler m.Click, AddressOf RecentTourFileMenu_Click
                MnRecentTourFiles.DropDownItems.Add(m)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Every item starts disabled and is enabled only for a matching focus. For the focused
    ''' designer, Paste needs clipboard text that DesignerUtil.JsonToElement turns into a valid
    ''' element for the current region, and Copy and Cut need a single- or multiple-element
    ''' designer. For the property table, an input field must have focus.
    ''' </summary>
    Public Sub UpdateEditMenu()
        MnPaste.Enabled = False
        MnCopy.Enabled = False
        MnCut.Enabled = False
        If Me.UDesigner.Focused AndAlso TypeOf (Me.UDesigner.ComponentDesigner) Is ContentDesigner Then
            Dim cd As ContentDesigner = Me.UDesigner.ComponentDesigner
            ' AndAlso keeps JsonToElement from being called when the clipboard has no text.
            MnPaste.Enabled = Clipboard.ContainsText AndAlso DesignerUtil.JsonToElement(Clipboard.GetText, cd.GetRegion()).Valid
            If TypeOf (cd.ElementDesigner) Is ElementDesigner Or TypeOf (cd.ElementDesigner) Is ElementsDesigner Then
                MnCopy.Enabled = True
                MnCut.Enabled = True
            End If
            cd = Nothing
        ElseIf UPropertyTable.Focused AndAlso TypeOf (UPropertyTable.FocusField) Is CInputField Then
            MnPaste.Enabled = Clipboard.ContainsText
            MnCopy.Enabled = True
            MnCut.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' All three conversion items are enabled first, and then the item for the report's current
    ''' unit is disabled, so a conversion to the same unit cannot be chosen.
    ''' </summary>
    Public Sub UpdateTranslateMenu()
        MnTranslateScaleUnitToPoint.Enabled = True
        MnTranslateScaleUnitToInch.Enabled = True
        MnTranslateScaleUnitToMm.Enabled = True
        Select Case Me.Controller.Env.ReportDesign.PaperDesign.ScaleUnit
            Case EScaleUnit.POINT
                MnTranslateScaleUnitToPoint.Enabled = False
            Case EScaleUnit.INCH
                MnTranslateScaleUnitToInch.Enabled = False
            Case EScaleUnit.MM
                MnTranslateScaleUnitToMm.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' 編集情報・ヘルプ情報の表示を更新する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateInfo()
        ' Nothing is updated when no component designer is active, so the labels keep their
        ' previous text. Refresh repaints each label immediately instead of waiting for the next
        ' paint message.
        If (Not Me.UDesigner.ComponentDesigner Is Nothing) Then
            LblEditInfo.Text = Me.UDesigner.ComponentDesigner.GetEditInfo
            LblEditInfo.Refresh()
            LblHelpInfo.Text = Me.UDesigner.ComponentDesigner.GetHelpInfo
            LblHelpInfo.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on to discard or replace the current state. Choosing No
    ''' in the first prompt continues without saving, Cancel stops, and Yes continues only if
    ''' SaveReport succeeds. The preview-data check then runs as a second, independent stage.
    ''' </summary>
    Private Function _ModifiedConfirm() As Boolean
        If Me.Controller.UndoBuffer.Modified Then
            Using Me.Controller.DialogBlock()
                Select Case MessageBox.Show("変更を保存しますか？", "確認", MessageBoxButtons.YesNoCancel, MessageBoxIcon.None)
                    Case Windows.Forms.DialogResult.Yes
                        If Not SaveReport() Then
                            Return False
                        End If
                    Case Windows.Forms.DialogResult.Cancel
                        Return False
                End Select
            End Using
        End If

        If Me.Controller.Env.DesignerSetting.PreviewDataConfirm AndAlso Me.Controller.Env.PreviewDataModified Then
            Using Me.Controller.DialogBlock()
                Dim dlg As New FmConfirmSave(" デザイン用データの変更を保存しますか？")
                dlg.ShowDialog()
                ' The "skip" choice is stored before the dialog result is checked, so it takes
                ' effect even when the dialog is cancelled. It then suppresses this prompt on
                ' later calls.
                Me.Controller.Env.DesignerSetting.PreviewDataConfirm = Not dlg.SkipConfirm
                If dlg.Cancelled Then
                    Return False
                ElseIf dlg.Result Then
                    ' When the user declines, dlg.Result is False and the method falls through to
                    ' True without saving the preview data.
                    If Not _autoSavePreviewData() Then
                        Return False
                    End If
                End If
            End Using
        End If

        Return True
    End Function

    ''' <summary>
    ''' Focus changes between the designer and the property table decide which Copy, Cut and Paste
    ''' items apply, so the edit menu is recomputed on each one.
    ''' </summary>
    Private Sub UDesigner_GotFocus(sender As Object, e As System.EventArgs) Handles UDesigner.GotFocus
        Me.UpdateEditMenu()
    End Sub

    Private Sub UDesigner_LostFocus(sender As Object, e As System.EventArgs) Handles UDesigner.LostFocus
        Me.UpdateEditMenu()
    End Sub

    Private Sub UPropertyTable_FieldEnter([field] As UTable.CField) Handles UPropertyTable.FieldEnter
        Me.UpdateEditMenu()
    End Sub

    Private Sub UPropertyTable_GotFocus(sender As Object, e As System.EventArgs) Handles UPropertyTable.GotFocus
        Me.UpdateEditMenu()
    End Sub

    Private Sub UPropertyTable_LostFocus(sender As Object, e As System.EventArgs) Handles UPropertyTable.LostFocus
        Me.UpdateEditMenu()
    End Sub

    ''' <summary>
    ''' Starting or finishing a property edit toggles the history menu items through UpdateUndoMenu.
    ''' </summary>
    Private Sub UPropertyTable_EditFinished([field] As UTable.CField) Handles UPropertyTable.EditFinished
        Me.UpdateUndoMenu()
    End Sub

    Private Sub UPropertyTable_EditStart([field] As UTable.CField, editor As systembase.table.IEditor) Handles UPropertyTable.EditStart
        Me.UpdateUndoMenu()
    End Sub

    Private Sub MnNew_Click(sender As System.Object, e As System.EventArgs) Handles MnNew.Click
        NewReport()
    End Sub

    Private Sub MnImportxlsx_Click(sender As Object, e As System.EventArgs) Handles MnImportXlsx.Click
        ImportXlsx()
    End Sub

    Private Sub MnOpen_Click(sender As System.Object, e As System.EventArgs) Handles MnOpen.Click
        OpenReport()
    End Sub

    Private Sub MnSave_Click(sender As System.Object, e As System.EventArgs) Handles MnSave.Click
        SaveReport()
    End Sub

    ''' <summary>
    ''' The toolbar button and the menu item share SaveReport; the Boolean result is ignored here,
    ''' and failures are reported inside SaveReport.
    ''' </summary>
    Private Sub BtnSave_Click(sender As System.Object, e As System.EventArgs) Handles BtnSave.Click
        SaveReport()
    End Sub

    Private Sub MnSaveAs_Click(sender As System.Object, e As System.EventArgs) Handles MnSaveAs.Click
        SaveReportAs()
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, so the unsaved-changes prompt also guards this menu item.
    ''' </summary>
    Private Sub MnClose_Click(sender As System.Object, e As System.EventArgs) Handles MnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' レポートの新規作成をする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub NewReport()
        ' The wizard replaces the direct Controller.NewReport call unless SkipWizard is set.
        If Not _ModifiedConfirm() Then
            Exit Sub
        End If

        If Not Me.Controller.Env.DesignerSetting.SkipWizard Then
            Dim dlg As New Wizard(Me.Controller)
            dlg.Run()
        Else
            Me.Controller.NewReport()

        End If

    End Sub

    ''' <summary>
    ''' Excel(xlsx)からのインポートをする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ImportXlsx()
        ' Import replaces the current design, so unsaved changes are confirmed first.
        If Not _ModifiedConfirm() Then
            Exit Sub
        End If

        Me.Controller.ImportXlsx()

    End Sub

    ''' <summary>
    ''' レポートを開く
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenReport()
        ' The user picks the file before being asked about unsaved changes, because the
        ' confirmation happens inside _openReport after the dialog closes.
        Dim dlg As New OpenFileDialog
        Using Me.Controller.DialogBlock()

            dlg.AddExtension = True
            dlg.Filter = "レポート(*.rrpt)|*.rrpt|レポート(*.json)|*.json"
            dlg.InitialDirectory = Me.Controller.Env.ReportDirectory
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                _openReport(dlg.FileName)
            End If
        End Using
        dlg = Nothing
    End Sub

    ''' <summary>
    ''' レポートの上書き保存をする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveReport() As Boolean
        ' Controller.LeaveEdit runs before any save path, including the fall-back to SaveReportAs,
        ' which calls it again.
        Me.Controller.LeaveEdit()
        Using Me.Controller.DialogBlock()
            ' With no file path, or when the file has been deleted since it was opened, the save
            ' turns into Save As, and that method's result is returned.
            If Me.Controller.Env.ReportFilePath Is Nothing Then
                Return SaveReportAs()
            End If
            If Not File.Exists(Me.Controller.Env.ReportFilePath) Then
                Return SaveReportAs()
            End If
            Try
                Me.Controller.Save()

                ' 同時プレビューデータの保存
                If Me.Controller.Env.DesignerSetting.PreviewDataAutoSave AndAlso Me.Controller.Env.PreviewDataModified Then
                    ' The Boolean result of the preview-data save is ignored, so the report save
                    ' still returns True even if that save fails and shows its own message.
                    _autoSavePreviewData()
                End If

            Catch ex As Exception
                Using Me.Controller.DialogBlock()
                    MessageBox.Show(Me.Controller.Env.ReportFilePath & "の保存に失敗しました", "確認")
                End Using
                ' The Finally block still runs UpdateStatus before False is returned.
                Return False
            Finally

                UpdateStatus()

            End Try
        End Using

        Return True

    End Function

    ''' <summary>
    ''' レポートに名前を付けて保存する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SaveReportAs() As Boolean
        ' Returns False when the dialog is cancelled or the save throws, and True only after
        ' Controller.SaveAs completes. The dialog starts in the current report's folder and file
        ' name, or in ReportDirectory for an unsaved report.
        Me.Controller.LeaveEdit()

        Using Me.Controller.DialogBlock()

            Dim dlg As New SaveFileDialog
            dlg.AddExtension = True
            dlg.Filter = "レポート(*.rrpt)|*.rrpt|レポート(*.json)|*.json"
            If Not Me.Controller.Env.ReportFilePath Is Nothing Then
                dlg.InitialDirectory = Path.GetDirectoryName(Me.Controller.Env.ReportFilePath)
                dlg.FileName = Path.GetFileName(Me.Controller.Env.ReportFilePath)
            Else
                dlg.InitialDirectory = Me.Controller.Env.ReportDirectory
            End If
            If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Try

                    Me.Controller.SaveAs(dlg.FileName)

                    ' 同時プレビューデータの保存
                    If Me.Controller.Env.DesignerSetting.PreviewDataAutoSave AndAlso Me.Controller.Env.PreviewDataModified Then
                        _autoSavePreviewData()
                    End If


                Catch ex As Exception
                    MessageBox.Show(dlg.FileName & "の保存に失敗しました", "確認")
                    Return False
                Finally

                    UpdateStatus()

                End Try
                Return True
            Else
                Return False
            End If

        End Using

    End Function

    ''' <summary>
    ''' Handles three cases. With a known data path it saves directly, and a missing directory falls
    ''' back to the Save As dialog while other errors return False. With no data path but a report
    ''' path, FmSavePreviewData is offered the data path derived from the report path. With neither,
    ''' it goes straight to Save As.
    ''' </summary>
    Private Function _autoSavePreviewData() As Boolean
        If Not Me.Controller.Env.PreviewDataFilePath Is Nothing Then
            Try
                Me.Controller.SavePreviewData()
            Catch ex As Exception
                MessageBox.Show(Me.Controller.Env.PreviewDataFilePath & "の保存に失敗しました", "確認")
                ' Only DirectoryNotFoundException gets a second chance through Save As; any other
                ' exception returns False after the message.
                If TypeOf (ex) Is DirectoryNotFoundException Then
                    Return SavePreviewDataAs()
                End If
                Return False
            End Try
            Return True
        ElseIf Not Me.Controller.Env.ReportFilePath Is Nothing Then
            Dim dlg As New FmSavePreviewData(Controller, DesignerUtil.GetRelatedDataPath(Me.Controller.Env.ReportFilePath))
            dlg.ShowDialog()
            Return (Not dlg.Failed)
        Else
            Return SavePreviewDataAs()
        End If
    End Function

    ''' <summary>
    ''' プレビューデータファイルに名前を付けて保存する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SavePreviewDataAs() As Boolean
        ' Mirrors SaveReportAs for preview data. It returns False on cancel or on an exception
        ' from Controller.SavePreviewDataAs, and starts in the existing data file's folder or in
        ' PreviewDataDirectory.
        Me.Controller.LeaveEdit()

        Using Me.Controller.DialogBlock()

            Dim dlg As New SaveFileDialog
            dlg.AddExtension = True
            dlg.Filter = "データ(*.rrdt)|*.rrdt|データ(*.json)|*.json"
            If Not Me.Controller.Env.PreviewDataFilePath Is Nothing Then
                dlg.InitialDirectory = Path.GetDirectoryName(Me.Controller.Env.PreviewDataFilePath)
                dlg.FileName = Path.GetFileName(Me.Controller.Env.PreviewDataFilePath)
            Else
                dlg.InitialDirectory = Me.Controller.Env.PreviewDataDirectory
            End If
            If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Try
                    Me.Controller.SavePreviewDataAs(dlg.FileName)
                Catch ex As Exception
                    MessageBox.Show(dlg.FileName & "の保存に失敗しました", "確認")
                    Return False
                End Try
                Return True
            Else
                Return False
            End If

        End Using

    End Function

    ''' <summary>
    ''' Opens a file known to be a report. Unlike _openReportOrTour, a failed load removes the path
    ''' from the recent-file list, so a broken menu entry disappears.
    ''' </summary>
    Private Sub _openReport(path As String)
        If Not _ModifiedConfirm() Then
            Exit Sub
        End If

        Using Me.Controller.DialogBlock()

            Try
                Me.Controller.Load(Json.MJson.MakeHash(path), path)

                _openRelatedData()

            Catch ex As Exception
                MessageBox.Show(path & "の読み込みに失敗しました", "確認")
                Me.Controller.Env.RecentFiles.Remove(path)

            Finally

                UpdateStatus()

            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Looks for a data file at the path DesignerUtil.GetRelatedDataPath derives from the current
    ''' report path. If the file exists, it offers to load that data. If no such file exists,
    ''' nothing happens.
    ''' </summary>
    Private Sub _openRelatedData()

        'データファイルの確認
        Dim related_data_path As String = DesignerUtil.GetRelatedDataPath(Me.Controller.Env.ReportFilePath)
        If File.Exists(related_data_path) Then
            If MessageBox.Show("同じ場所にデータファイル" & Path.GetFileName(related_data_path) & "が存在します" & vbCrLf & "ロードしますか？", "確認", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                Try
                    Me.Controller.LoadPreviewData(related_data_path)
                    ' If a preview window is already open it is told to reload its data. If none
                    ' is open, the timer opens one shortly afterwards unless the
                    ' PreviewNoOpenOnDataLoad setting prevents it.
                    If Not Controller.FmPreview Is Nothing Then
                        '既にプレビューが開いていたらデータロードしたことをプレビューに通知
                        Controller.FmPreview.DataInit()
                    ElseIf Not Me.Controller.Env.DesignerSetting.PreviewNoOpenOnDataLoad Then
                        'プレビューが開いていなければデータロード後にプレビューを開く
                        _PreviewRunner.Enabled = True
                    End If

                Catch ex As Exception
                    Using Me.Controller.DialogBlock()
                        MessageBox.Show(related_data_path & "の読み込みに失敗しました")
                        ' A failed data load removes the path from the recent data-file list; the
                        ' report itself stays loaded.
                        Me.Controller.Env.RecentDataFiles.Remove(related_data_path)
                    End Using
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Attached with AddHandler in UpdateRecentFileList; the sender is always the RecentFileMenu
    ''' that carries the path.
    ''' </summary>
    Private Sub RecentFileMenu_Click(sender As Object, e As System.EventArgs)
        _openReport(DirectCast(sender, RecentFileMenu).Path)
    End Sub

    ''' <summary>
    ''' The branches follow the conditions UpdateEditMenu uses to enable Copy. The designer handles
    ''' single and multiple element selections separately, and in the property table only input
    ''' fields copy.
    ''' </summary>
    Private Sub MnCopy_Click(sender As System.Object, e As System.EventArgs) Handles MnCopy.Click

        If Me.UDesigner.Focused Then
            If TypeOf (Me.Controller.Designer.ComponentDesigner) Is ContentDesigner Then
                Dim cd As ContentDesigner = Me.Controller.Designer.ComponentDesigner
                If TypeOf (cd.ElementDesigner) Is ElementDesigner Then
                    Dim cdEd = CType(cd.ElementDesigner, ElementDesigner)
                    cdEd.Copy()
                ElseIf TypeOf (cd.ElementDesigner) Is ElementsDesigner Then
                    Dim cdEd = CType(cd.ElementDesigner, ElementsDesigner)
                    cdEd.Copy()
                End If
                cd = Nothing
            End If
        ElseIf UPropertyTable.Focused Then
            If TypeOf (UPropertyTable.FocusField) Is CInputField Then
                UPropertyTable.ClipboardCopy()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In the property table, cut means copying the field's text to the clipboard and then clearing
    ''' the field.
    ''' </summary>
    Private Sub MnCut_Click(sender As System.Object, e As System.EventArgs) Handles MnCut.Click

        If Me.UDesigner.Focused Then
            If TypeOf (Me.Controller.Designer.ComponentDesigner) Is ContentDesigner Then
                Dim cd As ContentDesigner = Me.Controller.Designer.ComponentDesigner
                If TypeOf (cd.ElementDesigner) Is ElementDesigner Then
                    Dim cdEd = CType(cd.ElementDesigner, ElementDesigner)
                    cdEd.Cut()
                ElseIf TypeOf (cd.ElementDesigner) Is ElementsDesigner Then
                    Dim cdEd = CType(cd.ElementDesigner, ElementsDesigner)
                    cdEd.Cut()
                End If
                cd = Nothing
            End If
        ElseIf UPropertyTable.Focused Then
            If TypeOf (UPropertyTable.FocusField) Is CInputField Then
                UPropertyTable.ClipboardCopy()
                UPropertyTable.FocusField.Clear()
            End If
        End If
    End Sub

    Private Sub MnPaste_Click(sender As System.Object, e As System.EventArgs) Handles MnPaste.Click

        If Me.UDesigner.Focused Then
            If TypeOf (Me.Controller.Designer.ComponentDesigner) Is ContentDesigner Then
                Dim cd As ContentDesigner = Me.Controller.Designer.ComponentDesigner
                ' No validity check is made here; the menu item is enabled only when
                ' UpdateEditMenu found the clipboard text usable for the current region.
                cd.Paste()
            End If
        ElseIf UPropertyTable.Focused Then
            If TypeOf (UPropertyTable.FocusField) Is CInputField Then
                UPropertyTable.ClipboardPaste()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The design converted by DesignerUtil.TranslateScaleUnit is committed wrapped in
    ''' ModifyEntire. The conversion item for the current unit is already disabled by
    ''' UpdateTranslateMenu.
    ''' </summary>
    Private Sub MnTranslateScaleUnitToPoint_Click(sender As Object, e As EventArgs) Handles MnTranslateScaleUnitToPoint.Click
        Dim trep = DesignerUtil.TranslateScaleUnit(Me.Controller.Env.ReportDesign, EScaleUnit.POINT)
        Me.Controller.Commit(New ModifyEntire(trep))
    End Sub

    Private Sub MnTranslateScaleUnitToMm_Click(sender As Object, e As EventArgs) Handles MnTranslateScaleUnitToMm.Click
        Dim trep = DesignerUtil.TranslateScaleUnit(Me.Controller.Env.ReportDesign, EScaleUnit.MM)
        Me.Controller.Commit(New ModifyEntire(trep))
    End Sub

    Private Sub MnTranslateScaleUnitToInch_Click(sender As Object, e As EventArgs) Handles MnTranslateScaleUnitToInch.Click
        Dim trep = DesignerUtil.TranslateScaleUnit(Me.Controller.Env.ReportDesign, EScaleUnit.INCH)
        Me.Controller.Commit(New ModifyEntire(trep))
    End Sub

    ''' <summary>
    ''' The menu items, toolbar buttons and Ctrl+Z or Ctrl+Y in FmDesigner_KeyDown all call the same
    ''' controller methods.
    ''' </summary>
    Private Sub MnUndo_Click(sender As System.Object, e As System.EventArgs) Handles MnUndo.Click

        Me.Controller.Undo()

    End Sub

    Private Sub MnRedo_Click(sender As System.Object, e As System.EventArgs) Handles MnRedo.Click

        Me.Controller.Redo()

    End Sub

    Private Sub BtnUndo_Click(sender As System.Object, e As System.EventArgs) Handles BtnUndo.Click
        Me.Controller.Undo()

    End Sub

    Private Sub BtnRedo_Click(sender As System.Object, e As System.EventArgs) Handles BtnRedo.Click

        Me.Controller.Redo()

    End Sub

    Private Sub MnReturnToSavePoint_Click(sender As System.Object, e As System.EventArgs) Handles MnReturnToSavePoint.Click

        Me.Controller.ReturnToSavePoint()

    End Sub

    Private Sub MnUndoAll_Click(sender As System.Object, e As System.EventArgs) Handles MnUndoAll.Click

        Me.Controller.UndoAll()

    End Sub

    Private Sub MnRedoAll_Click(sender As System.Object, e As System.EventArgs) Handles MnRedoAll.Click

        Me.Controller.RedoAll()

    End Sub

    Private Sub MnPreview_Click(sender As System.Object, e As System.EventArgs) Handles MnPreview.Click

        Me.Controller.OpenFmPreview()

    End Sub

    Private Sub BtnPreview_Click(sender As System.Object, e As System.EventArgs) Handles BtnPreview.Click

        Me.Controller.OpenFmPreview()

    End Sub

    ''' <summary>
    ''' The settings dialog is shown inside a dialog block, while the startup log below is shown
    ''' without one.
    ''' </summary>
    Private Sub MnSetting_Click(sender As System.Object, e As System.EventArgs) Handles MnSetting.Click
        Using Me.Controller.DialogBlock()
            Dim dlg As New FmSetting(Me.Controller)
            dlg.ShowDialog()
        End Using
    End Sub

    Private Sub MnStartupLog_Click(sender As System.Object, e As System.EventArgs) Handles MnStartupLog.Click
        Dim dlg As New FmStartupLog(Me.Controller.Env)
        dlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' The dialog starts in Env.TourDirectory; _openTour confirms unsaved changes only after a file
    ''' is chosen.
    ''' </summary>
    Private Sub MnOpenTour_Click(sender As System.Object, e As System.EventArgs) Handles MnOpenTour.Click

        Me.Controller.LeaveEdit()
        Using Me.Controller.DialogBlock()

            Dim dlg As New OpenFileDialog
            dlg.AddExtension = True
            dlg.Filter = "学習ツアー(*.rrtr)|*.rrtr|学習ツアー(*.json)|*.json"
            dlg.InitialDirectory = Me.Controller.Env.TourDirectory
            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                _openTour(dlg.FileName)
            End If
            dlg = Nothing
        End Using

    End Sub

    Private Sub MnReturnToTour_Click(sender As System.Object, e As System.EventArgs) Handles MnReturnToTour.Click

        ' UpdateStatus is called explicitly because the title, history buttons and tour message
        ' all depend on the buffer position this changes.
        Me.Controller.ReturnToTour()
        UpdateStatus()

    End Sub

    Private Sub MnSaveTour_Click(sender As System.Object, e As System.EventArgs) Handles MnSaveTour.Click

        Me.Controller.LeaveEdit()
        ' The save is checked against SaveTourEnabled again here instead of relying only on the
        ' menu state. A saved tour is added to the recent tour list only when SaveTour does not
        ' throw.
        If Me.Controller.UndoBuffer.SaveTourEnabled Then
            Using Me.Controller.DialogBlock()

                Dim dlg As New SaveFileDialog
                dlg.AddExtension = True
                dlg.Filter = "学習ツアー(*.rrtr)|*.rrtr|学習ツアー(*.json)|*.json"
                dlg.InitialDirectory = Me.Controller.Env.TourDirectory
                If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    Try

                        Me.Controller.SaveTour(dlg.FileName)
                        Me.Controller.Env.AddToRecentLearningTourFiles(dlg.FileName)
                        MessageBox.Show(dlg.FileName & "を保存しました", "確認")

                    Catch ex As Exception
                        MessageBox.Show(dlg.FileName & "の保存に失敗しました", "確認")
                    Finally

                        UpdateStatus()

                    End Try
                End If

                dlg = Nothing

            End Using
        End If
    End Sub

    ''' <summary>
    ''' The load itself is not wrapped in a dialog block; only the error message is. A tour that
    ''' fails to load is removed from the recent tour list.
    ''' </summary>
    Private Sub _openTour(path As String)
        If Not _ModifiedConfirm() Then
            Exit Sub
        End If

        Try
            Me.Controller.LoadTour(Json.MJson.MakeHash(path), path)

        Catch ex As Exception
            Using Me.Controller.DialogBlock()
                MessageBox.Show(path & "の読み込みに失敗しました", "確認")
                Me.Controller.Env.RecentTourFiles.Remove(path)
            End Using
        Finally

            UpdateStatus()

        End Try

    End Sub

    Private Sub RecentTourFileMenu_Click(sender As Object, e As System.EventArgs)
        _openTour(DirectCast(sender, RecentFileMenu).Path)
    End Sub


    Private Sub FmDesigner_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            ' B toggles background display without checking modifier keys, but only while the
            ' designer has focus and the check box is enabled.
            Case System.Windows.Forms.Keys.B
                If (ChkBackground.Enabled And UDesigner.Focused) Then
                    ChkBackground.Checked = Not ChkBackground.Checked
                End If
            Case System.Windows.Forms.Keys.Z
                ' Undo and redo fire only for Control alone with no other modifier, and not while
                ' a property editor is open, so those keys stay with the editor during editing.
                If e.Modifiers = Keys.Control And UPropertyTable.Editor Is Nothing Then
                    Me.Controller.Undo()
                End If
            Case System.Windows.Forms.Keys.Y
                If e.Modifiers = Keys.Control And UPropertyTable.Editor Is Nothing Then
                    Me.Controller.Redo()
                End If
        End Select
    End Sub

    Private Sub FmDesigner_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        If Me.ActiveControl Is SplitContainer1 Then
            Dim ctrl As Control = SplitContainer1.ActiveControl
        End If

    End Sub

    ''' <summary>
    ''' A numeric entry is applied to the designer; anything else is replaced by the current value.
    ''' For example, "abc" reverts to the existing GridX.
    ''' </summary>
    Private Sub TxtGridX_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtGridX.Validating
        If IsNumeric(TxtGridX.Text) Then
            UDesigner.GridX = TxtGridX.Text
        Else
            TxtGridX.Text = UDesigner.GridX
        End If
    End Sub

    Private Sub TxtGridY_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtGridY.Validating
        If IsNumeric(TxtGridY.Text) Then
            UDesigner.GridY = TxtGridY.Text
        Else
            TxtGridY.Text = UDesigner.GridY
        End If
    End Sub

    Private Sub TxtAuxX_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtAuxX.Validating
        _DecideAuxX()

    End Sub

    ''' <summary>
    ''' Enter applies the value without leaving the box; Validating applies it again when focus
    ''' moves away.
    ''' </summary>
    Private Sub TxtAuxX_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtAuxX.KeyDown

        If e.KeyCode = Keys.Enter Then
            _DecideAuxX()

        End If
    End Sub

    ''' <summary>
    ''' The auxiliary-line value is assigned inside Controller.UpdateBlock(), unlike the grid values
    ''' above, which are assigned directly. Non-numeric text reverts to the current AuxX.
    ''' </summary>
    Private Sub _DecideAuxX()
        If (IsNumeric(Me.TxtAuxX.Text)) Then
            Using Me.Controller.UpdateBlock()
                UDesigner.AuxX = TxtAuxX.Text
            End Using
        Else
            TxtAuxX.Text = UDesigner.AuxX
        End If

    End Sub


    Private Sub TxtAuxY_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TxtAuxY.Validating
        _DecideAuxY()
    End Sub

    Private Sub TxtAuxY_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TxtAuxY.KeyDown

        If e.KeyCode = Keys.Enter Then
            _DecideAuxY()

        End If

    End Sub

    Private Sub _DecideAuxY()
        If (IsNumeric(Me.TxtAuxY.Text)) Then
            Using Me.Controller.UpdateBlock()
                UDesigner.AuxY = TxtAuxY.Text
            End Using
        Else
            TxtAuxY.Text = UDesigner.AuxY
        End If
    End Sub

    Private Sub BtnBackground_Click(sender As System.Object, e As System.EventArgs) Handles BtnBackground.Click
        Me.Controller.OpenFmBackground()
    End Sub

    Private Sub ChkBackground_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkBackground.CheckedChanged
        ' The background toggle is applied inside an update block in BUFFER mode.
        Using Me.Controller.UpdateBlock(Controller.EUpdateMode.BUFFER)
            UDesigner.BackgroundVisible = Me.ChkBackground.Checked
        End Using
    End Sub

    ''' <summary>
    ''' Together with ChkVisibleOnlySelected_CheckedChanged, this keeps VisibleOnlySelected on only
    ''' while SelectContentFix is on. Unchecking this box unchecks the other, whose handler then
    ''' turns VisibleOnlySelected off. Checking the other box checks this one. Each side changes the
    ''' other in only one direction, so the handlers do not loop.
    ''' </summary>
    Private Sub ChkSelectContentFix_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkSelectContentFix.CheckedChanged
        If IsLoaded Then
            UDesigner.SelectContentFix = ChkSelectContentFix.Checked
            If Not UDesigner.SelectContentFix Then
                ChkVisibleOnlySelected.Checked = False
            End If
        End If
    End Sub

    Private Sub ChkBgNotSelectable_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkBgNotSelectable.CheckedChanged
        If IsLoaded Then
            UDesigner.BgNotSelectable = ChkBgNotSelectable.Checked
        End If
    End Sub

    Private Sub ChkElementLock_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkElementLock.CheckedChanged
        If IsLoaded Then
            UDesigner.ElementLock = ChkElementLock.Checked
            ' The designer is re-rendered right away so the lock state is shown without waiting
            ' for another update.
            Controller.Designer.Render()
        End If
    End Sub

    Private Sub ChkVisibleOnlySelected_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkVisibleOnlySelected.CheckedChanged
        If IsLoaded Then
            ' Checking this first forces SelectContentFix on through that check box's own handler,
            ' before VisibleOnlySelected is applied.
            If ChkVisibleOnlySelected.Checked Then
                ChkSelectContentFix.Checked = True
            End If
            Using Me.Controller.UpdateBlock(Controller.EUpdateMode.BUFFER)
                UDesigner.VisibleOnlySelected = ChkVisibleOnlySelected.Checked
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The message edit is committed through the controller as a ModifyTransaction.
    ''' </summary>
    Private Sub BtnMessageUpdate_Click(sender As Object, e As System.EventArgs) Handles BtnMessageUpdate.Click
        Me.Controller.Commit(New ModifyTransaction)
    End Sub

    ''' <summary>
    ''' The button has two roles. While the text is unedited ("クリア") it clears the message in the
    ''' undo buffer. After an edit ("戻す") it skips the clear and only reloads the buffer's message
    ''' through UpdateTourMessage.
    ''' </summary>
    Private Sub BtnMessageClear_Click(sender As Object, e As System.EventArgs) Handles BtnMessageClear.Click
        If Not MessageChanged Then
            Me.Controller.UndoBuffer.ClearMessage()
        End If
        UpdateTourMessage()
    End Sub

    Private Sub TxtMessage_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TxtMessage.MouseDoubleClick

        ' Double-clicking selects the whole message instead of one word.
        If Not TxtMessage.Text Is Nothing Then
            TxtMessage.SelectionStart = 0
            TxtMessage.SelectionLength = TxtMessage.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' This also fires when UpdateTourMessage sets the text from the buffer, which is why that
    ''' method resets these states after assigning the text.
    ''' </summary>
    Private Sub TxtMessage_TextChanged(sender As Object, e As System.EventArgs) Handles TxtMessage.TextChanged
        MessageChanged = True
        BtnMessageClear.Text = "戻す"
        BtnMessageClear.Enabled = True
        BtnMessageUpdate.Enabled = True
        TxtMessage.ForeColor = Color.Blue
    End Sub

    ''' <summary>
    ''' Maps the scale unit to the label the same way UpdateStatus does, except inches show as "in"
    ''' here instead of "inch".
    ''' </summary>
    Private Sub UDesigner_BufferUpdated()
        Select Case Me.Controller.Env.ReportDesign.PaperDesign.ScaleUnit
            Case EScaleUnit.POINT
                LblScaleUnit.Text = "pt"
            Case EScaleUnit.MM
                LblScaleUnit.Text = "mm"
            Case EScaleUnit.INCH
                LblScaleUnit.Text = "in"
        End Select
    End Sub

    Private Sub MnRegist_Click(sender As Object, e As System.EventArgs) Handles MnRegist.Click
        Dim dlg As New FmRegist(Controller)
        dlg.ShowDialog()
        ' The title is refreshed afterwards because its prefix depends on Env.Trial.
        UpdateStatus()
    End Sub

    ''' <summary>
    ''' The export is written with FileMode.Create, which replaces an existing file of the same
    ''' name. The chosen folder is remembered in ExportDirectory only after a successful save.
    ''' </summary>
    Private Sub MnExportProps_Click(sender As Object, e As EventArgs) Handles MnExportProps.Click
        Me.Controller.LeaveEdit()
        Dim dlg As New SaveFileDialog
        dlg.AddExtension = True
        dlg.Filter = "CSVファイル(*.csv)|*.csv"
        dlg.InitialDirectory = Me.Controller.Env.ExportDirectory
        If dlg.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Try
                Using fStream As New FileStream(dlg.FileName, FileMode.Create)
                    ExportPropsUtil.Save(fStream, Me.Controller.Env.ReportDesign)
                End Using
                Me.Controller.Env.ExportDirectory = Path.GetDirectoryName(dlg.FileName)
                MessageBox.Show(dlg.FileName & "を保存しました", "確認")

            Catch ex As Exception
                MessageBox.Show(dlg.FileName & "の保存に失敗しました", "確認")
            End Try
        End If
        dlg = Nothing
    End Sub

    ''' <summary>
    ''' WM_SYSCOMMAND is the Win32 system-command message; WndProc inspects it for keyboard menu
    ''' activation.
    ''' </summary>
    Private Const WM_SYSCOMMAND As Integer = &H112

    ''' <summary>
    ''' Altキーの押下による ファイル/編集等のメニューの反応を止める
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Only a WM_SYSCOMMAND whose wParam is SC_KEYMENU is swallowed, and only while the active
        ' component designer reports AltMenuDisabled. Every other message, including other system
        ' commands, goes to the base WndProc.
        Select Case m.Msg
            Case WM_SYSCOMMAND
                '編集中のデザイナがAltキーによるメニュー操作を無効にしている場合
                If (Not (Me.UDesigner.ComponentDesigner Is Nothing)) Then
                    If (Me.UDesigner.ComponentDesigner.AltMenuDisabled()) Then
                        If (m.WParam.ToInt32() = SC_KEYMENU) Then
                            Return
                        End If
                    End If
                End If
        End Select
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' SC_KEYMENU is the Win32 system-command code for opening the menu from the keyboard, as with
    ''' the Alt key.
    ''' </summary>
    Private Const SC_KEYMENU As Integer = &HF100

    Private Sub _PreviewRunner_Tick(sender As Object, e As EventArgs) Handles _PreviewRunner.Tick
        ' The timer is disabled before the preview opens, so it acts as a one-shot;
        ' _openRelatedData re-enables it for the next data load.
        _PreviewRunner.Enabled = False
        Me.Controller.OpenFmPreview()
    End Sub
End Class
