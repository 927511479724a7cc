' Runs the column-selection step of the new-report wizard. The user chooses which source columns
' appear on the report, and sets a caption, format, alignment and, for list reports, a sum flag
' for each one. The constructor titles the form and sets the wizard step to CANCEL. SafeInit
' builds the table layout, and SafeLoad adds one row per column, restoring earlier choices from
' Wizard.SelectSetting. The number of checked "show" boxes is capped by _GetMaxColsCount, and
' LblColsCount shows how many remain. Back and Execute both save the rows through
' createSelectSetting, set the next step and close the form.
Imports systembase.common
Imports systembase.table
Imports System.ComponentModel

Public Class FmWizardSelect
    Inherits UForm


	''' <summary>
	''' Shared wizard state: the input is read from Data, ColsType, layouts and SelectSetting, and
	''' the result is written back through SelectSetting and Step.
	''' </summary>
	Public Wizard As Wizard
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
        ' CANCEL is the default result, so closing the window without pressing Back or Execute
        ' leaves the wizard cancelled; each button overwrites it.
        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.CANCEL

        ' The title joins the layout kind, the upper-cased paper type, "横" when landscape and the
        ' report title; e.g. paper "a4", landscape, title "X" gives "新しい帳票 単票形式(A4横)：X". Any other
        ' template type keeps the designer title and guide text.
        Select Case Me.Wizard.TemplateType
            Case rapidreport.designer.Wizard.ETemplateType.SINGLE
                Me.Text = "新しい帳票 単票形式" _
                             & "(" & Me.Wizard.PaperType.ToUpper _
                             & IIf(Me.Wizard.Landscape, "横", "") _
                             & ")" & "：" & Me.Wizard.Title
				Me.LblGuide.Text = My.Resources.wizard_guide_gen_select
            Case rapidreport.designer.Wizard.ETemplateType.MULTI
                Me.Text = "新しい帳票 一覧表形式" _
                            & "(" & Me.Wizard.PaperType.ToUpper _
                            & IIf(Me.Wizard.Landscape, "横", "") _
                            & ")" & "：" & Me.Wizard.Title
				Me.LblGuide.Text = My.Resources.wizard_guide_gen_select
        End Select

    End Sub


    ''' <summary>
    ''' Builds the column table: the no, col_name, show and caption fields come from the shared
    ''' record provider, while format, align and sum are added per record in SafeLoad because their
    ''' input type depends on each column's data type.
    ''' </summary>
    Private Sub FmWizardSelect_SafeInit(ByVal sender As UForm, ByRef cancel As Boolean) Handles Me.SafeInit

		' カラム表示テーブル

		Dim dataRecordProvider As New UInputTable.InputRecordProvider
        Dim builder As CLayoutBuilder = New CLayoutBuilder
        With dataRecordProvider
			.AddField("no", New CCaptionFieldProvider("No"), builder.Next).Setting.HorizontalAlignment = systembase.table.UTable.EHAlign.CENTER
			.AddField("col_name", New CCaptionFieldProvider("列名"), builder.Next)
			.AddField("show", New CCheckFieldProvider("表示"), builder.Next).Setting.HorizontalAlignment = systembase.table.UTable.EHAlign.CENTER
			' Free-text caption of up to 1000 characters with the IME switched on, stored under
			' the key "caption" that createSelectSetting reads back.
			.AddField(SCM.String(1000).ImeModeIs(ImeMode.On).KeyIs("caption").CaptionIs("見出し"), builder.Next)
        End With
        builder = Nothing

		Me.TblCols.Content.SetRecordProvider(dataRecordProvider)
		Me.TblCols.CreateCaption()

        Dim captionBuilder As CLayoutBuilder = New CLayoutBuilder
        Dim captionRecord As UTable.CRecord = Me.TblCols.CaptionRecord
        ' Starts at position 4, right after the four provider fields; SafeLoad uses the same
        ' Set(0, 4) start, so these captions line up over the per-record format, align and sum
        ' fields.
        captionBuilder.Set(0, 4)
        captionRecord.AddField(UTable.CaptionKey("format"), New CCaptionFieldProvider("書式"), captionBuilder.Next)
        captionRecord.AddField(UTable.CaptionKey("align"), New CCaptionFieldProvider("水平揃え"), captionBuilder.Next)

        Select Case Me.Wizard.TemplateType
            Case rapidreport.designer.Wizard.ETemplateType.MULTI
                ' The sum caption must follow the same rule as the sum field in SafeLoad, which
                ' only list reports outside Excel mode get.
                If Not Me.Wizard.ExcelMode Then
                    captionRecord.AddField(UTable.CaptionKey("sum"), New CCaptionFieldProvider("集計"), captionBuilder.Next)
                End If
        End Select
		captionBuilder = Nothing

		' One width per field: no, col_name, show, caption, format, align and, for list reports,
		' sum (seven widths against six).
		If Me.Wizard.TemplateType = rapidreport.designer.Wizard.ETemplateType.MULTI Then
            Me.TblCols.Cols.SetSize(30, 150 _
                                    , 40, 150 _
                                    , 120, 80 _
                                    , 40)
        Else
            Me.TblCols.Cols.SetSize(30, 150 _
                                    , 40, 150 _
                                    , 120, 80)
        End If

        ' Numbers the "no" field automatically, so it needs no value from the data.
        Me.TblCols.SetAutoNumber("no")


        Me.TblCols.HeaderContent.Setting = Style.MStyle.GetTableSetting("_table_header")
        Me.TblCols.HeaderContent.BorderSetting = Style.MStyle.GetTableBorderSetting("_table_header_border")

	End Sub

    ''' <summary>
    ''' Adds one row per source column and decides its format choices, default alignment, sum field
    ''' and initial show state, keeping the count of shown columns within the layout limit.
    ''' </summary>
    Private Sub FmWizardSelect_SafeLoad(ByVal sender As UForm) Handles Me.SafeLoad


        Dim show_count As Integer = 0
        Dim max_cols_count As Integer = _GetMaxColsCount()

        Using Me.TblCols.RenderBlock
            ' The column names come from the wizard's loaded data; their order sets the row order
            ' and therefore the order of the later select setting.
            Dim cols As ArrayList = Wizard.Data("data")("[root]")("cols")
            For Each col_name As String In cols


                Dim record As UTable.CRecord = Me.TblCols.Content.AddRecord
				record.Fields("col_name").Value = col_name

                ' The column's detected type selects its format list and whether it can be summed.
                Dim type_hash As Hashtable = Wizard.ColsType(col_name)

				Dim builder As CLayoutBuilder = New CLayoutBuilder
                builder.Set(0, 4)

                ' Dates only get date formats, numbers only get numeric formats and default to
                ' right alignment, and every other type, "null" included, gets the full format
                ' list.
                Select Case type_hash("type")
                    Case "date"
                        record.AddField("format", Me._GetDateFormatFieldProvider, builder.Next)
                        record.AddField("align", Me._GetAlignFieldProvider, builder.Next)

                    Case "number"
                        record.AddField("format", Me._GetNumFormatFieldProvider, builder.Next)
                        ' "right" must match a value in _AlignSelectTableBuilder so that the combo
                        ' can show it.
                        record.AddField("align", Me._GetAlignFieldProvider, builder.Next).Value = "right"

                    Case Else
						record.AddField("format", Me._GetFormatFieldProvider, builder.Next)
						record.AddField("align", Me._GetAlignFieldProvider, builder.Next)
                End Select


                Select Case Me.Wizard.TemplateType
                    Case rapidreport.designer.Wizard.ETemplateType.MULTI
                        If Not Me.Wizard.ExcelMode Then
                            Select Case type_hash("type")
                                ' Numeric and "null" columns get a boolean sum input. Other types
                                ' get a plain field under "_sum" that fills the sum position, and
                                ' because its key differs, createSelectSetting's
                                ' ContainsKey("sum") skips it.
                                Case "number", "null"
                                    record.AddField("sum", New CInputFieldProvider(SCM.Bool), builder.Next)
                                Case Else
                                    record.AddField("_sum", New CFieldProvider, builder.Next)
                            End Select
                        End If
                End Select

				builder = Nothing

                ' First visit with no saved setting: the first max_cols_count columns are checked.
                ' E.g. a limit of 6 and 10 columns checks rows 1 to 6 and leaves 0 remaining.
                If Me.Wizard.SelectSetting Is Nothing Then

                    If show_count < max_cols_count Then
						record.Fields("show").Value = True
                        show_count += 1
                    End If

                Else

                    ' Coming back from a later step: only columns found in the saved setting get
                    ' their values back, and any other column stays unchecked with an empty
                    ' caption.
                    If Me.Wizard.SelectSetting.Contains(col_name) Then

                        Dim select_hash As Hashtable = Me.Wizard.SelectSetting(col_name)

                        record.Fields("caption").Value = _
                            select_hash("caption")

                        If select_hash.ContainsKey("format") Then
                            record.Fields("format").Value = select_hash("format")
                        End If
                        If select_hash.ContainsKey("align") Then
                            record.Fields("align").Value = select_hash("align")
                        End If


                        ' A saved show flag is still subject to the limit, so if the layout now
                        ' allows fewer columns, the later saved columns come back unchecked.
                        If select_hash("show") Then
                            If show_count < max_cols_count Then
								record.Fields("show").Value = True
                                show_count += 1
                            End If
                        End If

                        ' Sum is restored only when this row has a real sum field, so a saved sum
                        ' value is dropped for types or modes without one.
                        If record.Fields.ContainsKey("sum") Then
                            record.Fields("sum").Value = _
                                select_hash("sum")
                        End If

                    End If
                End If

            Next
        End Using

        '**********************************************
        ' 件数算出
        '**********************************************
        _ShowColsCount(show_count, max_cols_count)

    End Sub


    ''' <summary>
    ''' Each format and align getter creates its provider on first request, calls Load on it and
    ''' then hands the same instance to every record that needs it.
    ''' </summary>
    Private _FormatFieldProvider As CInputFieldProvider = Nothing
    Private Function _GetFormatFieldProvider() As CFieldProvider

        If Me._FormatFieldProvider Is Nothing Then

            Me._FormatFieldProvider = New CInputFieldProvider(SCM.String(100) _
                                                                        .KeyIs("format") _
                                                                        .FieldNameIs("format") _
                                                                        .ControlTypeIs(MEnum.EControlType.SELECT) _
                                                                        .DropDownFieldsAre(SCM.String(100) _
                                                                                                    .FieldNameIs("caption")) _
                                                                        .SelectTableBuilderIs(New _FormatSelectTableBuilder) _
                                                                        .ComboDisplayRuleIs(MEnum.EComboDisplayRule.ALL) _
                                                                        .DropDownWithValueIs(False) _
                                                                        .ComboDisplayWithValueIs(False) _
                                                                        .ComboAllowNullIs(False) _
                                                                )
            Me._FormatFieldProvider.Load()

        End If

        Return Me._FormatFieldProvider

    End Function
    ''' <summary>
    ''' Options for non-numeric, non-date columns: the "format" column holds the stored value and
    ''' "caption" holds the text shown, matching the key and drop-down field names set on the
    ''' provider.
    ''' </summary>
    Private Class _FormatSelectTableBuilder
        Implements ISelectTableBuilder
        Public Function CreateSelectTable(ByVal schema As systembase.common.CInputSchema) As System.Data.DataTable _
            Implements systembase.common.ISelectTableBuilder.CreateSelectTable

            Dim select_table As New DataTable
            select_table.Columns.Add("format", GetType(String))
            select_table.Columns.Add("caption", GetType(String))

            select_table.Rows.Add("none", "指定なし")
            select_table.Rows.Add("comma", "カンマ区切")
            select_table.Rows.Add("zero", "ゼロ埋め")
            select_table.Rows.Add("date", "日付(/区切)")
            select_table.Rows.Add("time", "日付時刻(/区切)")
            select_table.Rows.Add("datek", "日付(漢字)")
            select_table.Rows.Add("timek", "日付時刻(漢字)")

            Return select_table

        End Function
    End Class

	''' <summary>
	''' Cached provider for numeric columns, built like the general format provider but offering
	''' only the numeric choices.
	''' </summary>
	Private _NumFormatFieldProvider As CInputFieldProvider = Nothing
	Private Function _GetNumFormatFieldProvider() As CFieldProvider

		If Me._NumFormatFieldProvider Is Nothing Then

			Me._NumFormatFieldProvider = New CInputFieldProvider(SCM.String(100) _
																		.KeyIs("format") _
																		.FieldNameIs("format") _
																		.ControlTypeIs(MEnum.EControlType.SELECT) _
																		.DropDownFieldsAre(SCM.String(100) _
																									.FieldNameIs("caption")) _
																		.SelectTableBuilderIs(New _NumFormatSelectTableBuilder) _
																		.ComboDisplayRuleIs(MEnum.EComboDisplayRule.ALL) _
																		.DropDownWithValueIs(False) _
																		.ComboDisplayWithValueIs(False) _
																		.ComboAllowNullIs(False) _
																)
			Me._NumFormatFieldProvider.Load()

		End If

		Return Me._NumFormatFieldProvider

	End Function
	''' <summary>
	''' Numeric subset: none, comma and zero; the date formats are left out.
	''' </summary>
	Private Class _NumFormatSelectTableBuilder
        Implements ISelectTableBuilder
        Public Function CreateSelectTable(ByVal schema As systembase.common.CInputSchema) As System.Data.DataTable _
            Implements systembase.common.ISelectTableBuilder.CreateSelectTable

            Dim select_table As New DataTable
            select_table.Columns.Add("format", GetType(String))
            select_table.Columns.Add("caption", GetType(String))

            select_table.Rows.Add("none", "指定なし")
            select_table.Rows.Add("comma", "カンマ区切")
            select_table.Rows.Add("zero", "ゼロ埋め")

            Return select_table

        End Function
    End Class


    ''' <summary>
    ''' Cached provider for date columns, offering only the date and date-time choices.
    ''' </summary>
    Private _DateFormatFieldProvider As CInputFieldProvider = Nothing
    Private Function _GetDateFormatFieldProvider() As CFieldProvider

        If Me._DateFormatFieldProvider Is Nothing Then

            Me._DateFormatFieldProvider = New CInputFieldProvider(SCM.String(100) _
                                                                        .KeyIs("format") _
                                                                        .FieldNameIs("format") _
                                                                        .ControlTypeIs(MEnum.EControlType.SELECT) _
                                                                        .DropDownFieldsAre(SCM.String(100) _
                                                                                                    .FieldNameIs("caption")) _
                                                                        .SelectTableBuilderIs(New _DateFormatSelectTableBuilder) _
                                                                        .ComboDisplayRuleIs(MEnum.EComboDisplayRule.ALL) _
                                                                        .DropDownWithValueIs(False) _
                                                                        .ComboDisplayWithValueIs(False) _
                                                                        .ComboAllowNullIs(False) _
                                                                )
            Me._DateFormatFieldProvider.Load()

        End If

        Return Me._DateFormatFieldProvider

    End Function
    ''' <summary>
    ''' Date subset with no "none" row, so a date column offers only these four formats.
    ''' </summary>
    Private Class _DateFormatSelectTableBuilder
        Implements ISelectTableBuilder
        Public Function CreateSelectTable(ByVal schema As systembase.common.CInputSchema) As System.Data.DataTable _
            Implements systembase.common.ISelectTableBuilder.CreateSelectTable

            Dim select_table As New DataTable
            select_table.Columns.Add("format", GetType(String))
            select_table.Columns.Add("caption", GetType(String))

            select_table.Rows.Add("date", "日付(/区切)")
            select_table.Rows.Add("time", "日付時刻(/区切)")
            select_table.Rows.Add("datek", "日付(漢字)")
            select_table.Rows.Add("timek", "日付時刻(漢字)")

            Return select_table

        End Function
    End Class


    ''' <summary>
    ''' Cached alignment provider shared by every row; its key "align" is read back by
    ''' createSelectSetting.
    ''' </summary>
    Private _AlignFieldProvider As CInputFieldProvider = Nothing
    Private Function _GetAlignFieldProvider() As CFieldProvider

        If Me._AlignFieldProvider Is Nothing Then

            Me._AlignFieldProvider = New CInputFieldProvider(SCM.String(100) _
                                                                        .KeyIs("align") _
                                                                        .FieldNameIs("align") _
                                                                        .ControlTypeIs(MEnum.EControlType.SELECT) _
                                                                        .DropDownFieldsAre(SCM.String(100) _
                                                                                                    .FieldNameIs("caption")) _
                                                                        .SelectTableBuilderIs(New _AlignSelectTableBuilder) _
                                                                        .ComboDisplayRuleIs(MEnum.EComboDisplayRule.ALL) _
                                                                        .DropDownWithValueIs(False) _
                                                                        .ComboDisplayWithValueIs(False) _
                                                                        .ComboAllowNullIs(False) _
                                                                )
            Me._AlignFieldProvider.Load()

        End If

        Return Me._AlignFieldProvider

    End Function
    ''' <summary>
    ''' The stored values are left, center and right, each with its display caption.
    ''' </summary>
    Private Class _AlignSelectTableBuilder
        Implements ISelectTableBuilder
        Public Function CreateSelectTable(ByVal schema As systembase.common.CInputSchema) As System.Data.DataTable _
            Implements systembase.common.ISelectTableBuilder.CreateSelectTable

            Dim select_table As New DataTable
            select_table.Columns.Add("align", GetType(String))
            select_table.Columns.Add("caption", GetType(String))

            select_table.Rows.Add("left", "左寄せ")
            select_table.Rows.Add("center", "中央寄せ")
            select_table.Rows.Add("right", "右寄せ")

            Return select_table

        End Function
    End Class


    ''' <summary>
    ''' Re-counts the checked rows whenever a show box is validated, and rejects a check that would
    ''' pass the limit. E.g. with a limit of 4 and four rows checked, checking a fifth counts 5,
    ''' shows the message, cancels the edit and shows the label with 4 used and 0 remaining.
    ''' </summary>
    Private Sub TblCols_FieldValidating(ByVal field As systembase.table.UTable.CField, ByVal e As System.ComponentModel.CancelEventArgs) Handles TblCols.FieldValidating

        If field.Key = "show" Then

            Dim max_cols_count As Integer = _GetMaxColsCount()
            Dim show_count As Integer = 0
            For Each r As UTable.CRecord In Me.TblCols.Content.Records

                If r.Fields("show").Value Then
                    show_count += 1
                End If


            Next

            ' Only a newly checked box can pass the limit; unchecking only updates the remaining
            ' count.
            If field.Value AndAlso show_count > max_cols_count Then
                MessageBox.Show("表示できるのは" & max_cols_count & "列までです。")
                e.Cancel = True
                show_count -= 1
            End If
            _ShowColsCount(show_count, max_cols_count)

        End If

    End Sub

    ''' <summary>
    ''' Saves the current rows before going back, so that SafeLoad restores them when the user
    ''' returns to this step.
    ''' </summary>
    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click

        Me.Wizard.SelectSetting = createSelectSetting()
        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.DATA
        Me.Close()

    End Sub

    ''' <summary>
    ''' Saves the rows and lets the wizard build its column settings from them; if no column ends up
    ''' shown, the form stays open and the step is unchanged.
    ''' </summary>
    Private Sub BtnExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExecute.Click

        Me.Wizard.SelectSetting = createSelectSetting()
        Me.Wizard.CreateColsSetting()

        If Me.Wizard.ColsSetting.Count = 0 Then

            MessageBox.Show("列を必ず1つ以上表示するようにして下さい。")
            Return

        End If

        Me.Wizard.Step = rapidreport.designer.Wizard.EStep.EXECUTE
        Me.Close()

    End Sub

    ''' <summary>
    ''' The limit depends on the layout. Single-record reports allow Cols × Rows (e.g. 3 × 4 = 12),
    ''' list reports in Excel mode allow a fixed 50, other list reports use MultiLayout.MaxCols, and
    ''' any other template type gives 0.
    ''' </summary>
    Private Function _GetMaxColsCount() As Integer

        Select Case Me.Wizard.TemplateType
            Case rapidreport.designer.Wizard.ETemplateType.SINGLE
                Dim layout As Wizard.SingleLayoutClass = Me.Wizard.SingleLayout
                Return layout.Cols * layout.Rows
            Case rapidreport.designer.Wizard.ETemplateType.MULTI
                If Me.Wizard.ExcelMode Then
                    Return 50
                Else
                Return Me.Wizard.MultiLayout.MaxCols
                End If
            Case Else
                Return 0
        End Select

    End Function
    ''' <summary>
    ''' Shows the total and the remaining count; e.g. a limit of 10 with 7 shown reads "全部で 10
    ''' 列表示可能です。（残り 3 列）".
    ''' </summary>
    Private Sub _ShowColsCount(ByVal colsCount As Integer, ByVal maxColsCount As Integer)
        Me.LblColsCount.Text = "全部で " & maxColsCount & " 列表示可能です。（残り " & (maxColsCount - colsCount) & " 列）"
    End Sub

    ''' <summary>
    ''' Turns every row into a Hashtable keyed by column name. Hashtable.Add throws
    ''' ArgumentException if two rows have the same column name.
    ''' </summary>
    Private Function createSelectSetting() As Hashtable

        Dim sel_hash As New Hashtable
        For Each record As UTable.CRecord In Me.TblCols.Content.Records

            Dim hash As New Hashtable
            Dim col_name As String = record.Fields("col_name").Value

            hash.Add("caption", record.Fields("caption").Value)
            hash.Add("show", record.Fields("show").Value)

            ' Rows from SafeLoad always have format and align, but sum is present only for
            ' summable columns in list reports outside Excel mode, so every key is checked before
            ' it is copied.
            If record.Fields.ContainsKey("format") Then
                hash.Add("format", record.Fields("format").Value)
            End If
            If record.Fields.ContainsKey("align") Then
                hash.Add("align", record.Fields("align").Value)
            End If
            If record.Fields.ContainsKey("sum") Then
                hash.Add("sum", record.Fields("sum").Value)
            End If

            sel_hash.Add(col_name, hash)

        Next

        Return sel_hash

    End Function

End Class
