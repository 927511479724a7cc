''' <summary>
''' Shows a wizard step where the user renames, clears, adds or removes columns from a list passed
''' in under the "cols" key, then hands back the outcome in Result. SafeInit builds the table
''' layout, SafeLoad fills one row per incoming column tagged with its original position, and any
''' edit enables the OK button. OK commits the open editor, rejects duplicate names and writes the
''' kept names and their original positions into Result before closing; Cancel closes and leaves
''' Result as Nothing.
''' </summary>
Public Class FmWizardDataCols
    Inherits systembase.common.UForm
    Public Cols As ArrayList
    Public Result As ResultClass = Nothing
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    Public Sub New(ByVal data As Hashtable)

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' SafeLoad reads Cols.Count, so the "cols" entry must hold the ArrayList of incoming
        ' column names.
        Cols = CType(data("cols"), ArrayList)
        TblCols.IgnoreUpdateByAddRecord = True
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub

    Private Sub FmPreviewDataCols_SafeInit(ByVal sender As systembase.common.UForm, ByRef cancel As Boolean) Handles Me.SafeInit
        Dim rp = New UInputTable.InputRecordProvider
        Dim lb As New systembase.table.CLayoutBuilder
        rp.AddField("_", New systembase.table.CCaptionFieldProvider("No", True), lb.Next).Setting.HorizontalAlignment = systembase.table.UTable.EHAlign.Right
        rp.AddField(systembase.common.SCM.MSCM.String(100).KeyIs("name").CaptionIs("列名").ImeModeIs(System.Windows.Forms.ImeMode.NoControl), lb.Next)
        ' The index field gets no layout slot, so it keeps each row's original position without
        ' showing it as a column.
        rp.AddField(systembase.common.SCM.MSCM.Number(10).KeyIs("index"))
        lb = Nothing
        TblCols.Content.SetRecordProvider(rp)
        TblCols.SetAutoNumber("_")
        TblCols.CreateCaption()
        TblCols.Cols.SetSize(30, 310)
        TblCols.NotSelectableCols = 1
        TblCols.HeaderContent.Setting = systembase.common.Style.MStyle.GetTableSetting("_table_header")
        TblCols.HeaderContent.BorderSetting = systembase.common.Style.MStyle.GetTableBorderSetting("_table_header_border")
        TblCols.Content.Setting = systembase.common.Style.MStyle.GetTableSetting("_schema_table")
    End Sub

    Private Sub FmPreviewDataCols_SafeLoad(ByVal sender As systembase.common.UForm) Handles Me.SafeLoad
        For i As Integer = 0 To Cols.Count - 1
            Dim rec As systembase.table.UTable.CRecord = TblCols.Content.AddRecord
            rec.Fields("index").Value = i
            rec.Fields("name").Value = Cols(i)
        Next
        ' Undo is enabled only after the initial rows are added, and OK starts disabled so that
        ' only a later DataUpdated or EditorValueChanged turns it on.
        TblCols.UndoBufferEnabled = True
        BtnOK.Enabled = False
    End Sub

    Private Sub TblCols_DataUpdated() Handles TblCols.DataUpdated
        BtnOK.Enabled = True
    End Sub

    Private Sub TblCols_EditorValueChanged(ByVal [field] As systembase.table.UTable.CField) Handles TblCols.EditorValueChanged
        BtnOK.Enabled = True
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Ends any open edit first so the value still being typed is written to its field before
        ' the names are read.
        If Not TblCols.Editor Is Nothing Then
            TblCols.LeaveEdit()
        End If
        Dim res = New ResultClass
        For Each rec In TblCols.Content.Records
            Dim cn As String = CStr(rec.Fields("name").Value)
            ' Rows with an empty name are left out of the result, so clearing a name drops that
            ' column.
            If Not String.IsNullOrEmpty(cn) Then
                ' On a duplicate the form stays open and Result is not set.
                If res.Cols.Contains(cn) Then
                    rec.Fields("name").Focus()
                    MessageBox.Show(cn & "が重複しています")
                    TblCols.Focus()
                    Exit Sub
                Else
                    ' Map and Cols grow in step: for incoming a, b, c with b cleared and c renamed
                    ' to d, Map becomes 0, 2 and Cols becomes a, d.
                    res.Map.Add(rec.Fields("index").Value)
                    res.Cols.Add(cn)
                End If
            End If
        Next
        Me.Result = res
        Me.Close()
    End Sub

    Private Sub BtnAddCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddCol.Click
        TblCols.AddRecord()
    End Sub

    Private Sub BtnRemoveCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemoveCol.Click
        TblCols.RemoveRecord()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Public Class ResultClass
        Public Map As New ArrayList
        Public Cols As New ArrayList
    End Class
End Class
