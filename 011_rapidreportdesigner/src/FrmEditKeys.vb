' A dialog for editing a list of key names as comma-separated text. The constructor takes the
' starting keys, the window caption and an EditContext. SafeInit fills a two-column table with the
' context's FIELD and DB_FIELD keys, each row with an "add" button. SafeLoad writes the keys into
' the text box with MPropertyUtil.ArrayToStr. Clicking "add" appends that row's key to the text.
' Each text change re-parses the text with StrToArray, disables "add" for keys already listed and
' enables OK. OK stores the parsed list in Result; any other close leaves Result Nothing.
Imports systembase.table
Imports systembase.common
Imports systembase.common.Style

Public Class FrmEditKeys
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Public Sub New(ByVal keys As System.Collections.ArrayList, ByVal caption As String, ByVal context As EditContext)

        ' この呼び出しは、Windows フォーム デザイナに必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Keys = keys
        Me.Text = caption
        Me.Context = context
    End Sub

    Public Result As ResultClass = Nothing
    Public Class ResultClass
        Public Keys As System.Collections.ArrayList
        Public Sub New(ByVal keys As System.Collections.ArrayList)
            Me.Keys = keys
        End Sub
    End Class
    Public Keys As System.Collections.ArrayList
    Public Context As EditContext

    Private Sub FmEditGroup_SafeInit(ByVal sender As UForm, ByRef cancel As Boolean) Handles Me.SafeInit
        'テーブル初期化
        Dim provider As New UInputTable.InputRecordProvider
        Dim layout As New CLayoutBuilder
        provider.AddField("col", New CFieldProvider("列"), layout.Next).MergeCaption = "add"
        provider.AddField("add", New CButtonFieldProvider("追加"), layout.Next).CreateCaption = False
        layout = Nothing
        Me.TblCols.Content.SetRecordProvider(provider)

        Me.TblCols.Content.Setting = MStyle.GetTableSetting("_cols_list")
        Me.TblCols.CreateCaption()

        ' The widths follow field order: 200 for "col" and 60 for the "add" button.
        Me.TblCols.Cols.SetSize(New Integer() {200, 60})

        Me.TblCols.KeyboardOperation.TabBehavior = CKeyboardOperation.EBehavior.EnterKey

        ' Rows follow the order of CollectFieds.List, and entries of any other field type get no
        ' row.
        For Each f As EditContext.FieldHelp In Me.Context.CollectFieds.List
            Select Case f.Type
                Case EditContext.EFieldType.FIELD, EditContext.EFieldType.DB_FIELD
                    Me.TblCols.Content.AddRecord.Fields("col").Value = f.Key
                Case Else
                    'nop

            End Select
        Next
    End Sub

    Private Sub FmEditGroup_SafeLoad(ByVal sender As UForm) Handles Me.SafeLoad
        Me.TxtKeys.Text = MPropertyUtil.ArrayToStr(Me.Keys)
        ' When the text changes, the assignment above raises TextChanged, which also sets the
        ' button states and enables OK; OK is switched off again so it waits for a real edit.
        Me.BtnOK.Enabled = False
    End Sub

    Private Sub TblCols_FieldButtonClick(ByVal field As UTable.CField) Handles TblCols.FieldButtonClick
        If field.Key = "add" Then
            Dim str As String = Me.TxtKeys.Text
            If str IsNot Nothing Then
                str = str.Trim()
            End If
            ' The text is trimmed before the test, so "a " plus key b gives "a,b", and an empty
            ' box plus b gives just "b".
            If str.Length > 0 Then
                str = str & ("," & field.Record.Fields("col").Value)
            Else
                str = str & field.Record.Fields("col").Value
            End If
            Me.TxtKeys.Text = str
        End If

    End Sub

    Private Sub TxtKeys_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtKeys.TextChanged
        Dim keyList As ArrayList = MPropertyUtil.StrToArray(Me.TxtKeys.Text)

        Using Me.TblCols.RenderBlock
            For Each r As UTable.CRecord In Me.TblCols.Content.Records
                ' A key already in the parsed text cannot be added twice with its button. Deleting
                ' it from the text turns the button back on at the next change.
                If keyList.Contains(r.Fields("col").Value) Then
                    r.Fields("add").Setting.Editable = UTable.EAllow.DISABLE
                Else
                    r.Fields("add").Setting.Editable = UTable.EAllow.ENABLE_KEYBOARD
                End If
            Next
        End Using

        ' Any change enables OK, including one made by an "add" button.
        Me.BtnOK.Enabled = True
    End Sub

    Private Sub FrmEditText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Windows.Forms.Keys.Escape
                Me.Close()
        End Select

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The current text is parsed again here, so the result matches exactly what is shown in
        ' the box.
        Dim keyList As ArrayList = MPropertyUtil.StrToArray(Me.TxtKeys.Text)
        Me.Result = New ResultClass(keyList)
        Me.Close()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

End Class
