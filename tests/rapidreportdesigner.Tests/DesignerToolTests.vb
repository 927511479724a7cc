Imports System.IO
Imports rapidreport.designer
Imports jp.co.systembase.report.component
Imports jp.co.systembase.report.renderer.pdf
Imports jp.co.systembase.report.renderer.xls
Imports Xunit

''' <summary>
''' The designer's other jobs: the property table, the expression help, the preview with its
''' exports, preview data import, the wizard and the crosstab.
''' </summary>
Public Class DesignerToolTests

    ''' <summary>Preview data for the report's group: cols 名前 and 点, two records.</summary>
    Private Shared Function SampleData() As Hashtable
        ' DataRefact(Nothing, Nothing) returns a preview-data table whose "data" entry is indexed
        ' by data source name below, and only the "[root]" source is filled here.
        Dim data As Hashtable = PreviewDataUtil.DataRefact(Nothing, Nothing)
        ' A source holds "cols", the column names in order, and "data", a list of rows whose
        ' values line up with cols by position; the values are strings, so the score is the text
        ' "80", not a number.
        data("data")("[root]") = New Hashtable From {
            {"cols", New ArrayList From {"名前", "点"}},
            {"data", New ArrayList From {New ArrayList From {"山田", "80"}, New ArrayList From {"佐藤", "95"}}}}
        Return data
    End Function

    <Fact>
    Public Sub PropertyTableChangesTheDesignAndUndoTakesItBack()
        Using f As New DesignerFixture()
            ' The report is made the property table's subject, so its Properties carry the
            ' report's own keys such as "caption".
            f.Controller.SelectReport()
            Dim props As Properties = f.Controller.PropertyTable.Properties
            props("caption") = "成績表"
            ' Setting the Properties entry is not checked on its own; the design changes when the
            ' transaction that GetModifyTransaction builds for the key is committed, and that
            ' commit is what Undo later takes back.
            f.Controller.PropertyTable.Commit(props.GetModifyTransaction("caption"))
            Assert.Equal("成績表", f.Design.Desc("caption"))
            f.Controller.Undo()
            ' The fresh design had no caption, so after Undo both the design and the property
            ' table read Nothing again.
            Assert.Null(f.Design.Desc("caption"))
            Assert.Null(f.Controller.PropertyTable.Properties("caption"))
        End Using
    End Sub

    <Fact>
    Public Sub ExpressionHelpListsTheDataFieldsAndTheMethods()
        Using f As New DesignerFixture()
            ' The preview data is what gives the expression help its field names.
            f.Controller.LoadPreviewData(SampleData(), Nothing)
            Dim content As ContentDesign = f.Design.GroupDesign.ContentDesigns(0)
            content.Desc("elements") = New ArrayList From {New Hashtable From {{"type", "field"}, {"exp", "sum.点"}}}
            Dim context As New EditPageContext(f.Controller, content)
            Dim fields As List(Of String) = context.CollectFieds().List.Select(Function(h) h.Key).ToList()
            ' The expected order puts 点 before 名前, which is not the column order SampleData gives,
            ' so this pins the order CollectFieds returns.
            Assert.Equal(New List(Of String) From {"点", "名前"}, fields)
            Assert.Contains(context.CollectMethods(), Function(m) m.Key = "sum")
            ' The dialog opens with "sum.点" already in the box, and DoEvents lets it finish its
            ' layout before its controls are searched.
            Dim frm As New FrmEditExp("sum.点", context)
            frm.Show()
            Application.DoEvents()
            ' A double click on the preview data's column puts it at the caret.
            Dim editor As EditExp = frm.Controls.Find("EditExp", True).Single()
            Dim table As systembase.table.UTable = editor.Controls.Find("TblField", True).Single()
            ' With the caret at 0 the double-clicked name goes in front of the existing text, and
            ' the expected ".名前 sum.点" shows a space is put between the inserted name and what
            ' follows.
            editor.TxtExp.SelectionStart = 0
            ' UpdateLayout fills RenderCache, which holds the cell rectangles; the field cell is
            ' found by ".名前", the expression form of the column with its leading dot.
            table.UpdateLayout()
            Dim cell As Rectangle = table.RenderCache.Fields.Single(Function(c) Equals(c.Field.Value, ".名前")).Rect
            ' OnMouseDoubleClick is protected on Control, so it is invoked by reflection; the
            ' point lies 2 pixels inside the cell's top-left corner so it falls in the cell.
            GetType(Control).GetMethod("OnMouseDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(table,
                {New MouseEventArgs(MouseButtons.Left, 2, cell.X + 2, cell.Y + 2, 0)})
            Assert.Equal(".名前 sum.点", editor.TxtExp.Text)
            frm.Close()
        End Using
    End Sub

    <Fact>
    Public Sub PreviewShowsThePreviewDataAndExportsPdfAndXls()
        Using f As New DesignerFixture()
            ' One field element printing .名前 in a 100 by 20 box gives the preview something per
            ' record.
            f.Design.GroupDesign.ContentDesigns(0).Desc("elements") = New ArrayList From {
                New Hashtable From {{"type", "field"}, {"exp", ".名前"}, {"layout", New Hashtable From {{"x2", 100}, {"y2", 20}}}}}
            f.Controller.LoadPreviewData(SampleData(), Nothing)
            f.Controller.OpenFmPreview()
            ' The pages are taken from the open preview's printer, so they are the ones built from
            ' the loaded preview data.
            Dim pages As jp.co.systembase.report.ReportPages = f.Controller.FmPreview.PrintPreview.Printer.Pages
            ' Only 名前 is expected although the data also has 点, so the field list follows what the
            ' design uses.
            Assert.Equal(New List(Of String) From {"名前"}, pages.FieldNames)
            ' Rows(1) of the first page is the second record, 佐藤.
            Assert.Equal("佐藤", pages.GetValue(pages(0).Rows(1), "名前"))

            Using ms As New MemoryStream()
                pages.Render(New PdfRenderer(ms))
                ' A PDF file starts with the ASCII header "%PDF", so these four bytes show the
                ' renderer wrote a PDF.
                Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(ms.ToArray(), 0, 4))
            End Using
            Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook()
            Dim xls As New XlsRenderer(wb)
            ' The sheet is opened by name before rendering and read back by the same name; the
            ' first record's 山田 is expected in the second row, first cell.
            xls.NewSheet("report")
            pages.Render(xls)
            Assert.Equal("山田", wb.GetSheet("report").GetRow(1).GetCell(0).StringCellValue)
            f.Controller.FmPreview.Close()

            ' The preview data goes to a .rrdt file and comes back from it.
            Dim rrdt As String = Path.Combine(f.Dir, "a.rrdt")
            ' Saving, clearing and loading again is a round trip; the value is then read by the
            ' same path SampleData built, second row, first column.
            f.Controller.SavePreviewDataAs(rrdt)
            f.Controller.ClearPreviewData()
            f.Controller.LoadPreviewData(rrdt)
            Assert.Equal("佐藤", f.Controller.Env.PreviewData("data")("[root]")("data")(1)(0))
        End Using
    End Sub

    <Fact>
    Public Sub ExtensionsAddElementTypesAndMethodsAndLogWhatFails()
        ' "__src" names the file that prefixes each log message; this table declares a barcode
        ' element with one property "code", and a method "today" whose class cannot be found.
        Dim ext As New Hashtable From {
            {"__src", "ext/a.json"},
            {"element", New ArrayList From {New Hashtable From {{"type", "barcode"}, {"ja", "バーコード"},
                {"properties", New ArrayList From {New Hashtable From {{"key", "code"}, {"ja", "コード"}}}}}}},
            {"method", New ArrayList From {New Hashtable From {{"key", "today"}, {"class", "No.Such.Method"}}}}}
        ' Here the method list holds a string where a hash is wanted, and "operator" is a string
        ' where a list is wanted.
        Dim broken As New Hashtable From {{"__src", "ext/b.json"}, {"method", New ArrayList From {"x"}}, {"operator", "x"}}
        ' No assemblies are given, only the two extension tables; the asserts that follow run, so
        ' failures in them go to the startup log instead of stopping construction.
        Dim env As New Environment(New Environment.StartupLogClass, New List(Of Reflection.Assembly), New List(Of Hashtable) From {ext, broken}, Nothing, Nothing)
        Assert.True(env.IsKnownType("barcode"))
        Assert.Contains(DesignerUtil.GetAllProperties(env.GetElementType("barcode")).Cast(Of Hashtable), Function(p) CStr(p("key")) = "code")
        ' The method key is still registered in the help map although its class failed to load,
        ' and the failure is logged with the class name.
        Assert.True(env.MethodHelpSet.Map.ContainsKey("today"))
        Assert.Contains(env.StartupLog.Errors, Function(e) e.Contains("No.Such.Method"))
        ' A broken method or operator list is logged under its file's name.
        Assert.Contains("ext/b.json: method[0]にはハッシュを指定してください", env.StartupLog.Errors)
        Assert.Contains("ext/b.json: operatorにはリストを指定してください", env.StartupLog.Errors)
    End Sub

    ''' <summary>The import that the preview's data button runs, storing what it reads.</summary>
    Private Class CapturingImport : Inherits DataImportBase
        Public Stored As Hashtable
        Public Sub New(ByVal controller As Controller)
            MyBase.New(controller)
        End Sub
        Public Overrides Function GetTitle() As String
            Return "test"
        End Function
        Public Overrides Sub Store(ByVal data As Hashtable)
            Stored = data
        End Sub
    End Class

    <Fact>
    Public Sub ClipboardImportReadsTabSeparatedRows()
        Using f As New DesignerFixture()
            ' A header line followed by one record, with tabs between values and CRLF after each
            ' line.
            Clipboard.SetText("名前" & vbTab & "点" & vbCrLf & "山田" & vbTab & "80" & vbCrLf)
            Dim import As New CapturingImport(f.Controller)
            ' ImportFromClipboard returns True when it read something; the first line becomes cols
            ' and the following lines become rows, values kept as text.
            Assert.True(import.ImportFromClipboard())
            Assert.Equal(New ArrayList From {"名前", "点"}, import.Stored("cols"))
            Assert.Equal("80", CType(import.Stored("data"), ArrayList)(0)(1))
        End Using
    End Sub

    <Fact>
    Public Sub DatabaseImportFetchesTheQueryThroughOdbc()
        Using f As New DesignerFixture()
            ' The ODBC driver named SQLite3 must be installed; the database file is created in the
            ' fixture's directory.
            Dim conString As String = "Driver=SQLite3;Database=" & Path.Combine(f.Dir, "d.db")
            Using con As New Data.Odbc.OdbcConnection(conString)
                con.Open()
                ' One batch makes the table and its two rows before the import reads them.
                Using cmd As New Data.Odbc.OdbcCommand("create table t (name text, score integer); insert into t values ('山田', 80); insert into t values ('佐藤', 95);", con)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            Dim import As New CapturingImport(f.Controller)
            ' The query orders by score, so 佐藤 with 95 comes second.
            import.DbSetting = New DataImportBase.DBSettingClass(DataImportBase.EProviderType.ODBC, conString, "select name, score from t order by score")
            ' The query's column schema is read before the fetch dialog is shown.
            import.DbSetting.UpdateSchemaTable()
            Dim fm As New FmDataImportDBFetch(import)
            fm.Show()
            ' A record limit past the Integer range is put back to the last one when the box is left.
            fm.TxtMaxRecordCount.Select()
            ' 9e9 is about nine billion, past Integer's 2147483647; moving the focus to the button
            ' leaves the box, and the box then shows 200, the value it held before.
            fm.TxtMaxRecordCount.Text = "9e9"
            fm.BtnExecute.Select()
            Assert.Equal("200", fm.TxtMaxRecordCount.Text)
            ' The message boxes the refusal raised are closed, and their texts become the failure
            ' message if no data was stored.
            Dim messages As List(Of String) = f.DismissMessageBoxes()
            fm.BtnExecute.PerformClick()
            Assert.True(import.Stored IsNot Nothing, String.Join(" | ", messages))
            ' The column names come from the query, and the score 95 comes back as the string
            ' "95".
            Assert.Equal(New ArrayList From {"name", "score"}, import.Stored("cols"))
            Assert.Equal(2, CType(import.Stored("data"), ArrayList).Count)
            Assert.Equal("95", CType(import.Stored("data"), ArrayList)(1)(1))
        End Using
    End Sub

    <Fact>
    Public Sub WizardMultiTemplateMakesAListDesignOfTheChosenColumns()
        Using f As New DesignerFixture()
            ' The wizard steps run in this order: data, template type, layout, per-column choices,
            ' column settings, column types, then ExecMulti writing into the controller's design.
            Dim w As New Wizard(f.Controller)
            w.Data = SampleData()
            w.TemplateType = Wizard.ETemplateType.MULTI
            w.UpdateLayout()
            w.SelectSetting = New Hashtable From {
                {"名前", New Hashtable From {{"show", True}, {"caption", "氏名"}, {"align", "left"}, {"sum", False}}},
                {"点", New Hashtable From {{"show", True}, {"caption", "点数"}, {"align", "right"}, {"sum", True}}}}
            w.CreateColsSetting()
            w.CreateColsType()
            w.ExecMulti()
            Dim exps As New List(Of String)
            ' All element descs in the design are walked and only those with an expression are
            ' kept.
            For Each e As Hashtable In f.Design.AllElementDescs()
                If e("exp") IsNot Nothing Then exps.Add(CStr(e("exp")))
            Next
            Assert.Contains(".名前", exps)
            ' The column with sum True also gets a total field, sum.点, besides its own .点.
            Assert.Contains("sum.点", exps)
            ' The caption is expected to be タイトル although the wizard was given none.
            Assert.Equal("タイトル", f.Design.Caption)
        End Using
    End Sub

    <Fact>
    Public Sub WizardTimeFormatPrintsTheAfternoonHour()
        Using f As New DesignerFixture()
            Dim w As New Wizard(f.Controller)
            w.Data = PreviewDataUtil.DataRefact(Nothing, Nothing)
            ' One column holding a date-time at hour 15, so a 12-hour pattern would print 03.
            w.Data("data")("[root]") = New Hashtable From {
                {"cols", New ArrayList From {"日時"}},
                {"data", New ArrayList From {New ArrayList From {"2020/01/02 15:04:05"}}}}
            w.TemplateType = Wizard.ETemplateType.MULTI
            w.UpdateLayout()
            w.SelectSetting = New Hashtable From {
                {"日時", New Hashtable From {{"show", True}, {"caption", ""}, {"format", "time"}, {"align", "left"}}}}
            w.CreateColsSetting()
            w.CreateColsType()
            w.ExecMulti()
            ' The field of the column carries the .NET format that the report's default formatter applies.
            Dim field As Hashtable = f.Design.AllElementDescs().Single(Function(e) CStr(e("exp")) = ".日時")
            ' The format string stored in the field's formatter, passed to DateTime.ToString, must
            ' give back the same text with 15 for the hour.
            Assert.Equal("2020/01/02 15:04:05", New DateTime(2020, 1, 2, 15, 4, 5).ToString(CStr(field("formatter")("format"))))
        End Using
    End Sub

    <Fact>
    Public Sub WizardColumnStepKeepsTheSavedFormatAndAlignAndRefusesACheckPastTheMaximum()
        Using f As New DesignerFixture()
            Dim w As New Wizard(f.Controller)
            w.Data = SampleData()
            w.TemplateType = Wizard.ETemplateType.MULTI
            w.UpdateLayout()
            w.CreateColsType()
            ' Only one column may be shown, so with 名前 shown the allowance is used up.
            w.MultiLayout.MaxCols = 1
            ' What Back saved from the column step; coming back to it and pressing Create keeps it.
            w.SelectSetting = New Hashtable From {
                {"名前", New Hashtable From {{"show", True}, {"caption", ""}, {"format", "none"}, {"align", "center"}}},
                {"点", New Hashtable From {{"show", False}, {"caption", ""}, {"format", "comma"}, {"align", "left"}, {"sum", False}}}}
            Using fm As New FmWizardSelect(w)
                fm.Show()
                Application.DoEvents()
                ' Any message boxes left by opening the dialog are closed first, so the next one
                ' comes from the refused click.
                f.DismissMessageBoxes()
                ' A click on the second column's box, one past the maximum: refused with a message.
                Dim show As systembase.table.UTable.CField = fm.TblCols.Content.Records(1).Fields("show")
                ' Records(1) is the 点 row; Activate acts as a click on its box, and because no
                ' column is left the check is refused and the value stays False.
                show.Desc.Provider.Activate(show)
                Assert.False(CBool(show.Value))
                Assert.Contains("残り 0 列", fm.LblColsCount.Text)
                fm.BtnExecute.PerformClick()
            End Using
            ' Create moved the wizard on to EXECUTE, with a single column setting, the shown 名前
            ' with its saved centre alignment.
            Assert.Equal(Wizard.EStep.EXECUTE, w.Step)
            Assert.Equal("center", Assert.Single(w.ColsSetting)("align"))
            ' The hidden column's saved format and align stay in SelectSetting rather than being
            ' reset.
            Assert.Equal("comma", w.SelectSetting("点")("format"))
            Assert.Equal("left", w.SelectSetting("点")("align"))
        End Using
    End Sub

    <Fact>
    Public Sub BackgroundDialogShowsTheStoredOpacityWhenReopened()
        Using f As New DesignerFixture()
            ' A loaded background image, as the dialog's file button leaves it.
            f.Controller.Env.BackgroundImage = New Bitmap(20, 20)
            f.Controller.OpenFmBackground()
            ' Slider value 2 gives an Alpha of 0.2, one tenth of the slider value; the compare is
            ' to 3 decimal places.
            f.Controller.FmBackground.SldAlpha.Value = 2
            Assert.Equal(0.2, f.Controller.Env.BackgroundSetting.Alpha, 3)
            f.Controller.FmBackground.BtnClose.PerformClick()
            f.Controller.OpenFmBackground()
            ' After closing with the button and opening again, the slider is set back from the
            ' stored Alpha.
            Assert.Equal(2, f.Controller.FmBackground.SldAlpha.Value)
            f.Controller.FmBackground.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ScaleUnitConversionAndPropertyExportAndAMadeUpKeyIsRefused()
        Using f As New DesignerFixture()
            ' The rect runs from 72 to 144 points across and 0 to 36 down; the content's size is
            ' 72 initial and 108 max.
            f.Design.GroupDesign.ContentDesigns(0).Desc("elements") = New ArrayList From {
                New Hashtable From {{"type", "rect"}, {"layout", New Hashtable From {{"x1", 72}, {"y1", 0}, {"x2", 144}, {"y2", 36}}}}}
            f.Design.GroupDesign.ContentDesigns(0).Desc("size") = New Hashtable From {{"initial", 72}, {"max", 108}}
            ' TranslateScaleUnit returns a converted design desc that is committed as a whole; at
            ' 72 points to an inch, x1 72 becomes 1 and x2 144 becomes 2.
            f.Controller.Commit(New ModifyEntire(DesignerUtil.TranslateScaleUnit(f.Design, jp.co.systembase.report.Report.EScaleUnit.INCH)))
            Assert.Equal(jp.co.systembase.report.Report.EScaleUnit.INCH, f.Design.PaperDesign.ScaleUnit)
            Dim layout As Hashtable = f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0)("layout")
            Assert.Equal(1D, CDec(layout("x1")))
            Assert.Equal(2D, CDec(layout("x2")))

            Dim ms As New MemoryStream()
            ExportPropsUtil.Save(ms, f.Design)
            ' The property export is read back as Shift_JIS text.
            Dim csv As String = Text.Encoding.GetEncoding("shift_jis").GetString(ms.ToArray())
            Assert.Contains("rect", csv)
            ' ",1-1.5," matches the content size after conversion, initial 72 to 1 and max 108 to
            ' 1.5, written with a dash between.
            Assert.Contains(",1-1.5,", csv)

            ' A registration that comes back INVALID leaves the environment in trial mode.
            Assert.Equal(Environment.ERegistResult.INVALID, f.Controller.Env.Regist("RR-0000-0000", "made-up-key"))
            Assert.True(f.Controller.Env.Trial)
        End Using
    End Sub

    <Fact>
    Public Sub CrosstabIsAddedAsTheContentsGroupAndLaidOut()
        Using f As New DesignerFixture()
            ' The vertical key 名前 gives 5 rows and the horizontal key 科目 gives 4 columns, both
            ' with a summary, and 点 fills the cells.
            Dim param As New CrosstabUtil.Param With {
                .VKey = New ArrayList From {"名前"}, .VCaption = "名前", .VCount = 5, .VSummary = True,
                .HKey = New ArrayList From {"科目"}, .HCaption = "科目", .HCount = 4, .HSummary = True, .Field = "点"}
            Dim content As ContentDesign = f.Design.GroupDesign.ContentDesigns(0)
            ' The crosstab desc is added as a group under the first content in one committed
            ' change.
            f.Controller.Commit(New ModifyContentAddGroup(content, CrosstabUtil.CreateDesc(param)))
            Dim root As GroupDesign = f.Design.GroupDesign.ContentDesigns(0).GroupDesign
            Assert.Equal(jp.co.systembase.report.Report.ECrosstabPartType.DETAIL, root.CrosstabPartType)
            ' The new group is the crosstab's DETAIL part with three contents, has horizontal
            ' detail contents, and its vertical detail content has a region in the designer, so it
            ' was laid out.
            Assert.Equal(3, root.ContentDesigns.Count)
            Assert.NotEmpty(GroupDesigner.GetCrosstabHDetailContents(root))
            Assert.NotNull(f.Controller.Designer.GetContentRegion(GroupDesigner.GetCrosstabVDetailContent(root)))
        End Using
    End Sub

    ''' <summary>Types a value into the property table's field as a user does: F2, the text, Enter.</summary>
    Private Shared Sub TypeIntoProperty(ByVal f As DesignerFixture, ByVal key As String, ByVal text As String)
        Dim table As UPropertyTable = f.Controller.PropertyTable
        ' The field is looked up by key and given the focus, so the key press goes to that field.
        table.FocusField = table.Properties.PropertyFieldMap(key)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' OnKeyDown is protected on Control, so F2 is sent by reflection to open the editor for
        ' the focused field.
        GetType(Control).GetMethod("OnKeyDown", flags).Invoke(table, {New KeyEventArgs(Keys.F2)})
        Dim box As Control = table.Editor.Control
        box.Text = text
        ' ProcessDialogKey is protected too; Enter through it ends the edit and commits the typed
        ' text.
        GetType(TextBox).GetMethod("ProcessDialogKey", flags).Invoke(box, {Keys.Enter})
    End Sub

    <Fact>
    Public Sub GroupIdMayNotBeTheIdOfAGroupInsideIt()
        Using f As New DesignerFixture()
            Dim root As UGroupNode = f.Controller.ComponentTree.GetReportNode().GetGroupNode()
            ' A group under the root's first content, then another under that group's first
            ' content, so one group sits inside the other.
            root.GetContentNode(0).AddGroup()
            root.GetContentNode(0).GetGroupNode().GetContentNode(0).AddGroup()
            Dim outer As GroupDesign = f.Design.GroupDesign.ContentDesigns(0).GroupDesign
            f.Controller.SelectGroup(outer.ContentDesigns(0).GroupDesign)
            TypeIntoProperty(f, "id", "inner")
            f.Controller.SelectGroup(outer)
            TypeIntoProperty(f, "id", "outer")
            ' Typing the same id a second time leaves the outer group's id as it was.
            TypeIntoProperty(f, "id", "outer")
            Assert.Equal("outer", f.Design.GroupDesign.ContentDesigns(0).GroupDesign.Id)

            ' The duplicate message is closed, and the typed id is refused.
            f.DismissMessageBoxes()
            ' inner is already the id of the group inside this one, so the outer group keeps
            ' outer.
            TypeIntoProperty(f, "id", "inner")
            Assert.Equal("outer", f.Design.GroupDesign.ContentDesigns(0).GroupDesign.Id)
        End Using
    End Sub

    <Fact>
    Public Sub ImageButtonRefusesAnEmptyFileAndKeepsThePictureAndReadsOneOpenedForReading()
        Using f As New DesignerFixture()
            ' The picture is a 40 by 30 PNG kept as base64, the form in which the desc holds
            ' images.
            Dim ms As New MemoryStream()
            Using bmp As New Bitmap(40, 30)
                bmp.Save(ms, Imaging.ImageFormat.Png)
            End Using
            Dim picture As String = Convert.ToBase64String(ms.ToArray())
            Dim empty As String = Path.Combine(f.Dir, "empty.png")
            ' A zero-byte file, which cannot be read as a picture.
            File.WriteAllBytes(empty, New Byte() {})
            Dim other As String = Path.Combine(f.Dir, "other.png")
            ' A 60 by 30 picture on disk, so its width tells it apart from the first.
            Using bmp As New Bitmap(60, 30)
                bmp.Save(other, Imaging.ImageFormat.Png)
            End Using
            ' The loaded design has one image element holding the first picture.
            f.Controller.Load(New Hashtable From {{"group", New Hashtable From {{"contents", New ArrayList From {New Hashtable From {{"elements", New ArrayList From {
                New Hashtable From {{"type", "image"}, {"image", picture}, {"layout", New Hashtable From {{"x1", 10}, {"y1", 10}, {"x2", 50}, {"y2", 40}}}}}}}}}}}}, Nothing)
            f.Controller.SelectElement(f.Design.GroupDesign.ContentDesigns(0), f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0))
            Dim table As UPropertyTable = f.Controller.PropertyTable
            Dim btn As systembase.table.UTable.CField = Nothing
            ' find is declared Nothing first so that the lambda can call itself on each record's
            ' child content; it keeps the _btn_image field wherever it is found.
            Dim find As Action(Of systembase.table.UTable.CContent) = Nothing
            find = Sub(c)
                       For Each r In c.Records
                           If r.Fields.ContainsKey("_btn_image") Then btn = r.Fields("_btn_image")
                           If r.Child IsNot Nothing Then find(r.Child)
                       Next
                   End Sub
            find(table.Content)

            ' The button (Space) opens the file dialog, a form under Mono, which is given the file; the
            ' message that may follow is closed.
            f.DismissMessageBoxes()
            Dim pick As Action(Of String) = Sub(file)
                                                ' The Space key opens the dialog modally inside
                                                ' OnKeyDown, so the test thread waits there; the
                                                ' timer is started beforehand because its ticks are
                                                ' handled by the dialog's own message loop.
                                                Dim t As New Timer() With {.Interval = 300}
                                                AddHandler t.Tick, Sub()
                                                                       For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                                                           If frm.GetType().Name = "DialogForm" Then
                                                                               t.Stop()
                                                                               Dim all As New List(Of Control)
                                                                               Dim walk As Action(Of Control) = Nothing
                                                                               walk = Sub(ctl)
                                                                                          all.Add(ctl)
                                                                                          For Each ch As Control In ctl.Controls
                                                                                              walk(ch)
                                                                                          Next
                                                                                      End Sub
                                                                               walk(frm)
                                                                               ' The editable combo box (DropDown style) is the
                                                                               ' file name box; the path is put there and the
                                                                               ' dialog's accept button pressed.
                                                                               all.OfType(Of ComboBox).First(Function(cb) cb.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                                                               CType(frm.AcceptButton, Button).PerformClick()
                                                                           End If
                                                                       Next
                                                                   End Sub
                                                t.Start()
                                                table.FocusField = btn
                                                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(table, {New KeyEventArgs(Keys.Space)})
                                                ' The timer is stopped again in case no dialog form
                                                ' was ever found.
                                                t.Stop()
                                            End Sub
            pick(empty)
            ' The record and the design keep the picture that was there.
            Assert.Equal(picture, btn.Record.Fields("image").Value)
            Assert.Equal(picture, f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0)("image"))
            Assert.Equal(40, f.Design.GetImage(f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0), "image").Width)

            ' A picture that another program holds open for reading is read all the same.
            Using New FileStream(other, FileMode.Open, FileAccess.Read, FileShare.Read)
                pick(other)
            End Using
            ' The desc now holds the file's bytes as base64, and the decoded image is 60 wide.
            Assert.Equal(Convert.ToBase64String(File.ReadAllBytes(other)), f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0)("image"))
            Assert.Equal(60, f.Design.GetImage(f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0), "image").Width)
        End Using
    End Sub

    <Fact>
    Public Sub LayoutDialogPutsABadXOrYBackToTheShownEdgeOfAReversedLine()
        Using f As New DesignerFixture()
            Dim content As ContentDesign = f.Design.GroupDesign.ContentDesigns(0)
            ' The line is drawn backwards: x1 375 is right of x2 315 and y1 120 is below y2 80.
            Dim line As New Hashtable From {{"type", "line"}, {"layout", New Hashtable From {{"x1", 375}, {"y1", 120}, {"x2", 315}, {"y2", 80}}}}
            f.Controller.Commit(New ModifyContent(content, New Modify("elements", New ArrayList From {line})))
            f.Controller.SelectElement(f.Design.GroupDesign.ContentDesigns(0), f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0))
            Dim cd As ContentDesigner = CType(f.Controller.Designer.ComponentDesigner, ContentDesigner)
            ' The layout dialog is opened for the element designer of the selected line.
            Dim dlg As New FmEditLayout(CType(cd.ElementDesigner, ElementDesigner))
            dlg.Show()
            ' A negative x and a word for y, each left by moving on to the next box.
            dlg.TxtX.Focus()
            dlg.TxtX.Text = "-5"
            dlg.TxtY.Focus()
            dlg.TxtY.Text = "abc"
            ' Moving the focus on leaves each box, which triggers its check, and DoEvents handles
            ' the focus events.
            dlg.TxtWidth.Focus()
            Application.DoEvents()
            ' The bad values go back to 315 and 80, the smaller coordinates, which are the left
            ' and top edges the dialog shows for the reversed line.
            Assert.Equal("315", dlg.TxtX.Text)
            Assert.Equal("80", dlg.TxtY.Text)
            dlg.BtnOK.PerformClick()
            Dim layout As Hashtable = f.Design.GroupDesign.ContentDesigns(0).Desc("elements")(0)("layout")
            ' After OK the layout keeps its original direction, start at 375, 120 and end at 315,
            ' 80.
            Assert.Equal({375D, 120D, 315D, 80D}, {CDec(layout("x1")), CDec(layout("y1")), CDec(layout("x2")), CDec(layout("y2"))})
        End Using
    End Sub

End Class
