/*
 * Loads a comma-separated text file into a details ListView, then prints or previews it as ruled
 * pages of a fixed row count, with optional subtotal and grand total lines. SetListView builds the
 * columns and rows and fills LvcdList, which keeps each column's title, width, alignment and print
 * position; the print handlers later read that list to place text and grid lines. Column widths,
 * form size and alignment can be saved to a file and are applied again on the next load. Printing
 * runs through printDocument1's PrintPage event, which tracks the next row to print in static
 * counters and asks for more pages until every row is drawn.
 */
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Collections;
using System.Windows.Forms;
using TalvaTia.SYS;
using TalvaTia.Print;

namespace TalvaTia.CSV
{
    public partial class FormDisplayA : Form
    {
        /// <summary>
        /// Static, so the count is shared by every open FormDisplayA; it goes up once per printed
        /// page and is reset to 0 after the last page.
        /// </summary>
        private static int PrintPageCount = 0;   //印刷ページカウント
        /// <summary>
        /// Index of the next ListView row to print. PrintPage advances it by the rows each page
        /// used and resets it to 0 after the last page, so a new print or preview starts at row 0.
        /// </summary>
        private static int StartCount = 0;       //印刷開始位置
        public string strFlnm = "";
        public string strColumnWidth = "";
        public string strFrmSizeColumnWidth = "";
        public int SwColumn = 0;         //列数有無　０=あり １=なし
        /// <summary>
        /// Detail rows per printed page; PrintWHF turns it into the header and row heights, so
        /// changing it also changes the row height.
        /// </summary>
        public int LinesPerPage = 40;       //出力行数

        public float SumPosX = 600; //集計出力位置（Ｘ座標）
        /// <summary>
        /// Columns to total. Each entry's ColumnNo counts the "No" column as 0, so the first file
        /// field is 1.
        /// </summary>
        public ClsSumList SumList = new ClsSumList(); //集計値

        public ClsPrintWHF PrintWHF = new ClsPrintWHF();
        /// <summary>
        /// One entry per ListView column, "No" included, in the same order as listView1.Columns.
        /// </summary>
        ClsListViewColumnDataList LvcdList = new ClsListViewColumnDataList();
        /// <summary>
        /// Reused by both Printer SET and Print, so a printer chosen in one is offered again in the
        /// other.
        /// </summary>
        PrintDialog prDialog = new PrintDialog();

        public FormDisplayA()
        {
            InitializeComponent();
        }

        private void FormDisplay_Load(object sender, EventArgs e)
        {
            tbFlnm.Text = strFlnm;
            // strFlnm must be set before the form is shown, because loading reads the file named
            // there.
            SetListView();
        }

