' Shows a grid of preview data rows, with one column per name in a column list, and converts the
' grid back to the same shape. Initialize reads a Hashtable with a "cols" list and a "data" list
' of rows. It builds an auto-numbered No column followed by one text column per name, then fills
' the records. CreateData reads the records back into a Hashtable of that shape. Ctrl+F and the
' context menu both reach SelectCol, which jumps to another column of the focused record. The menu
' can also switch the focused field's schema to multi-line.
Imports systembase.common
Imports systembase.table

Public Class UDataTable
    Inherits UDataTableBase

    Public WithEvents ItmSelectCol As New ToolStripMenuItem("列検索")
    Public WithEvents ItmMultiLine As New ToolStripMenuItem("改行を入力可能にする")


    ''' <summary>
    ''' Column names from the last Initialize, in order. They serve as the field keys and as the
    ''' index order of each row list. It is Nothing until Initialize runs, and CreateData and
    ''' SelectCol read it.
    ''' </summary>
    Public DataCols As ArrayList
    ''' <summary>
    ''' Key of the No column. It is a FixedKey, so it never equals a column name string, even a
    ''' column named "_".
    ''' </summary>
    Public FixedKeyNo As New FixedKey("_")

    Protected Class CKeyboardOperation
        Inherits UDataTableBase.CKeyboardOperation

        Overrides Function ProcessDialogKey(ByVal key As System.Windows.Forms.Keys, ByVal table As systembase.table.UTable) As Boolean
            Dim tbl As UDataTable = table
            Select Case key
                ' Ctrl+F is consumed even when no field has focus, so it never reaches the base
                ' handling.
                Case Keys.Control Or Keys.F
                    If tbl.FocusField IsNot Nothing Then
                        tbl.SelectCol()
                    End If
                    Return True
                Case Else
                    Return MyBase.ProcessDialogKey(key, table)
            End Select
        End Function
    End Class

    Protected Overrides Function CreateKeyboardOperation() As systembase.table.CKeyboardOperation
        Return New CKeyboardOperation
    End Function

    Public Sub Initialize(ByVal data As Hashtable)
        Try
            ' Loading is not recorded for undo, and the Finally block turns recording back on even
            ' if loading throws.
            UndoBufferEnabled = False
            Dim initData As Hashtable = data
            If initData Is Nothing Then
                initData = PreviewDataUtil.CreateData()
            End If
            Using Me.RenderBlock

                Me.ResetAll()

                DataCols = initData("cols")

                Dim ipt As New InputRecordProvider

                Dim lbd As New CLayoutBuilder
                ipt.AddField(FixedKeyNo, New CCaptionFieldProvider("No", True), lbd.Next).Setting.HorizontalAlignment = EHAlign.hCenter
                For Each c As String In DataCols
                    ' Each data column is keyed and captioned by its name, takes up to 10000
                    ' characters, is not trimmed, and edits through the multi-line dialog.
                    ipt.AddField( _
                    SCM.String(10000, ImeMode.Disable).TextTrimIs(False).ImeModeIs(ImeMode.NoControl).KeyIs(c).CaptionIs(c), _
                    lbd.Next).InputProvider.MultiLineEditDialog = True
                Next

                lbd = Nothing

                Me.Content.SetRecordProvider(ipt)
                Me.CreateCaption()

                ' Each row is read by position: item i goes to column DataCols(i), so each row
                ' needs at least as many items as there are columns. Extra items are ignored.
                For Each d As ArrayList In initData("data")
                    Dim rec As UTable.CRecord = Me.Content.AddRecord
                    For i = 0 To DataCols.Count - 1
                        Dim value As Object = d(i)
                        Dim fld As UTable.CField = rec.Fields(DataCols(i))
                        If TypeOf value Is String Then
                            ' A string holding CRLF switches the schema behind this field's
                            ' provider to multi-line, e.g. "a" & vbCrLf & "b" loaded into a column
                            ' does this.
                            If CStr(value).Contains(vbCrLf) Then
                                DirectCast(fld.Desc.Provider, CInputFieldProvider).Schema.MultiLineIs(True)
                            End If
                        End If
                        fld.Value = value
                    Next
                Next

                Me.Cols.SetSize(30)

                Me.SetAutoNumber(FixedKeyNo)

                ' Column 0 (No) stays fixed and cannot be selected.
                Me.FixedCols = 1
                Me.NotSelectableCols = 1

                Me.HeaderContent.Setting = Style.MStyle.GetTableSetting("_data_table_header")
                Me.HeaderContent.BorderSetting = Style.MStyle.GetTableBorderSetting("_table_header_border")
                Me.Content.Setting = Style.MStyle.GetTableSetting("_data_table")
            End Using
        Finally
            Me.UndoBufferEnabled = True
        End Try
    End Sub

    Protected Overrides Sub CreateMenu(ByVal menu As ContextMenuStrip)
        menu.Items.Add(New ToolStripSeparator)
        menu.Items.Add(ItmSelectCol)
        ItmSelectCol.Enabled = FocusField IsNot Nothing
        menu.Items.Add(ItmMultiLine)
        ' Multi-line can only be switched on, never off. The item is enabled only when a field has
        ' focus and its schema is not yet multi-line.
        ItmMultiLine.Enabled = False
        If FocusField IsNot Nothing Then
            Dim provider As CInputFieldProvider = DirectCast(FocusField.Desc.Provider, CInputFieldProvider)
            ItmMultiLine.Enabled = Not provider.Schema.MultiLine
        End If
    End Sub
    Public Function CreateData() As Hashtable
        ' With no columns and no records, the result is Nothing rather than an empty table.
        If DataCols.Count = 0 And Me.Content.Records.Count = 0 Then
            Return Nothing
        End If

        Dim ret As New Hashtable
        ' This is the same list object the table holds, not a copy.
        ret("cols") = DataCols
        Dim backData As New ArrayList
        For Each r As UTable.CRecord In Me.Content.Records
            Dim rec As New ArrayList
            For Each c As String In DataCols
                ' Values are written in DataCols order, which matches the order Initialize reads
                ' by index, so the output can be fed back into Initialize.
                rec.Add(r.Fields.Item(c).Value)
            Next
            backData.Add(rec)
        Next
        ret("data") = backData
        Return ret
    End Function

    Private Sub ItmSelectCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItmSelectCol.Click
        SelectCol()
    End Sub


    Public Sub SelectCol()
        ' This needs a focused field. The keyboard path checks for one, and the menu item is
        ' enabled only when one exists. A Nothing Result means no column was chosen; otherwise
        ' focus moves to that column in the same record.
        Using fm As New FmSelectCol(DataCols, Me.FocusField.Key)
            fm.ShowDialog()
            If fm.Result IsNot Nothing Then
                Me.FocusField.Record.Fields.Item(fm.Result).Focus()
            End If
        End Using
        ' Focus returns to the table after the dialog closes.
        Me.Focus()
    End Sub

    Private Sub ItmMultiLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItmMultiLine.Click
        Dim provider As CInputFieldProvider = DirectCast(FocusField.Desc.Provider, CInputFieldProvider)
        Using FocusField.Table.RenderBlock
            provider.Schema.MultiLineIs(True)
        End Using
    End Sub
End Class
