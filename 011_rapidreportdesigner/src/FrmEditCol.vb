' Lets the user pick one column key from the fields collected in an EditContext, listed in a
' two-column table with a select button on each row. The caller passes the current column, a
' caption and the context, shows the form, and then reads Result. Result stays Nothing unless a
' select button closed the form.
Imports systembase.table
Imports systembase.common
Imports systembase.common.Style
Imports System.Windows.Forms

Public Class FrmEditCol

    Public Class ResultClass
        Public Col As String
        Public Sub New(col As String)
            Me.Col = col
        End Sub
    End Class
    ''' <summary>
    ''' Nothing means no choice was made; only the select button handler sets it, just before
    ''' closing.
    ''' </summary>
    Public Result As ResultClass = Nothing

    Public Col As String
    Public Context As EditContext

    Public Sub New()
        ' この呼び出しは、Windows Form デザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Public Sub New(col As String, caption As String, context As EditContext)
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Col = col
        Me.Text = caption
        Me.Context = context
    End Sub

    Private Sub FmEditGroup_SafeInit(sender As UForm, ByRef cancel As Boolean) Handles Me.SafeInit

        Dim recordp = New UInputTable.InputRecordProvider()
        Dim lb = New CLayoutBuilder()
        ' The "col" caption is merged across the "select" field, whose own caption is suppressed,
        ' so one header spans both columns.
        recordp.AddField("col", New CFieldProvider("列"), lb.Next).MergeCaption = "select"
        recordp.AddField("select", New CButtonFieldProvider("選択"), lb.Next).CreateCaption = False
        lb = Nothing
        Me.TblCols.Content.SetRecordProvider(recordp)
        Me.TblCols.Content.Setting = MStyle.GetTableSetting("_cols_list")

        Me.TblCols.CreateCaption()
        ' Widths follow the field order above: 200 for "col" and 60 for "select".
        Me.TblCols.Cols.SetSize(New Integer() {200, 60})

        Me.TblCols.KeyboardOperation.TabBehavior = CKeyboardOperation.EBehavior.RecordChange

        ' Only branch-name and cell-value fields are listed. The row whose key equals Col gets the
        ' selected style, so a Col of "total" highlights the "total" row.
        For Each fh In Me.Context.CollectFieds.List
            If fh.Type = EditContext.EFieldType.BranchName _
             Or fh.Type = EditContext.EFieldType.CellValue Then
                Dim rec = Me.TblCols.Content.AddRecord()
                rec.Fields("col").Value = fh.Key
                If fh.Key = Me.Col Then
                    rec.Setting = MStyle.GetTableSetting("_selected_col")
                End If
            End If
        Next

    End Sub

    Private Sub TblCols_FieldButtonClick(field As systembase.table.UTable.CField) Handles TblCols.FieldButtonClick

        If field.Key = "select" Then
            ' The key is read from the same record as the clicked button, so each row returns its
            ' own column.
            Me.Result = New ResultClass(field.Record.Fields("col").Value)
            Me.Close()
        End If

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub
End Class