        private void SetListView()
        {
            // The file must have at least one line: dataList[0] is read in both branches to count
            // the fields.
            ArrayList dataList = ClsSystem.GetStringData(0, strFlnm);
            int SaveColumn = 0;
            int Borders = 0; //区切文字数
            if (SwColumn == 0)
            {
                string getLine = (string)dataList[0];
                getLine = getLine.Replace("\"", "");
                string[] getRevue = getLine.Split(',');
                listView1.Columns.Clear();
                LvcdList.Init();
                listView1.Columns.Add("No");
                LvcdList.SetTitle("No");
                // Every data row is read up to this many fields. A shorter row gets empty cells
                // for its missing fields, and extra fields are dropped.
                Borders = getRevue.Length;  //  区切文字数
                for (int j = 0; j < Borders; j++)
                {
                    listView1.Columns.Add(getRevue[j]); //   カラムタイトル
                    LvcdList.SetTitle(getRevue[j]);
                }
                // Skips the header line, so the first data row gets No 1. Without a header the
                // first row gets No 0.
                SaveColumn = 1;
            }
            else
            {
                //「見出し」単数行追加対応
                string getLine = (string)dataList[0];
                getLine = getLine.Replace("\"", "");
                string[] getRevue = getLine.Split(',');
                listView1.Columns.Clear();
                LvcdList.Init();
                listView1.Columns.Add("No");
                LvcdList.SetTitle("No");
                Borders = getRevue.Length;  //  区切文字数
                for (int j = 0; j < Borders; j++)
                {
                    string ss = j.ToString("000");
                    listView1.Columns.Add(ss); //   カラムタイトル
                    LvcdList.SetTitle(ss);
                }
            }

            int max = dataList.Count;
            // Every row is cut or padded to Borders fields. For example, with a 3-field header,
            // "a,b" becomes No, a, b, "" and "a,b,c,d" drops d.
            for (int i = SaveColumn; i < max; i++)
            {
                string Line = (string)dataList[i];
                Line = Line.Replace("\"", "");
                string[] getReviue = Line.Split(',');
                string[] strL = new string[Borders + 1];
                strL[0] = i.ToString();
                LvcdList.Set(0, strL[0]);
                for (int j = 0; j < Borders; j++)
                {
                    strL[j + 1] = j < getReviue.Length ? getReviue[j] : "";
                    LvcdList.Set(j + 1, strL[j + 1]);
                }
                ListViewItem listItem = new ListViewItem(strL);
                listView1.Items.Add(listItem);

                // Totals for the on-screen display are added row by row as the rows are loaded.
                if (SumList.Count > 0)
                {
                    foreach (ClsSum z in SumList)
                    {
                        // Each ColumnNo must be at most Borders, or this index is out of range.
                        string s = strL[z.ColumnNo];
                        double d = ClsValue.StrToDouble(s);
                        z.Plus(d);
                    }
                }
            }
            // Calc runs only after every row has gone through Set, so it sees all the cell values.
            LvcdList.Calc();

            if (strColumnWidth == "") { }
            else
            {
                // A width list from strColumnWidth, if given, is applied after Calc.
                LvcdList.LoadColumnWidthList(strColumnWidth);
            }

            if (strFrmSizeColumnWidth == "") { }
            else
            {
                ArrayList ss = ClsSystem.GetStringData(strFrmSizeColumnWidth);
                if (ss != null)
                {
                    string s = (string)ss[0];
                    string[] org = s.Split(',');

                    int x = ClsValue.StrToInt(org[0]);
                    int y = ClsValue.StrToInt(org[1]);
                    this.Size = new Size(x, y); //   フォームサイズ変更
                    LvcdList.LoadColumnWidths((string)ss[1]);
                    if (ss.Count > 2)
                    {
                        LvcdList.LoadColumnTextAlign((string)ss[2]);
                    }
                }

            }

            // Copies each LvcdList width and alignment onto the matching ListView column. Any
            // alignment other than "Right" or "Center" becomes Left.
            for (int i = 0; i < Borders + 1; i++)
            {
                ClsListViewColumnData z = (ClsListViewColumnData)LvcdList[i];
                listView1.Columns[i].Width = z.Width;
                if (z.TextAlign.Equals("Right"))
                {
                    listView1.Columns[i].TextAlign = HorizontalAlignment.Right;
                }
                else if (z.TextAlign.Equals("Center"))
                {
                    listView1.Columns[i].TextAlign = HorizontalAlignment.Center;
                }
                else
                {
                    listView1.Columns[i].TextAlign = HorizontalAlignment.Left;
                }
            }
            // Print positions are worked out from the widths just set, so DrawString and the grid
            // lines follow the column widths.
            LvcdList.CalcPos();

            //集計
            tbTotal.Text = "";
            if (SumList.Count > 0)
            {
                label2.Visible = true;
                tbTotal.Visible = true;
                // The total box and its label stay hidden unless at least one column is being
                // totalled.
                tbTotal.Text = SumList.GetTotal("0,000");
            }
        }

        private void CmdEND_Click(object sender, EventArgs e)
        {
            // Disposing the form closes it.
            this.Dispose();
        }

        private void MenuItemEND_Click(object sender, EventArgs e)
        {
            this.Dispose();
        }

        /// <summary>
        /// Draws one print line: item i of strList goes at the x position of column i, and all
        /// items share yPos.
        /// </summary>
        private void DrawString(PrintPageEventArgs e,ArrayList strList, float yPos)
        {
            Font printFont = PrintWHF.PrintFontC();
            for (int i = 0; i < strList.Count; i++)
            {
                string s = (string)strList[i];
                e.Graphics.DrawString(s, printFont, Brushes.Black, (float)LvcdList.Pos(i), yPos, new StringFormat());
            }
        }

