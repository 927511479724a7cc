' A dialog for editing the ordered list of column names used as preview data for one report group.
' The constructor takes the group name, the environment and a Hashtable whose "cols" entry is the
' current name list. SafeInit builds the table, and SafeLoad then fills it with one row per
' existing name, tagging each row with its position in that list. The guess button appends names
' gathered by PreviewDataUtil. OK checks the rows and fills Result, so Result stays Nothing unless
' OK succeeds.
Imports systembase.table
Imports jp.co.systembase.report.component
Imports systembase.common
Imports systembase.common.Style
Imports systembase.common.SCM


Public Class FmPreviewDataCols

    Public Env As Environment
    Public GroupDesign As GroupDesign
    Public Cols As ArrayList

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' GroupDesign can come back Nothing from FindGroupDesign, and BtnGuessDataCols_Click handles
    ''' that case.
    ''' </summary>
    Public Sub New(ByVal groupName As String, ByVal env As Environment, ByVal data As Hashtable)
        ' この呼び出しは、Windows フォーム デザイナで必要です。

        Me.New()
        Me.Text = "列定義 - " & groupName
        Me.Env = env
        Me.GroupDesign = Me.Env.ReportDesign.FindGroupDesign(groupName)
        Me.Cols = data("cols")
        Me.TblCols.IgnoreUpdateByAddRecord = True

    End Sub

    Private Sub FmPreviewDataCols_SafeInit(ByVal sender As systembase.common.UForm, ByRef cancel As Boolean) Handles Me.SafeInit

        Dim boxRecordProvider As New UInputTable.InputRecordProvider
        Dim layoutBuilder As New CLayoutBuilder
        boxRecordProvider.AddField("_", New CCaptionFieldProvider("No", True), layoutBuilder.Next).Setting.HorizontalAlignment = UTable.EHAlign.Center
        boxRecordProvider.AddField(MSCM.[String](100, Windows.Forms.ImeMode.Disable, False, Nothing).KeyIs("name").CaptionIs("列名").ImeModeIs(Windows.Forms.ImeMode.NoControl), layoutBuilder.Next)
        ' The hidden "index" field has no layout position. It holds a row's original position in
        ' Cols, and only SafeLoad ever sets it.
        boxRecordProvider.AddField(MSCM.Number(10, 0, False, False, False).KeyIs("index"), Nothing)
        layoutBuilder = Nothing

        Me.TblCols.Content.SetRecordProvider(boxRecordProvider)

        Me.TblCols.SetAutoNumber("_")
        Me.TblCols.CreateCaption()
        Me.TblCols.Cols.SetSize(30, 310)
        Me.TblCols.NotSelectableCols = 1
        Me.TblCols.HeaderContent.Setting = Style.GetTableSetting("_table_header")
        Me.TblCols.HeaderContent.BorderSetting = Style.GetTableBorderSetting("_table_header_border")

        Me.TblCols.Content.Setting = Style.GetTableSetting("_schema_table")

    End Sub

    Private Sub FmPreviewDataCols_SafeLoad(ByVal sender As systembase.common.UForm) Handles Me.SafeLoad

        Dim i As Integer
        ' Here row i gets index i, so after rows are edited, reordered or removed, OK can still
        ' map each name back to its source column.
        For i = 0 To Me.Cols.Count - 1
            With Me.TblCols.Content.AddRecord
                .Fields("index").Value = i
                .Fields("name").Value = Me.Cols(i)
            End With
        Next
        Me.TblCols.UndoBufferEnabled = True
        ' OK stays disabled until the table raises DataUpdated or an editor value changes.
        Me.BtnOK.Enabled = False

    End Sub

    Private Sub TblCols_DataUpdated() Handles TblCols.DataUpdated
        Me.BtnOK.Enabled = True
    End Sub
    Private Sub TblCols_EditorValueChanged(ByVal field As systembase.table.UTable.CField) Handles TblCols.EditorValueChanged
        Me.BtnOK.Enabled = True
    End Sub

    Private Sub BtnGuessDataCols_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGuessDataCols.Click

        Dim dataCols As List(Of String)
        If Me.GroupDesign IsNot Nothing Then
            dataCols = PreviewDataUtil.CollectDataCols(Me.Env, Me.GroupDesign)
        Else
            dataCols = PreviewDataUtil.CollectDataCols(Me.Env)
        End If


        ' Names already in the table are removed from the guessed list. For example, guesses {a,
        ' b, c} with rows {b} append only a and c. Rows with no name are ignored.
        Dim record As UTable.CRecord
        Dim name, i As String
        For Each record In Me.TblCols.Content.Records
            name = record.Fields("name").Value
            If name IsNot Nothing AndAlso dataCols.Contains(name) Then
                dataCols.Remove(name)
            End If
        Next
        If dataCols.Count > 0 Then
            Using Me.TblCols.RenderBlock()
                For Each i In dataCols
                    Me.TblCols.Content.AddRecord.Fields("name").Value = i
                Next
            End Using
            ' Raising DataUpdated runs TblCols_DataUpdated, which enables OK after the appended
            ' rows.
            Me.TblCols.RaiseDataUpdated()
        End If

    End Sub
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Dim record As UTable.CRecord
        Dim name As String

        ' Ends any open edit first, so a value still being typed is included in the records read
        ' below.
        If Me.TblCols.Editor IsNot Nothing Then
            Me.TblCols.LeaveEdit()
        End If
        Dim r As New ResultClass
        For Each record In Me.TblCols.Content.Records
            name = record.Fields("name").Value
            ' Blank names are dropped. For example, rows x (index 0), an empty row, and a newly
            ' added y give Cols {x, y} and Map {0, y's unset index}.
            If Not String.IsNullOrEmpty(name) Then
                ' On a duplicate name the field is focused and a message is shown. Returning
                ' leaves Result unset and the dialog open.
                If r.Cols.Contains(name) Then
                    record.Fields("name").Focus()
                    MessageBox.Show(name & "が重複しています")
                    Me.TblCols.Focus()
                    Return
                End If
                r.Map.Add(record.Fields("index").Value)
                r.Cols.Add(name)
            End If

        Next

        Me.Result = r

        Me.Close()

    End Sub
    Private Sub BtnAddCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAddCol.Click

        Me.TblCols.AddRecord()

    End Sub
    Private Sub BtnRemoveCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRemoveCol.Click

        Me.TblCols.RemoveRecord()

    End Sub

    ''' <summary>
    ''' Closing here leaves Result as Nothing, which is how a caller sees a cancel.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Map and Cols stay parallel: Map(k) is the original position of the name in Cols(k), or the
    ''' unset index of a row added in the dialog.
    ''' </summary>
    Public Class ResultClass
        Public Map As New ArrayList
        Public Cols As New ArrayList
    End Class
    Public Result As ResultClass = Nothing

End Class
