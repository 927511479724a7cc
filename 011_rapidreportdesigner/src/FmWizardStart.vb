''' <summary>
''' The wizard's start dialog. The constructor sets the wizard step to CANCEL and loads the
''' skip-wizard checkbox from the designer settings. Each template or import button writes its
''' choice into the shared Wizard object, stores the checkbox back and closes the form. The
''' recent-files button builds a popup menu, and each item in it loads a saved report and can also
''' load that report's related data file.
''' </summary>
Public Class FmWizardStart
    Inherits systembase.common.UForm

    Public Wizard As Wizard

    Private _recentMenu As ContextMenuStrip

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Public Sub New(ByVal wizard As Wizard)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.Wizard = wizard
        ' This is the default outcome: Esc, the close button and opening a recent file all leave
        ' it as CANCEL, so only the template and import buttons change it.
        Me.Wizard.Step = Wizard.EStep.CANCEL

        Call _LoadSetting()
    End Sub

    ''' <summary>
    ''' Esc closes without calling _StoreSetting, so a change to the checkbox is lost, unlike with
    ''' the close button.
    ''' </summary>
    Private Sub FmWizardStart_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                '最後にフォーカスのあたっているコントロール以外で「Esc」押下時の処理
                Me.Close()
        End Select
    End Sub


    Private Sub BtnTemplateBlank_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTemplateBlank.Click
        Me.Wizard.TemplateType = Wizard.ETemplateType.BLANK
        ' A blank template goes straight to the DATA step, while the single and multi templates go
        ' to SETUP first.
        Me.Wizard.Step = Wizard.EStep.DATA

        Call _StoreSetting()

        Me.Close()

    End Sub

    Private Sub BtnTemplateSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTemplateSingle.Click
        Me.Wizard.TemplateType = Wizard.ETemplateType.SINGLE
        Me.Wizard.Step = Wizard.EStep.SETUP

        Call _StoreSetting()

        Me.Close()
    End Sub

    Private Sub BtnTemplateMulti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTemplateMulti.Click
        Me.Wizard.TemplateType = Wizard.ETemplateType.MULTI
        Me.Wizard.Step = Wizard.EStep.SETUP

        Call _StoreSetting()

        Me.Close()

    End Sub

    Private Sub BtnImportXlsx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImportXlsx.Click
        ' TemplateType is left unchanged here; only the step decides the import path.
        Me.Wizard.Step = Wizard.EStep.IMPORT_XLSX

        Call _StoreSetting()

        Me.Close()
    End Sub


    Private Sub BtnRecent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRecent.Click
        ' The previous menu is disposed and rebuilt on every click, so the list reflects
        ' RecentFiles as it is now, including entries removed after failed loads.
        If Not _recentMenu Is Nothing Then _recentMenu.Dispose()
        _recentMenu = New ContextMenuStrip()

        For Each path As String In Me.Wizard.Controller.Env.RecentFiles
            Dim item As New RecentFileMenu(path, 64)
            AddHandler item.Click, AddressOf RecentFileMenu_Click

            _recentMenu.Items.Add(item)
        Next

        _recentMenu.Show(BtnRecent, New Point(-8, 0))
    End Sub

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Call _StoreSetting()

        Me.Close()
    End Sub

    Private Sub _LoadSetting()
        ChkSkipWizard.Checked = Me.Wizard.Controller.Env.DesignerSetting.SkipWizard
    End Sub

    Private Sub _StoreSetting()
        Me.Wizard.Controller.Env.DesignerSetting.SkipWizard = ChkSkipWizard.Checked
    End Sub


    Private Sub RecentFileMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The form closes only when the load succeeds; after a failure it stays open, and the
        ' failed path will be gone the next time the menu is built.
        If _OpenReport(DirectCast(sender, RecentFileMenu).Path) Then

            Call _StoreSetting()

            Me.Close()
        End If
    End Sub

    Private Function _OpenReport(ByVal path As String) As Boolean
        Using Me.Wizard.Controller.DialogBlock
            Try
                Me.Wizard.Controller.Load(systembase.common.Json.MJson.MakeHash(path), path)

                'データファイルオープン
                _openRelatedData()

                Return True
            Catch ex As Exception
                MessageBox.Show(path & "の読み込みに失敗しました", "確認")
                ' Dropping the unreadable path keeps it out of later recent-file menus.
                Me.Wizard.Controller.Env.RecentFiles.Remove(path)
            End Try
        End Using

        Return False
    End Function

    Private Sub _openRelatedData()
        ' The data path is derived from Env.ReportFilePath, which is read after Load has run for
        ' the chosen report.
        Dim dataPath As String = DesignerUtil.GetRelatedDataPath(Me.Wizard.Controller.Env.ReportFilePath)

        If System.IO.File.Exists(dataPath) Then
            If MessageBox.Show("同じ場所にデータファイル" & IO.Path.GetFileName(dataPath) & "が存在します" & Chr(13) & Chr(10) _
                               & "ロードしますか？", "確認", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then

                Try
                    Me.Wizard.Controller.LoadPreviewData(dataPath)
                    ' The preview form is refreshed only if it already exists.
                    If Not Me.Wizard.Controller.FmPreview Is Nothing Then
                        Me.Wizard.Controller.FmPreview.DataInit()
                    End If
                Catch ex As Exception
                    ' A failure here is caught inside this method, so _OpenReport still returns
                    ' True and the form closes with the report loaded but without data.
                    Using Me.Wizard.Controller.DialogBlock
                        MessageBox.Show(dataPath & "の読み込みに失敗しました")
                        Me.Wizard.Controller.Env.RecentDataFiles.Remove(dataPath)
                    End Using
                End Try
            End If
        End If
    End Sub
End Class