        private void SetPageSetting()
        {
            // The first time, a landscape PageSettings is created and kept in PrintWHF. Later
            // calls reuse the stored settings, so page setup choices carry over.
            if (PrintWHF.storedPageSettings == null)
            {
                PrintWHF.storedPageSettings = new System.Drawing.Printing.PageSettings();
                PrintWHF.storedPageSettings.Landscape = true;
            }

            printDocument1.DefaultPageSettings = PrintWHF.storedPageSettings;
        }

        private void MenuPrinterSET_Click(object sender, EventArgs e)
        {
            SetPageSetting();
            prDialog.Document = printDocument1;
            DialogResult result = prDialog.ShowDialog();
            if (result == DialogResult.OK)
            {
                // Takes the page settings back from the dialog's document after the user confirms.
                printDocument1.DefaultPageSettings = prDialog.Document.DefaultPageSettings;
            }
        }

        private void MenuPageSET_Click(object sender, EventArgs e)
        {
            PageSet();
        }

        private void PageSet()
        {
            try
            {
                SetPageSetting();
                // The dialog edits the stored settings, and only OK stores the result back.
                PageSetupDialog pDialog = new PageSetupDialog();
                pDialog.PageSettings = PrintWHF.storedPageSettings;
                if (pDialog.ShowDialog() == DialogResult.OK)
                {
                    PrintWHF.storedPageSettings = pDialog.PageSettings;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(" Error " + ex.Message);
            }
        }

        private void MenuPrintPreView_Click(object sender, EventArgs e)
        {
            // Totals are cleared before paging starts, so the grand total counts only the rows
            // printed in this preview.
            SumList.InitSum();  //集計値　初期化
            try
            {
                SetPageSetting();

                // A new preview dialog is built each time, replacing the one created in the
                // designer.
                printPreviewDialog1 = new PrintPreviewDialog();
                printPreviewDialog1.Document = printDocument1;
                printPreviewDialog1.Size = new Size(600, 329);
                printPreviewDialog1.ShowDialog();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        private void MenuPrintGO_Click(object sender, EventArgs e)
        {
            SumList.InitSum();  //集計値　初期化
            try
            {
                SetPageSetting();
                prDialog.Document = printDocument1;
                DialogResult result = prDialog.ShowDialog();
                if (result == DialogResult.OK)
                {
                    printDocument1.DefaultPageSettings = prDialog.Document.DefaultPageSettings;
                    // Print raises PrintPage once per page until HasMorePages is false.
                    printDocument1.Print();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(" Printing Error " + ex.Message);
            }
        }


        private void printDocument1_PrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
        {
            // Picks up the current on-screen column widths, so columns resized by the user are
            // printed at their new widths.
            LvcdList.SetWidth(listView1);

            try
            {
                if (PrintWHF.storedPageSettings != null)
                {
                    printDocument1.DefaultPageSettings = PrintWHF.storedPageSettings;
                }

                // PrintOutB returns how many rows it drew. For example, with 95 rows and 40 lines
                // per page, StartCount goes 0→40→80→95, and the third page ends the job.
                int LogRec = PrintOutB(e, StartCount);
                StartCount = StartCount + LogRec;
                PrintPageCount++;
                // storedPageSettings is never null here, because every print path calls
                // SetPageSetting first. Its orientation chooses the wide or narrow grid.
                if (PrintWHF.storedPageSettings.Landscape)
                {
                    DrawWakuYoko(e);
                }
                else
                {
                    DrawWakuTate(e);
                }

                // With no rows, the first page draws 0 rows and ends the job at once, so a single
                // page holds only the title, headers and grid.
                if (StartCount < listView1.Items.Count)
                {
                    e.HasMorePages = true;
                }
                else
                {
                    // Clears the static counters and totals so the next job starts from the first
                    // row.
                    e.HasMorePages = false;
                    PrintPageCount = 0;
                    StartCount = 0;
                    SumList.InitSum();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }

        }

        /// <summary>
        /// Draws up to LinesPerPage rows starting at stCount and returns how many it drew. Subtotal
        /// A is cleared first, so each page's subtotal covers only that page.
        /// </summary>
        int PrintOutB(System.Drawing.Printing.PrintPageEventArgs e, int stCount) //開始位置
        {
            float printStrH = 0.0f;
            int k = 0;
            SumList.InitSumA(); //A.集計値クリア

            for (int i = stCount; i < listView1.Items.Count; i++)
            {
                ArrayList strList = new ArrayList();
                string clmVal = "";       //クラム値
                int HeightB = PrintWHF.GetA4HeightB(LinesPerPage);     //行高
                // Row k sits below a top margin of 80 and the header row, at k row heights further
                // down.
                printStrH = 80 + PrintWHF.GetA4HeightA(LinesPerPage) + k * HeightB;

                int irow = i + 1;
                if (irow > listView1.Items.Count)
                {
                    break;
                }
                else
                {
                    ListViewItem lItem = listView1.Items[irow - 1];
                    int max2 = lItem.SubItems.Count; //カラムの数取得
                    for (int j = 0; j < max2; j++)
                    {
                        clmVal = lItem.SubItems[j].Text;    //クラム値　取得
                        if (SumList.Count > 0) //集計値　登録
                        {
                            // Passes every cell with its column index, "No" as 0, to the totals
                            // list.
                            SumList.Set(j, clmVal);
                        }
                        // Pads the text according to the column's alignment before it is drawn.
                        clmVal = LvcdList.StrPadLeft(j, clmVal);  //文字寄せ
                        strList.Add(clmVal);
                    }
                }
                DrawString(e, strList, printStrH);

                //明細行　描画
                k = k + 1;
                // Stops once the page holds LinesPerPage rows, even if more rows remain.
                if (k < LinesPerPage)
                {
                    continue;
                }
                else
                {
                    break;
                }
            }
            //集計値　出力
            if (SumList.Count > 0)
            {
                Font printFont = PrintWHF.PrintFontA();
                string total="";
                // The page subtotal and the running total are drawn at SumPosX, just below the
                // grid end given by GetA4EndY, 25 apart.
                total = " 小　計　=" + SumList.SumA().ToString("0");
                printStrH = PrintWHF.GetA4EndY(LinesPerPage);
                printStrH = printStrH + 5;
                e.Graphics.DrawString(total, printFont, Brushes.Black, SumPosX, printStrH, new StringFormat());

                printStrH += 25;
                total = " 合　計　=" + SumList.SumB().ToString("0");
                e.Graphics.DrawString(total, printFont, Brushes.Black, SumPosX, printStrH, new StringFormat());

            }

            return k;
        }

        /// <summary>
        /// Landscape page: a title of file name and current time at y 60, headers at y 80, then a
        /// 1050-wide grid from x 35 with one header box and LinesPerPage row boxes.
        /// </summary>
        void DrawWakuYoko(System.Drawing.Printing.PrintPageEventArgs e) //罫線出力　横　　y座標
        {
            //罫線設定
            Pen p = new Pen(Brushes.Black, 1);
            int x = 10;
            int y = 10;
            int w = 100;
            int h = 100;

            //タイトル出力
            Font printFont = PrintWHF.PrintFontA();
            float yy = 60;
            string wStr = strFlnm + "   " + System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");
            e.Graphics.DrawString(wStr, printFont, Brushes.Black, 80, yy, new StringFormat());

            //「見出し」単数行追加対応
            yy = 80;
            //見出出力
            ArrayList ss = LvcdList.GetTopMeimoku();
            DrawString(e, ss, yy);

            //枠線　縦１線　横線
            x = 35;
            y = 80;
            w = 1050;
            int H1 = PrintWHF.GetA4HeightA(LinesPerPage); //見出し行高
            e.Graphics.DrawRectangle(p, x, y, w, H1);

            y = 80 + H1;
            x = 35;
            h = PrintWHF.GetA4HeightB(LinesPerPage);   //明細行高
            for (int i = 0; i < LinesPerPage; i++)
            {
                int yy1 = y + (i * h);
                e.Graphics.DrawRectangle(p, x, yy1, w, h);
            }
            y = 80;
            // Column lines run from the top of the header to the grid end, 5 units left of each
            // column's print position.
            int y2 = PrintWHF.GetA4EndY(LinesPerPage);
            foreach (ClsListViewColumnData dc in LvcdList)
            {
                x =dc.Pos-5;
                e.Graphics.DrawLine(p,x,y,x,y2);
            }

        }

        /// <summary>
        /// Portrait page: same title and headers, with a 750-wide grid starting at y 77.
        /// </summary>
        void DrawWakuTate(System.Drawing.Printing.PrintPageEventArgs e) //罫線出力　縦    
        {
            //罫線設定
            Pen p = new Pen(Brushes.Black, 1);
            int x = 10;
            int y = 10;
            int w = 100;
            int h = 100;

            //タイトル出力
            Font printFont = PrintWHF.PrintFontA();
            float yy = 60;
            string wStr = strFlnm + "   " + System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");
            e.Graphics.DrawString(wStr, printFont, Brushes.Black, 80, yy, new StringFormat());
            //「見出し」単数行追加対応
            yy = 80;
            //見出出力
            ArrayList ss = LvcdList.GetTopMeimoku();
            DrawString(e, ss, yy);

            //枠線　縦１線　横線
            x = 35;
            y = 77;
            w = 750;
            h = PrintWHF.GetA4HeightA(LinesPerPage); //見出し行高
            e.Graphics.DrawRectangle(p, x, y, w, h);

            // y2 holds the left edge, 35, and is used as the x of every row box.
            int y2 = x;
            y = 77 + h;
            x = 35;
            h = PrintWHF.GetA4HeightB(LinesPerPage);   //明細行高
            // Draws LinesPerPage + 1 row boxes, one more than the rows printed.
            for (int i = 0; i < LinesPerPage + 1; i++)
            {
                int yy1 = y + (i * h);
                e.Graphics.DrawRectangle(p, y2, yy1, w, h);
            }
            y = 77;
            // Bottom of the column lines. For example, with 40 lines and a row height of 15, it is
            // 41*15 + 77 + 15 + 5 = 712.
            int y1 = ((LinesPerPage + 1) * h) + y + h + 5;
            int mx = LvcdList.Count;
            int ii = 0;
            foreach (ClsListViewColumnData dc in LvcdList)
            {
                x = dc.Pos-5;
                // The last column gets no line of its own.
                if (ii < (mx - 1))
                {
                    e.Graphics.DrawLine(p, x, y, x, y1);
                }
                ii++;
            }
        }

        private void MenuSetColumnWidth_Click(object sender, EventArgs e)
        {
            // Saves only the widths, to "Tmp.Width". Its menu item is hidden in the designer.
            LvcdList.SetWidth(listView1);
            LvcdList.SaveColumnWidthList("Tmp.Width");//項目幅のみ保存
        }

        private void MenuSetColumnWidthA_Click(object sender, EventArgs e)
        {
            //項目幅と項目位置　保存
            ArrayList aa = new ArrayList();
            // The three lines written here match what SetListView reads from
            // strFrmSizeColumnWidth: form size, widths, then alignments.
            string S1 = this.Size.Width.ToString() + "," + this.Size.Height.ToString();
            aa.Add(S1);
            LvcdList.SetWidth(listView1);
            S1 = LvcdList.GetColumnWidths();
            aa.Add(S1);
            S1 = LvcdList.GetColumnTextAligns();
            aa.Add(S1);

            string wFlnm = strFrmSizeColumnWidth;
            // When no file name is set, the default name is used. SetListView reads back only from
            // a name that is set.
            if (wFlnm.Length == 0) wFlnm = "TmpFrmWidth.FrmWidth";
            string fln = wFlnm;
            ClsSystem.PutStringData(fln, aa);
        }

        private void MenuExcelOut_Click(object sender, EventArgs e)
        {
            // Quotes the path so a file name with spaces reaches Excel as one argument.
            System.Diagnostics.Process.Start("Excel.EXE", "\"" + strFlnm + "\"");
        }
    }
}
