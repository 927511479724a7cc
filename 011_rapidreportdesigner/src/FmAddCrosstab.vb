' Collects the settings for a new crosstab and hands them back through the public Result field.
' The load handler fills in defaults, and the two Validating handlers keep the vertical and
' horizontal counts between 1 and 99. The picker buttons open key or column dialogs that share one
' EditAnyContext, which only the second constructor builds. OK checks that all five column inputs
' are filled before it builds Result, while Cancel clears Result, so a caller reads Nothing as no
' crosstab to add.
Imports jp.co.systembase.report.component
Imports System.ComponentModel

Public Class FmAddCrosstab

    ''' <summary>
    ''' Stays Nothing until OK passes validation, so callers check it after the dialog closes.
    ''' </summary>
    Public Result As CrosstabUtil.Param = Nothing
    Private _Context As EditContext

    ''' <summary>
    ''' Holds the last accepted counts, starting at 5, and the text boxes fall back to these when
    ''' input is rejected.
    ''' </summary>
    Private _HCount As Integer = 5
    Private _VCount As Integer = 5

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Builds the context from the parent group of the given content design and passes it to every
    ''' picker dialog, while the parameterless constructor leaves it unset.
    ''' </summary>
    Public Sub New(ByVal controller As Controller, ByVal contentDesign As ContentDesign)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _Context = New EditAnyContext(controller, contentDesign.ParentGroupDesign)

    End Sub

    Private Sub FmEditCross_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.LblGuide.Text = My.Resources.crosstab_guide_add
        Me.TxtVCount.Text = _VCount
        Me.TxtHCount.Text = _HCount
        Me.ChkVSummary.Checked = True
        Me.ChkHSummary.Checked = True
        Me.TxtFormat.Text = "#,##0"
    End Sub

    ''' <summary>
    ''' e.Cancel is never set, so focus always moves on and bad input is silently replaced by the
    ''' last accepted value. With 5 accepted, typing 0, 120 or "abc" restores 5, while typing 12
    ''' stores 12.
    ''' </summary>
    Private Sub TxtVCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtVCount.Validating
        If IsNumeric(Me._TxtVCount.Text) = False Then
            Me.TxtVCount.Text = _VCount
            Exit Sub
        End If
        ' CInt rounds fractional text with banker's rounding, so "2.5" becomes 2 and "3.5" becomes
        ' 4.
        Dim i As Integer = CInt(Me.TxtVCount.Text)
        If i > 0 And i <= 99 Then
            _VCount = i
        Else
            Me.TxtVCount.Text = _VCount
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rule as the vertical count to the horizontal count.
    ''' </summary>
    Private Sub TxtHCount_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TxtHCount.Validating
        If IsNumeric(Me._TxtHCount.Text) = False Then
            Me.TxtHCount.Text = _HCount
            Exit Sub
        End If
        Dim i As Integer = CInt(Me.TxtHCount.Text)
        If i > 0 And i <= 99 Then
            _HCount = i
        Else
            Me.TxtHCount.Text = _HCount
        End If
    End Sub

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first empty input, showing its message and
    ''' focusing it while the dialog stays open.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        If String.IsNullOrEmpty(Me.TxtVKey.Text) Then
            Me.LblMessage.Text = "縦のキー列が入力されていません"
            Me.TxtVKey.Select()
            Exit Sub
        End If

        If String.IsNullOrEmpty(Me.TxtVCaption.Text) Then
            Me.LblMessage.Text = "縦の見出し列が入力されていません"
            Me.TxtVCaption.Select()
            Exit Sub
        End If

        If String.IsNullOrEmpty(Me.TxtHKey.Text) Then
            Me.LblMessage.Text = "横のキー列が入力されていません"
            Me.TxtHKey.Select()
            Exit Sub
        End If

        If String.IsNullOrEmpty(Me.TxtHCaption.Text) Then
            Me.LblMessage.Text = "横の見出し列が入力されていません"
            Me.TxtHCaption.Select()
            Exit Sub
        End If

        If String.IsNullOrEmpty(Me.TxtField.Text) Then
            Me.LblMessage.Text = "集計対象の列が入力されていません"
            Me.TxtField.Select()
            Exit Sub
        End If

        ' Keeps an existing Result as it is rather than rebuilding it.
        If Me.Result Is Nothing Then
            Me.Result = New CrosstabUtil.Param
            ' StrToArray converts the key text to an array, and the counts come from the validated
            ' fields rather than from the text boxes.
            Me.Result.VKey = MPropertyUtil.StrToArray(Me.TxtVKey.Text)
            Me.Result.VCaption = Me.TxtVCaption.Text
            Me.Result.VCount = Me._VCount
            Me.Result.VSummary = Me.ChkVSummary.Checked

            Me.Result.HKey = MPropertyUtil.StrToArray(Me.TxtHKey.Text)
            Me.Result.HCaption = Me.TxtHCaption.Text
            Me.Result.HCount = Me._HCount
            Me.Result.HSummary = Me.ChkHSummary.Checked

            Me.Result.Field = Me.TxtField.Text
            ' An emptied format box leaves Format at whatever value Param already holds.
            If String.IsNullOrEmpty(Me.TxtFormat.Text) = False Then
                Me.Result.Format = Me.TxtFormat.Text
            End If
        End If

        Me.Close()

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Clearing Result is what tells the caller that the dialog was cancelled.
        Me.Result = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Converts the current key text to an array for the picker and joins it back on return, while
    ''' a Nothing result means the picker was dismissed and the text is kept.
    ''' </summary>
    Private Sub BtnSetVKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetVKey.Click
        Dim d As New FrmEditKeys(MPropertyUtil.StrToArray(Me.TxtVKey.Text), "縦キー列", Me._Context)
        d.ShowDialog()
        If d.Result Is Nothing = False Then
            Me.TxtVKey.Text = MPropertyUtil.ArrayToStr(d.Result.Keys)
        End If
    End Sub

    ''' <summary>
    ''' The caption, horizontal caption and field pickers follow the same pattern but edit a single
    ''' column name.
    ''' </summary>
    Private Sub BtnSetVCaption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetVCaption.Click
        Dim d As New FrmEditCol(Me.TxtVCaption.Text, "縦見出し列", Me._Context)
        d.ShowDialog()
        If d.Result Is Nothing = False Then
            Me.TxtVCaption.Text = d.Result.Col
        End If
    End Sub

    Private Sub BtnSetHKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetHKey.Click
        Dim d As New FrmEditKeys(MPropertyUtil.StrToArray(Me.TxtHKey.Text), "横キー列", Me._Context)
        d.ShowDialog()
        If d.Result Is Nothing = False Then
            Me.TxtHKey.Text = MPropertyUtil.ArrayToStr(d.Result.Keys)
        End If
    End Sub

    Private Sub BtnHCaption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHCaption.Click
        Dim d As New FrmEditCol(Me.TxtHCaption.Text, "横見出し列", Me._Context)
        d.ShowDialog()
        If d.Result Is Nothing = False Then
            Me.TxtHCaption.Text = d.Result.Col
        End If
    End Sub

    Private Sub BtnSetField_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSetField.Click
        Dim d As New FrmEditCol(Me.TxtField.Text, "集計対象列", Me._Context)
        d.ShowDialog()
        If d.Result Is Nothing = False Then
            Me.TxtField.Text = d.Result.Col
        End If
    End Sub

End Class
