/*
 * Shows the contents of the file named by strFlnm in two list views and prints one of them. On
 * load, ClsXyDatas reads the file; each data set's name fills the upper listView2, and the points
 * of the first set fill the lower listView1. Selecting a row in either list copies it into that
 * list's text boxes and records its index in SelNoA or SelNoB. The add, insert, edit and delete
 * buttons then work on the list view items from those boxes and renumber the rows. Printing draws
 * listView1 row by row at column positions held in LvcdList, page after page. The page settings
 * and the row counter for the next page are static, so they are shared by all instances.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Printing;

using TalvaTia.CSV;
using TalvaTia.SYS;

using System.Collections;

namespace TalvaTia.Data
{
    /// <summary>
    /// FormDisplay の概要の説明です。
    /// </summary>
    public class FormDisplayB : System.Windows.Forms.Form
    {
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem MenuItemMenu;
        private System.Windows.Forms.ToolStripMenuItem MenuItemPrint;
        private System.Windows.Forms.ToolStripMenuItem MenuItemEND;
        private System.Windows.Forms.ToolStripMenuItem MenuPrinterSET;
        private System.Windows.Forms.ToolStripMenuItem MenuPageSET;
        private System.Windows.Forms.ToolStripMenuItem MenuPrintGO;
        private System.Windows.Forms.ToolStripMenuItem MenuPrintPreView;
        private System.Windows.Forms.PageSetupDialog pageSetupDialog1;
        private System.Windows.Forms.PrintDialog printDialog1;
        private System.Drawing.Printing.PrintDocument printDocument1;
        private System.Windows.Forms.PrintPreviewDialog printPreviewDialog1;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.TextBox tbFlnm;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.Button CmdEND;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.ListView listView1;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.ListView listView2;
        private System.Windows.Forms.Panel panel6;
        private System.Windows.Forms.TextBox tbBY;
        private System.Windows.Forms.TextBox tbBX;
        private System.Windows.Forms.TextBox tbBNo;
        private System.Windows.Forms.Panel panel5;
        private System.Windows.Forms.TextBox tbAName;
        private System.Windows.Forms.TextBox tbANo;
        private System.Windows.Forms.Button CmdEDIT;
        private System.Windows.Forms.Button CmdINS;
        private System.Windows.Forms.Button CmdDEL;
        private System.Windows.Forms.Button CmdAdd;
        private System.Windows.Forms.Button CmdCANCEL;
        private System.Windows.Forms.Button CmdEDITb;
        private System.Windows.Forms.Button CmdINSb;
        private System.Windows.Forms.Button CmdDELb;
        private System.Windows.Forms.Button CmdADDb;

        /// <summary>
        /// Public file name that the caller sets before the form loads; Load shows it in tbFlnm and
        /// reads the data from it, and the printed title repeats it.
        /// </summary>
        public string strFlnm= "";

        /// <summary>
        /// Holds each column's title and its width and x position, indexed in the same order as
        /// listView1's columns; DrawString and the frame drawing place text and lines from it.
        /// </summary>
        private CSV.ClsListViewColumnDataList LvcdList = new CSV.ClsListViewColumnDataList();
        /// <summary>
        /// Collection of ClsXYList data sets read by Load in SetListView.
        /// </summary>
        private ClsXyDatas XyDatas = new ClsXyDatas();
        /// <summary>
        /// Index of the selected row in listView2, or -1 when none; the insert, edit and delete
        /// buttons for that list do nothing while it is -1.
        /// </summary>
        private int SelNoA = -1;
        /// <summary>
        /// Same as SelNoA, but for listView1 and the X/Y boxes.
        /// </summary>
        private int SelNoB = -1;

        /// <summary>
        /// Shared by every instance of the form; null until SetPageSetting first runs, which
        /// creates it in landscape.
        /// </summary>
        private static System.Drawing.Printing.PageSettings storedPageSettings = null;
        /// <summary>
        /// Counts printed pages of the current job and goes back to 0 after the last page.
        /// </summary>
        private static int PrintPageCount = 0;
        /// <summary>
        /// Index in listView1 of the first row for the next printed page; it is static so it
        /// survives between PrintPage calls, and it goes back to 0 when the last page is done.
        /// </summary>
        private static int StartCount = 0;
        /// <summary>
        /// Rows per page in landscape (40) and portrait (60); the frame drawing also uses these to
        /// rule the same number of row boxes.
        /// </summary>
        private static float LinesPerPageYoko = 40;
        private static float LinesPerPageTate = 60;
        public int SwColumn = 0;          //0:先頭行に 名前を入れる。   1:先頭行を 000で埋める。
        private System.Windows.Forms.ToolStripMenuItem MenuSet;
        private System.Windows.Forms.ToolStripMenuItem MenuSetColumnWidth;
        private System.Windows.Forms.ToolStripMenuItem MenuSetColumnWidthA;
        /// <summary>
        /// When not empty, SetListViewB passes it to LvcdList.LoadColumnWidthList.
        /// </summary>
        public string strColumnWidth = "";
        /// <summary>
        /// When not empty, names a store read by ClsSystem.GetStringData whose first line is
        /// "width,height" for the form and whose second line holds the column widths, the layout
        /// MenuSetColumnWidthA_Click writes.
        /// </summary>
        public string strFrmSizeColumnWidth = "";

        /// <summary>
        /// One print dialog shared by the printer-setup and print commands.
        /// </summary>
        private PrintDialog prDialog = new PrintDialog();

        /// <summary>
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public FormDisplayB()
        {
            // Windows フォーム デザイナ サポートに必要です。
            InitializeComponent();
        }

        /// <summary>
        /// Runs once when the form first shows, so strFlnm must already be set.
        /// </summary>
        private void FormDisplay_Load(object sender, System.EventArgs e)
        {
            tbFlnm.Text = strFlnm;
            SetListView();
        }
        /// <summary>
        /// Each helper adds its columns on every call, so this fill runs only from Load.
        /// </summary>
        private void SetListView()
        {
            // The data sets fill the upper list, and the first set's points the lower one.
            XyDatas.Load(strFlnm);
            int cnt2 = XyDatas.Count;
            SetListView2();
            // With no data sets, listView1 gets neither columns nor rows.
            if (cnt2 > 0) SetListView1((ClsXYList)XyDatas[0]);
        }

        /// <summary>
        /// Numbers the data sets from 1 and shows each set's Name.
        /// </summary>
        private void SetListView2()
        {
            listView2.Columns.Add("No");
            listView2.Columns.Add("Data Name");

            int cntA = XyDatas.Count;
            for (int i = 0; i < cntA; i++)
            {
                ClsXYList cls = (ClsXYList)XyDatas[i];

                string[] strA = new string[3];
                strA[0] = (i + 1).ToString();
                strA[1] = cls.Name;
                ListViewItem listViewItem = new ListViewItem(strA);
                listView2.Items.Add(listViewItem);
            }
        }

        /// <summary>
        /// Each ClsXY builds its own row through GetListViewItem, given its 1-based number.
        /// </summary>
        private void SetListView1(ClsXYList dList)
        {
            listView1.Columns.Add("No");
            listView1.Columns.Add("X");
            listView1.Columns.Add("Y");

            int cnt = dList.Count;
            for (int i = 0; i < cnt; i++)
            {
                ClsXY cls = (ClsXY)dList[i];
                ListViewItem listViewItem = cls.GetListViewItem(i+1);
                listView1.Items.Add(listViewItem);
            }
        }
        private void SetListViewB()
        {
            ArrayList dat = ClsSystem.GetStringData(0, strFlnm);

            int cntC = 0;
            int forcnt = 0;

            //項目名設定
            if (SwColumn == 0)
            {
                string Title = (string)dat[0];
                Title = Title.Replace("\"", "");
                string[] strA = Title.Split(',');
                listView1.Columns.Clear();

                // Init clears the column data, and titles are then added in column order, with
                // "No" at index 0, so LvcdList index i matches listView1 column i.
                LvcdList.Init();
                listView1.Columns.Add("No");
                LvcdList.SetTitle("No");

                forcnt = strA.Length;
                for (int i = 0; i < forcnt; i++)
                {
                    listView1.Columns.Add(strA[i]);
                    LvcdList.SetTitle(strA[i]);
                }
                cntC = 1;
            }
            else
            {
                string Title = (string)dat[0];
                Title = Title.Replace("\"", "");
                string[] strA = Title.Split(',');
                listView1.Columns.Clear();

                LvcdList.Init();
                listView1.Columns.Add("No");
                LvcdList.SetTitle("No");

                forcnt = strA.Length;
                for (int i = 0; i < forcnt; i++)
                {
                    // Titles are the zero-padded column index: column 7 becomes "007" and column
                    // 12 becomes "012".
                    string strs = i.ToString("000");
                    listView1.Columns.Add(strs);
                    LvcdList.SetTitle(strs);
                }
            }
            //データ書き込み
            int cnt = dat.Count;
            for (int i = cntC; i < cnt; i++)
            {
                string Buf = (string)dat[i];
                Buf = Buf.Replace("\"", "");
                string[] strA = Buf.Split(',');

                string[] stock = new string[forcnt + 1];

                stock[0] = i.ToString();
                // Every cell goes to LvcdList.Set with its column index, and Calc runs once after
                // all rows are in.
                LvcdList.Set(0, stock[0]);
                for (int j = 0; j < forcnt; j++)
                {
                    stock[j + 1] = strA[j];
                    LvcdList.Set(j + 1, stock[j + 1]);
                }

                ListViewItem listViewItem = new ListViewItem(stock);
                listView1.Items.Add(listViewItem);
            }
            LvcdList.Calc();

            if (strColumnWidth == "")
            {
                //矢印クリックで項目幅を設定 SetWidth
            }
            else
            {
                //項目幅をロード
                LvcdList.LoadColumnWidthList(strColumnWidth);
            }
            //フォーム位置＆サイズをセット
            if (strFrmSizeColumnWidth == "")
            {
            }
            else
            {
                // The store must hold at least two lines, because dat2[0] and dat2[1] are both
                // read.
                ArrayList dat2 = ClsSystem.GetStringData(strFrmSizeColumnWidth);
                string b1 = (string)dat2[0];

                string[] strSZ = b1.Split(',');
                // For a first line of "800,600", the form is sized 800 by 600.
                int width = ClsValue.StrToInt(strSZ[0]);
                int height = ClsValue.StrToInt(strSZ[1]);

                this.Size = new Size(width, height);

                LvcdList.LoadColumnWidths((string)dat2[1]);
            }
            //項目幅をセット
            for (int i = 0; i < forcnt + 1; i++)
            {
                // Copies the width of every column, including "No", into listView1; this works
                // because both were filled in the same order.
                ClsListViewColumnData cls = (ClsListViewColumnData)LvcdList[i];
                listView1.Columns[i].Width = cls.Width;
            }
            //項目位置をセット
            LvcdList.CalcPos();
        }

        /// <summary>
        /// Disposes the form, which closes it.
        /// </summary>
        private void CmdEND_Click(object sender, System.EventArgs e)
        {
            Dispose();
        }

        private void MenuItemEND_Click(object sender, System.EventArgs e)
        {
            Dispose();
        }

        /// <summary>
        /// Draws the i-th string at LvcdList.Pos(i), so strList must list cells in column order;
        /// every string is drawn at the same height yPos.
        /// </summary>
        private void DrawString(PrintPageEventArgs e, ArrayList strList, float yPos)
        {
            Font pfont = new Font("ＭＳ 明朝", 10);
            for (int i = 0; i < strList.Count; i++)
            {
                String s = (String)strList[i];
                e.Graphics.DrawString(s, pfont, Brushes.Black, LvcdList.Pos(i),
                      yPos, new StringFormat());
            }
        }

        /// <summary>
        /// Creates the shared landscape settings on first use; every print path calls this first,
        /// so storedPageSettings is not null when printDocument1_PrintPage reads Landscape.
        /// </summary>
        private void SetPageSetting()
        {
            if (storedPageSettings == null)
            {
                storedPageSettings = new PageSettings();
                storedPageSettings.Landscape = true;
            }
            printDocument1.DefaultPageSettings = storedPageSettings;
        }

        /// <summary>
        /// Lets prDialog edit printDocument1's settings and, on OK, takes the document's settings
        /// back.
        /// </summary>
        private void MenuPrinterSET_Click(object sender, System.EventArgs e)
        {
            SetPageSetting();

            prDialog.Document = printDocument1;
            DialogResult res = prDialog.ShowDialog();
            if (res == DialogResult.OK)
            {
                printDocument1.DefaultPageSettings = prDialog.Document.DefaultPageSettings;
            }
        }

        private void MenuPageSET_Click(object sender, System.EventArgs e)
        {
            PageSet();
        }

        /// <summary>
        /// Edits the shared page settings in a fresh PageSetupDialog and keeps the result only on
        /// OK; any exception is shown in a message box.
        /// </summary>
        private void PageSet()
        {
            try
            {
                SetPageSetting();

                PageSetupDialog pdlg = new PageSetupDialog();
                pdlg.PageSettings = storedPageSettings;
                if (pdlg.ShowDialog() == DialogResult.OK)
                {
                    storedPageSettings = pdlg.PageSettings;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(" Error " + ex.Message);
            }
        }

        /// <summary>
        /// Makes a new preview dialog each time; building the preview raises PrintPage for each
        /// page, which moves the static StartCount and resets it after the last page.
        /// </summary>
        private void MenuPrintPreView_Click(object sender, System.EventArgs e)
        {
            try
            {
                SetPageSetting();

                printPreviewDialog1 = new PrintPreviewDialog();
                printPreviewDialog1.Document = printDocument1;
                printPreviewDialog1.Size = new System.Drawing.Size(600, 329);
                printPreviewDialog1.ShowDialog();
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// On OK, Print raises printDocument1_PrintPage once for each page until HasMorePages is
        /// false.
        /// </summary>
        private void MenuPrintGO_Click(object sender, System.EventArgs e)
        {
            try
            {
                SetPageSetting();

                prDialog.Document = printDocument1;
                DialogResult res = prDialog.ShowDialog();
                if (res == DialogResult.OK)
                {
                    printDocument1.DefaultPageSettings = prDialog.Document.DefaultPageSettings;
                    printDocument1.Print();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(" Printing Error " + ex.Message);
            }
        }

        /// <summary>
        /// Prints one page: picks the row count by orientation, draws rows from StartCount, moves
        /// StartCount on, then draws the title and frame. With 95 rows in landscape, page 1 prints
        /// rows 0–39 (StartCount 40), page 2 prints rows 40–79 (80), and page 3 prints rows 80–94
        /// (95). Since 95 is not below 95, the job ends there and both counters reset.
        /// </summary>
        private void printDocument1_PrintPage(object sender, System.Drawing.Printing.PrintPageEventArgs e)
        {
            Font pfont = new Font("ＭＳ 明朝", 10);
            float x = e.MarginBounds.Left;
            float y = e.MarginBounds.Top;

            // Passes listView1 to LvcdList.SetWidth before anything on this page is drawn.
            LvcdList.SetWidth(listView1);

            try
            {
                if (storedPageSettings != null)
                {
                    printDocument1.DefaultPageSettings = storedPageSettings;
                }

                // Landscape is read outside the null check above; a null would throw
                // NullReferenceException, which the catch below shows in a message box.
                float linesPerPage = LinesPerPageTate;
                if (storedPageSettings.Landscape)
                    linesPerPage = LinesPerPageYoko;

                int readCount = PrintOutB(e, StartCount, linesPerPage);
                StartCount += readCount;

                PrintPageCount++;

                //ワク枠組み
                if (storedPageSettings.Landscape)
                    DrawWakuYoko(e);
                else
                    DrawWakuTate(e);


                if (StartCount < listView1.Items.Count)
                {
                    e.HasMorePages = true;
                }
                else
                {
                    e.HasMorePages = false;
                    // Clearing both counters here lets the next preview or print start again at
                    // row 0.
                    PrintPageCount = 0;
                    StartCount = 0;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }
        /// <summary>
        /// Draws listView1 rows from stCount, including the "No" column, one every 16 units
        /// starting at y = 100. It returns how many rows it drew, never more than LinesPerPage. For
        /// example, the 1st row is at y = 100 and the 40th at y = 724.
        /// </summary>
        private int PrintOutB(PrintPageEventArgs e, int stCount, float LinesPerPage)
        {
            float yPos = 0;
            int count = 0;
            for (int i = stCount; i < listView1.Items.Count; i++)
            {
                ArrayList strA = new ArrayList();
                string strj = "";
                // Matches the frame, whose row boxes start at y = 100 and are 16 high.
                yPos = 100 + count * 16;
                int j = i + 1;  //No
                if (j > listView1.Items.Count)
                {
                    break;
                }
                ListViewItem item = listView1.Items[j - 1];
                int cnt2 = item.SubItems.Count;
                for (int k = 0; k < cnt2; k++)
                {
                    strj = item.SubItems[k].Text;
                    strA.Add(strj);
                }
                DrawString(e, strA, yPos);

                count++;
                // Stops once a page is full, after 40 rows in landscape or 60 in portrait.
                if (count >= LinesPerPage)
                {
                    break;
                }
            }
            return count;
        }

        private void DrawWakuYoko(PrintPageEventArgs e)
        {
            Pen pen1 = new Pen(Brushes.Black, 1);

            int x = 10;
            int y = 10;
            int width = 100;
            int height = 100;

            Font tfont = new Font("ＭＳ 明朝", 12);
            float yPos = 60;
            String tit = strFlnm + "   " + System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");
            e.Graphics.DrawString(tit, tfont, Brushes.Black, 80, yPos, new StringFormat());

            yPos = 80;
            ArrayList al = LvcdList.GetTopMeimoku();
            DrawString(e, al, yPos);

            Font pfont = new Font("ＭＳ 明朝", 11);
            //Draw　外枠
            x = 35;
            y = 80;
            width = 1050;
            height = 20;
            e.Graphics.DrawRectangle(pen1, x, y, width, height);
            //Draw　横カッコ竹
            int x2 = x;
            y = 100;
            height = 16;
            for (int i = 0; i < LinesPerPageYoko + 1; i++)
            {
                int y2 = y + i * height;
                e.Graphics.DrawRectangle(pen1, x2, y2, width, height);
            }
            //Draw　縦カッコ竹
            y = 80;
            // height2 = 16 * 40 + 100 + 16 = 756, the bottom edge of the last row box, which
            // starts at 100 + 40 * 16 = 740.
            int height2 = height * (int)LinesPerPageYoko + 100 + height;
            foreach (ClsListViewColumnData ccls in LvcdList)
            {
                x = ccls.Pos - 5;
                e.Graphics.DrawLine(pen1, x, y, x, height2);
            }
        }
        /// <summary>
        /// Portrait version of DrawWakuYoko: the frame is 750 wide and has 61 row boxes.
        /// </summary>
        private void DrawWakuTate(PrintPageEventArgs e)
        {
            Pen pen1 = new Pen(Brushes.Black, 1);

            int x = 10;
            int y = 10;
            int width = 100;
            int height = 100;

            Font tfont = new Font("ＭＳ 明朝", 12);
            float yPos = 60;
            String tit = strFlnm + "   " + System.DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");
            e.Graphics.DrawString(tit, tfont, Brushes.Black, 80, yPos, new StringFormat());

            yPos = 80;
            ArrayList al = LvcdList.GetTopMeimoku();
            DrawString(e, al, yPos);

            Font pfont = new Font("ＭＳ 明朝", 11);
            //Draw　外枠
            x = 35;
            y = 80;
            width = 750;
            height = 20;
            e.Graphics.DrawRectangle(pen1, x, y, width, height);
            //Draw　横カッコ竹
            int x2 = x;
            y = 100;
            height = 16;
            for (int i = 0; i < LinesPerPageTate + 1; i++)
            {
                int y2 = y + i * height;
                e.Graphics.DrawRectangle(pen1, x2, y2, width, height);
            }
            //Draw　縦カッコ竹
            y = 80;
            // height2 = 16 * 60 + 100 + 16 = 1076, the bottom of the last box, which starts at
            // 1060.
            int height2 = height * (int)LinesPerPageTate + 100 + height;
            foreach (ClsListViewColumnData ccls in LvcdList)
            {
                x = ccls.Pos - 5;
                e.Graphics.DrawLine(pen1, x, y, x, height2);
            }
        }


        /// <summary>
        /// Hidden in the menu by the designer; it saves the current column data under the fixed
        /// name "Tmp.Width".
        /// </summary>
        private void MenuSetColumnWidth_Click(object sender, EventArgs e)
        {
            LvcdList.SetWidth(listView1);
            LvcdList.SaveColumnWidthList("Tmp.Width");
        }

        /// <summary>
        /// Writes two lines, "width,height" of the form and then the column widths, under the
        /// form's Text plus ".FrmWidth". This is the layout SetListViewB reads back through
        /// strFrmSizeColumnWidth.
        /// </summary>
        private void MenuSetColumnWidthA_Click(object sender, EventArgs e)
        {
            ArrayList al = new ArrayList();

            //フォームの位置・サイズを保存
            string wsize = this.Size.Width.ToString() + "," + this.Size.Height.ToString();
            al.Add(wsize);
            LvcdList.SetWidth(listView1);
            wsize = LvcdList.GetColumnWidths();
            al.Add(wsize);
            string fln = this.Text + ".FrmWidth";
            ClsSystem.PutStringData(fln, al);
        }

        private void CmdAdd_Click(object sender, EventArgs e)
        {
            //データ追加
            int cnt = listView2.Items.Count;
            // Appends a data-set row numbered one past the last row, using tbAName; it needs no
            // selection.
            ListViewItem item = GetTextBoxB(cnt + 1);
            listView2.Items.Add(item);
        }

        private void CmdDEL_Click(object sender, EventArgs e)
        {
            //削除
            if (SelNoA == -1)
            {
            }
            else
            {
                // After removal, the selection is cleared and the rows are renumbered so they run
                // 1..n again.
                listView2.Items.RemoveAt(SelNoA);
                SelNoA = -1;
                RenumListView2();
            }
        }

        private void CmdINS_Click(object sender, EventArgs e)
        {
            //挿入
            if (SelNoA == -1)
            {
            }
            else
            {
                // Whatever number is typed here is replaced by RenumListView2 once the row is in
                // place.
                int xNo = ClsValue.StrToInt(tbANo.Text);
                ListViewItem item = GetTextBoxB(xNo);
                // Inserts in front of the selected row and pushes it down, with its index, then
                // renumbers.
                listView2.Items.Insert(SelNoA, item);
                SelNoA++;
                RenumListView2();
            }
        }
        private void CmdEDIT_Click(object sender, EventArgs e)
        {
            //項目編集
            if (SelNoA == -1)
            {
            }
            else
            {
                // EditDataA replaces a row and moves the selection; renumbering follows.
                EditDataA();
                RenumListView2();
            }
        }
        /// <summary>
        /// The row replaced comes from the number in tbANo, not from SelNoA: typing "3" replaces
        /// Items[2]. SelNoA only has to be set for the edit to run.
        /// </summary>
        private void EditDataA()
        {
            if (SelNoA > -1)
            {
                int no = ClsValue.StrToInt(tbANo.Text);
                ListViewItem litem = GetTextBoxB(no);
                no--;
                listView2.Items[no] = litem;
                NextSelA();
            }
            else
            {
                MessageBox.Show("データが選択されていません", "Check");
            }
        }
        /// <summary>
        /// Selects the row after SelNoA if there is one. Selecting it runs
        /// listView2_SelectedIndexChanged, which updates SelNoA and the text boxes. The row at
        /// SelNoA is then painted pink.
        /// </summary>
        private void NextSelA()
        {
            //カーソルを一行下げる
            int cnt = listView2.Items.Count;
            int No = SelNoA;
            No++;
            if (No < cnt)
            {
                listView2.SelectedIndices.Clear();
                listView2.Items[No].Selected = true;
            }
            ListView2SetCol();
        }
        private void ListView2SetCol()
        {
            if (SelNoA == -1)
            {
            }
            else
            {
                // Paints the row at SelNoA pink to mark it.
                listView2.Items[SelNoA].BackColor = Color.Pink;
            }
        }
        //////////////////////////////////
        private void CmdADDb_Click(object sender, EventArgs e)
        {
            //データ追加
            int cnt = listView1.Items.Count;
            // Appends a point row numbered one past the last row, using tbBX and tbBY.
            ListViewItem item = GetTextBoxA(cnt + 1);
            listView1.Items.Add(item);
        }

        private void CmdDELb_Click(object sender, EventArgs e)
        {
            //削除
            if (SelNoB == -1)
            {
            }
            else
            {
                // After removal, the selection is cleared and the rows are renumbered.
                listView1.Items.RemoveAt(SelNoB);
                SelNoB = -1;
                RenumListView1();
            }
        }
        private void CmdINSb_Click(object sender, EventArgs e)
        {
            //挿入
            if (SelNoB == -1)
            {
            }
            else
            {
                // The typed number is replaced when RenumListView1 runs.
                int xNo = ClsValue.StrToInt(tbBNo.Text);
                ListViewItem item = GetTextBoxA(xNo);
                // The new row goes in front of the selected row; SelNoB++ keeps SelNoB on that
                // row, which moves down one place.
                listView1.Items.Insert(SelNoB, item);
                SelNoB++;
                RenumListView1();
            }
        }
        private void CmdEDITb_Click(object sender, EventArgs e)
        {
            //項目編集
            if (SelNoB == -1)
            {
            }
            else
            {
                // EditDataB replaces a row and moves the selection; renumbering follows.
                EditDataB();
                RenumListView1();
            }
        }
        /// <summary>
        /// The row replaced comes from tbBNo: typing "5" replaces Items[4].
        /// </summary>
        private void EditDataB()
        {
            if (SelNoB > -1)
            {
                int no = ClsValue.StrToInt(tbBNo.Text);
                ListViewItem litem = GetTextBoxA(no);
                no--;
                listView1.Items[no] = litem;
                NextSelB();
            }
            else
            {
                MessageBox.Show("データが選択されていません", "Check");
            }
        }
        /// <summary>
        /// Selects the row after SelNoB through listView1_SelectedIndexChanged, then paints the row
        /// at SelNoB pink.
        /// </summary>
        private void NextSelB()
        {
            //カーソルを一行下げる
            int cnt = listView1.Items.Count;
            int No = SelNoB;
            No++;
            if (No < cnt)
            {
                listView1.SelectedIndices.Clear();
                listView1.Items[No].Selected = true;
            }
            ListView1SetCol();
        }
        private void ListView1SetCol()
        {
            if (SelNoB == -1)
            {
            }
            else
            {
                listView1.Items[SelNoB].BackColor = Color.Pink;
            }
        }
        //////////////////////////////////
        private void tbFlnm_Enter(object sender, EventArgs e)
        {
            // Each text box on the form turns pink while it has focus and white when it loses it.
            tbFlnm.BackColor = Color.Pink;
        }
        private void tbFlnm_Leave(object sender, EventArgs e)
        {
            tbFlnm.BackColor = Color.White;
        }

        private void tbANo_Enter(object sender, EventArgs e)
        {
            tbANo.BackColor = Color.Pink;
        }
        private void tbANo_Leave(object sender, EventArgs e)
        {
            tbANo.BackColor = Color.White;
        }
        private void tbANo_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Pressing Enter (character 13) moves from the number box to the name box; the name
            // box's own KeyPress handler is empty.
            if (e.KeyChar == 13)
            {
                tbAName.Focus();
            }
        }

        private void tbAName_Enter(object sender, EventArgs e)
        {
            tbAName.BackColor = Color.Pink;
        }
        private void tbAName_Leave(object sender, EventArgs e)
        {
            tbAName.BackColor = Color.White;
        }
        private void tbAName_KeyPress(object sender, KeyPressEventArgs e)
        {
        }

        private void tbBNo_Enter(object sender, EventArgs e)
        {
            tbBNo.BackColor = Color.Pink;
        }
        private void tbBNo_Leave(object sender, EventArgs e)
        {
            tbBNo.BackColor = Color.White;
        }
        private void tbBNo_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter moves through the boxes as No to X to Y, and Enter in Y goes back to X.
            if (e.KeyChar == 13)
            {
                tbBX.Focus();
            }
        }

        private void tbBX_Enter(object sender, EventArgs e)
        {
            tbBX.BackColor = Color.Pink;
        }
        private void tbBX_Leave(object sender, EventArgs e)
        {
            tbBX.BackColor = Color.White;
        }
        private void tbBX_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 13)
            {
                tbBY.Focus();
            }
        }

        private void tbBY_Enter(object sender, EventArgs e)
        {
            tbBY.BackColor = Color.Pink;
        }
        private void tbBY_Leave(object sender, EventArgs e)
        {
            tbBY.BackColor = Color.White;
        }
        private void tbBY_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == 13)
            {
                tbBX.Focus();
            }
        }

        /// <summary>
        /// Also fires when the selection is cleared; with no selected index it does nothing.
        /// Otherwise it paints the new row pink and the previous row white, records the index in
        /// SelNoA, and copies the row into the text boxes.
        /// </summary>
        private void listView2_SelectedIndexChanged(object sender, EventArgs e)
        {
            int selectedNo = -1;
            if (listView2.SelectedIndices.Count > 0)
            {
                selectedNo = listView2.SelectedIndices[0];
            }

            if (selectedNo > -1)
            {
                ListViewItem item = listView2.Items[selectedNo];
                listView2.Items[selectedNo].BackColor = Color.Pink;

                if (SelNoA == -1)
                {
                }
                else
                {
                    listView2.Items[SelNoA].BackColor = Color.White;
                }
                SelNoA = selectedNo;
                SetTextBoxB(item);
            }
        }

        private void SetTextBoxB(ListViewItem dat)
        {
            // Copies the row's number and name into the editing boxes.
            tbANo.Text = dat.SubItems[0].Text;
            tbAName.Text = dat.SubItems[1].Text;
        }
        /// <summary>
        /// Builds a data-set row with the given number and the text in tbAName.
        /// </summary>
        private ListViewItem GetTextBoxB(int no)
        {
            string[] dat = new string[3];
            dat[0] = no.ToString();

            dat[1] = tbAName.Text;

            ListViewItem litem = new ListViewItem(dat);
            return litem;
        }
        /// <summary>
        /// Rewrites column 0 as 1..n; after row 2 of 4 is deleted, the remaining rows read 1, 2, 3.
        /// </summary>
        private void RenumListView2()
        {
            //行No再整理
            int cnt = listView2.Items.Count;
            for (int i = 0; i < cnt; i++)
            {
                int no = i + 1;
                listView2.Items[i].SubItems[0].Text = (no).ToString();
            }
        }

        /// <summary>
        /// Same as listView2_SelectedIndexChanged, but for listView1, SelNoB and the X/Y boxes.
        /// </summary>
        private void listView1_SelectedIndexChanged(object sender, EventArgs e)
        {
            int selectedNo = -1;
            if (listView1.SelectedIndices.Count > 0)
            {
                selectedNo = listView1.SelectedIndices[0];
            }

            if (selectedNo > -1)
            {
                ListViewItem item = listView1.Items[selectedNo];
                listView1.Items[selectedNo].BackColor = Color.Pink;

                if (SelNoB == -1)
                {
                }
                else
                {
                    listView1.Items[SelNoB].BackColor = Color.White;
                }
                SelNoB = selectedNo;
                SetTextBoxA(item);
            }
        }

        private void SetTextBoxA(ListViewItem dat)
        {
            // Copies the row's number, X and Y into the editing boxes.
            tbBNo.Text = dat.SubItems[0].Text;
            tbBX.Text = dat.SubItems[1].Text;
            tbBY.Text = dat.SubItems[2].Text;
        }

        /// <summary>
        /// Builds a point row with the given number and the X and Y text.
        /// </summary>
        private ListViewItem GetTextBoxA(int no)
        {
            string[] dat = new string[3];
            dat[0] = no.ToString();

            dat[1] = tbBX.Text;
            dat[2] = tbBY.Text;

            ListViewItem litem = new ListViewItem(dat);
            return litem;
        }
        /// <summary>
        /// Rewrites column 0 of listView1 as 1..n.
        /// </summary>
        private void RenumListView1()
        {
            //行No再整理
            int cnt = listView1.Items.Count;
            for (int i = 0; i < cnt; i++)
            {
                int no = i + 1;
                listView1.Items[i].SubItems[0].Text = (no).ToString();
            }
        }

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// Creates and lays out the controls and attaches the handlers above. panel1 (file name)
        /// and panel4 (listView2 with its edit row) dock at the top. panel3 (listView1 with its
        /// edit row) and panel2 (the buttons) dock at the bottom.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormDisplayB));
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.MenuItemMenu = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuItemPrint = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrinterSET = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPageSET = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrintPreView = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrintGO = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuItemEND = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSet = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSetColumnWidth = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSetColumnWidthA = new System.Windows.Forms.ToolStripMenuItem();
            this.pageSetupDialog1 = new System.Windows.Forms.PageSetupDialog();
            this.printDialog1 = new System.Windows.Forms.PrintDialog();
            this.printDocument1 = new System.Drawing.Printing.PrintDocument();
            this.printPreviewDialog1 = new System.Windows.Forms.PrintPreviewDialog();
            this.panel1 = new System.Windows.Forms.Panel();
            this.tbFlnm = new System.Windows.Forms.TextBox();
            this.label1 = new System.Windows.Forms.Label();
            this.panel2 = new System.Windows.Forms.Panel();
            this.CmdCANCEL = new System.Windows.Forms.Button();
            this.CmdEND = new System.Windows.Forms.Button();
            this.panel3 = new System.Windows.Forms.Panel();
            this.panel6 = new System.Windows.Forms.Panel();
            this.CmdEDITb = new System.Windows.Forms.Button();
            this.CmdINSb = new System.Windows.Forms.Button();
            this.CmdDELb = new System.Windows.Forms.Button();
            this.CmdADDb = new System.Windows.Forms.Button();
            this.tbBY = new System.Windows.Forms.TextBox();
            this.tbBX = new System.Windows.Forms.TextBox();
            this.tbBNo = new System.Windows.Forms.TextBox();
            this.listView1 = new System.Windows.Forms.ListView();
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel5 = new System.Windows.Forms.Panel();
            this.CmdEDIT = new System.Windows.Forms.Button();
            this.CmdINS = new System.Windows.Forms.Button();
            this.CmdDEL = new System.Windows.Forms.Button();
            this.CmdAdd = new System.Windows.Forms.Button();
            this.tbAName = new System.Windows.Forms.TextBox();
            this.tbANo = new System.Windows.Forms.TextBox();
            this.listView2 = new System.Windows.Forms.ListView();
            this.menuStrip1.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel6.SuspendLayout();
            this.panel4.SuspendLayout();
            this.panel5.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuItemMenu,
            this.MenuSet});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(766, 24);
            this.menuStrip1.TabIndex = 4;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // MenuItemMenu
            // 
            this.MenuItemMenu.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuItemPrint,
            this.MenuItemEND});
            this.MenuItemMenu.Name = "MenuItemMenu";
            this.MenuItemMenu.Size = new System.Drawing.Size(44, 20);
            this.MenuItemMenu.Text = "Menu";
            // 
            // MenuItemPrint
            // 
            this.MenuItemPrint.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuPrinterSET,
            this.MenuPageSET,
            this.MenuPrintPreView,
            this.MenuPrintGO});
            this.MenuItemPrint.Name = "MenuItemPrint";
            this.MenuItemPrint.Size = new System.Drawing.Size(94, 22);
            this.MenuItemPrint.Text = "印刷";
            // 
            // MenuPrinterSET
            // 
            this.MenuPrinterSET.Name = "MenuPrinterSET";
            this.MenuPrinterSET.Size = new System.Drawing.Size(140, 22);
            this.MenuPrinterSET.Text = "Printer SET";
            this.MenuPrinterSET.Click += new System.EventHandler(this.MenuPrinterSET_Click);
            // 
            // MenuPageSET
            // 
            this.MenuPageSET.Name = "MenuPageSET";
            this.MenuPageSET.Size = new System.Drawing.Size(140, 22);
            this.MenuPageSET.Text = "Page SET";
            this.MenuPageSET.Click += new System.EventHandler(this.MenuPageSET_Click);
            // 
            // MenuPrintPreView
            // 
            this.MenuPrintPreView.Name = "MenuPrintPreView";
            this.MenuPrintPreView.Size = new System.Drawing.Size(140, 22);
            this.MenuPrintPreView.Text = "Print PreView";
            this.MenuPrintPreView.Click += new System.EventHandler(this.MenuPrintPreView_Click);
            // 
            // MenuPrintGO
            // 
            this.MenuPrintGO.Name = "MenuPrintGO";
            this.MenuPrintGO.Size = new System.Drawing.Size(140, 22);
            this.MenuPrintGO.Text = "Print";
            this.MenuPrintGO.Click += new System.EventHandler(this.MenuPrintGO_Click);
            // 
            // MenuItemEND
            // 
            this.MenuItemEND.Name = "MenuItemEND";
            this.MenuItemEND.Size = new System.Drawing.Size(94, 22);
            this.MenuItemEND.Text = "END";
            this.MenuItemEND.Click += new System.EventHandler(this.MenuItemEND_Click);
            // 
            // MenuSet
            // 
            this.MenuSet.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuSetColumnWidth,
            this.MenuSetColumnWidthA});
            this.MenuSet.Name = "MenuSet";
            this.MenuSet.Size = new System.Drawing.Size(41, 20);
            this.MenuSet.Text = "設定";
            // 
            // MenuSetColumnWidth
            // 
            this.MenuSetColumnWidth.Name = "MenuSetColumnWidth";
            this.MenuSetColumnWidth.Size = new System.Drawing.Size(138, 22);
            this.MenuSetColumnWidth.Text = "項目幅設定";
            this.MenuSetColumnWidth.Visible = false;
            this.MenuSetColumnWidth.Click += new System.EventHandler(this.MenuSetColumnWidth_Click);
            // 
            // MenuSetColumnWidthA
            // 
            this.MenuSetColumnWidthA.Name = "MenuSetColumnWidthA";
            this.MenuSetColumnWidthA.Size = new System.Drawing.Size(138, 22);
            this.MenuSetColumnWidthA.Text = "項目幅設定A";
            this.MenuSetColumnWidthA.Click += new System.EventHandler(this.MenuSetColumnWidthA_Click);
            // 
            // printDialog1
            // 
            this.printDialog1.UseEXDialog = true;
            // 
            // printDocument1
            // 
            this.printDocument1.PrintPage += new System.Drawing.Printing.PrintPageEventHandler(this.printDocument1_PrintPage);
            // 
            // printPreviewDialog1
            // 
            this.printPreviewDialog1.AutoScrollMargin = new System.Drawing.Size(0, 0);
            this.printPreviewDialog1.AutoScrollMinSize = new System.Drawing.Size(0, 0);
            this.printPreviewDialog1.ClientSize = new System.Drawing.Size(400, 300);
            this.printPreviewDialog1.Enabled = true;
            this.printPreviewDialog1.Icon = ((System.Drawing.Icon)(resources.GetObject("printPreviewDialog1.Icon")));
            this.printPreviewDialog1.Name = "printPreviewDialog1";
            this.printPreviewDialog1.Visible = false;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.tbFlnm);
            this.panel1.Controls.Add(this.label1);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 24);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(766, 44);
            this.panel1.TabIndex = 5;
            // 
            // tbFlnm
            // 
            this.tbFlnm.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.tbFlnm.Location = new System.Drawing.Point(0, 25);
            this.tbFlnm.Name = "tbFlnm";
            this.tbFlnm.Size = new System.Drawing.Size(766, 19);
            this.tbFlnm.TabIndex = 3;
            this.tbFlnm.Leave += new System.EventHandler(this.tbFlnm_Leave);
            this.tbFlnm.Enter += new System.EventHandler(this.tbFlnm_Enter);
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(10, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(57, 12);
            this.label1.TabIndex = 2;
            this.label1.Text = "File Name";
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.CmdCANCEL);
            this.panel2.Controls.Add(this.CmdEND);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel2.Location = new System.Drawing.Point(0, 530);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(766, 37);
            this.panel2.TabIndex = 6;
            // 
            // CmdCANCEL
            // 
            this.CmdCANCEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(192)))));
            this.CmdCANCEL.Dock = System.Windows.Forms.DockStyle.Right;
            this.CmdCANCEL.Location = new System.Drawing.Point(616, 0);
            this.CmdCANCEL.Name = "CmdCANCEL";
            this.CmdCANCEL.Size = new System.Drawing.Size(75, 37);
            this.CmdCANCEL.TabIndex = 5;
            this.CmdCANCEL.Text = "キャンセル";
            this.CmdCANCEL.UseVisualStyleBackColor = false;
            // 
            // CmdEND
            // 
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdEND.Dock = System.Windows.Forms.DockStyle.Right;
            this.CmdEND.Location = new System.Drawing.Point(691, 0);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(75, 37);
            this.CmdEND.TabIndex = 4;
            this.CmdEND.Text = "保存終了";
            this.CmdEND.UseVisualStyleBackColor = false;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.panel6);
            this.panel3.Controls.Add(this.listView1);
            this.panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel3.Location = new System.Drawing.Point(0, 288);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(766, 242);
            this.panel3.TabIndex = 7;
            // 
            // panel6
            // 
            this.panel6.Controls.Add(this.CmdEDITb);
            this.panel6.Controls.Add(this.CmdINSb);
            this.panel6.Controls.Add(this.CmdDELb);
            this.panel6.Controls.Add(this.CmdADDb);
            this.panel6.Controls.Add(this.tbBY);
            this.panel6.Controls.Add(this.tbBX);
            this.panel6.Controls.Add(this.tbBNo);
            this.panel6.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel6.Location = new System.Drawing.Point(0, 213);
            this.panel6.Name = "panel6";
            this.panel6.Size = new System.Drawing.Size(766, 29);
            this.panel6.TabIndex = 11;
            // 
            // CmdEDITb
            // 
            this.CmdEDITb.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdEDITb.Location = new System.Drawing.Point(634, 3);
            this.CmdEDITb.Name = "CmdEDITb";
            this.CmdEDITb.Size = new System.Drawing.Size(75, 23);
            this.CmdEDITb.TabIndex = 6;
            this.CmdEDITb.Text = "編集";
            this.CmdEDITb.UseVisualStyleBackColor = false;
            this.CmdEDITb.Click += new System.EventHandler(this.CmdEDITb_Click);
            // 
            // CmdINSb
            // 
            this.CmdINSb.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdINSb.Location = new System.Drawing.Point(553, 3);
            this.CmdINSb.Name = "CmdINSb";
            this.CmdINSb.Size = new System.Drawing.Size(75, 23);
            this.CmdINSb.TabIndex = 5;
            this.CmdINSb.Text = "挿入";
            this.CmdINSb.UseVisualStyleBackColor = false;
            this.CmdINSb.Click += new System.EventHandler(this.CmdINSb_Click);
            // 
            // CmdDELb
            // 
            this.CmdDELb.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.CmdDELb.Location = new System.Drawing.Point(472, 3);
            this.CmdDELb.Name = "CmdDELb";
            this.CmdDELb.Size = new System.Drawing.Size(75, 23);
            this.CmdDELb.TabIndex = 4;
            this.CmdDELb.Text = "削除";
            this.CmdDELb.UseVisualStyleBackColor = false;
            this.CmdDELb.Click += new System.EventHandler(this.CmdDELb_Click);
            // 
            // CmdADDb
            // 
            this.CmdADDb.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdADDb.Location = new System.Drawing.Point(391, 3);
            this.CmdADDb.Name = "CmdADDb";
            this.CmdADDb.Size = new System.Drawing.Size(75, 23);
            this.CmdADDb.TabIndex = 3;
            this.CmdADDb.Text = "追加";
            this.CmdADDb.UseVisualStyleBackColor = false;
            this.CmdADDb.Click += new System.EventHandler(this.CmdADDb_Click);
            // 
            // tbBY
            // 
            this.tbBY.Location = new System.Drawing.Point(216, 3);
            this.tbBY.Name = "tbBY";
            this.tbBY.Size = new System.Drawing.Size(140, 19);
            this.tbBY.TabIndex = 2;
            this.tbBY.Leave += new System.EventHandler(this.tbBY_Leave);
            this.tbBY.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbBY_KeyPress);
            this.tbBY.Enter += new System.EventHandler(this.tbBY_Enter);
            // 
            // tbBX
            // 
            this.tbBX.Location = new System.Drawing.Point(70, 3);
            this.tbBX.Name = "tbBX";
            this.tbBX.Size = new System.Drawing.Size(140, 19);
            this.tbBX.TabIndex = 1;
            this.tbBX.Leave += new System.EventHandler(this.tbBX_Leave);
            this.tbBX.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbBX_KeyPress);
            this.tbBX.Enter += new System.EventHandler(this.tbBX_Enter);
            // 
            // tbBNo
            // 
            this.tbBNo.Location = new System.Drawing.Point(3, 3);
            this.tbBNo.Name = "tbBNo";
            this.tbBNo.Size = new System.Drawing.Size(61, 19);
            this.tbBNo.TabIndex = 0;
            this.tbBNo.Leave += new System.EventHandler(this.tbBNo_Leave);
            this.tbBNo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbBNo_KeyPress);
            this.tbBNo.Enter += new System.EventHandler(this.tbBNo_Enter);
            // 
            // listView1
            // 
            this.listView1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listView1.FullRowSelect = true;
            this.listView1.GridLines = true;
            this.listView1.Location = new System.Drawing.Point(0, 0);
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(766, 242);
            this.listView1.TabIndex = 3;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = System.Windows.Forms.View.Details;
            this.listView1.SelectedIndexChanged += new System.EventHandler(this.listView1_SelectedIndexChanged);
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.panel5);
            this.panel4.Controls.Add(this.listView2);
            this.panel4.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel4.Location = new System.Drawing.Point(0, 68);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(766, 200);
            this.panel4.TabIndex = 8;
            // 
            // panel5
            // 
            this.panel5.Controls.Add(this.CmdEDIT);
            this.panel5.Controls.Add(this.CmdINS);
            this.panel5.Controls.Add(this.CmdDEL);
            this.panel5.Controls.Add(this.CmdAdd);
            this.panel5.Controls.Add(this.tbAName);
            this.panel5.Controls.Add(this.tbANo);
            this.panel5.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel5.Location = new System.Drawing.Point(0, 173);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(766, 27);
            this.panel5.TabIndex = 11;
            // 
            // CmdEDIT
            // 
            this.CmdEDIT.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdEDIT.Location = new System.Drawing.Point(634, 1);
            this.CmdEDIT.Name = "CmdEDIT";
            this.CmdEDIT.Size = new System.Drawing.Size(75, 23);
            this.CmdEDIT.TabIndex = 5;
            this.CmdEDIT.Text = "編集";
            this.CmdEDIT.UseVisualStyleBackColor = false;
            this.CmdEDIT.Click += new System.EventHandler(this.CmdEDIT_Click);
            // 
            // CmdINS
            // 
            this.CmdINS.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdINS.Location = new System.Drawing.Point(553, 1);
            this.CmdINS.Name = "CmdINS";
            this.CmdINS.Size = new System.Drawing.Size(75, 23);
            this.CmdINS.TabIndex = 4;
            this.CmdINS.Text = "挿入";
            this.CmdINS.UseVisualStyleBackColor = false;
            this.CmdINS.Click += new System.EventHandler(this.CmdINS_Click);
            // 
            // CmdDEL
            // 
            this.CmdDEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.CmdDEL.Location = new System.Drawing.Point(472, 1);
            this.CmdDEL.Name = "CmdDEL";
            this.CmdDEL.Size = new System.Drawing.Size(75, 23);
            this.CmdDEL.TabIndex = 3;
            this.CmdDEL.Text = "削除";
            this.CmdDEL.UseVisualStyleBackColor = false;
            this.CmdDEL.Click += new System.EventHandler(this.CmdDEL_Click);
            // 
            // CmdAdd
            // 
            this.CmdAdd.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdAdd.Location = new System.Drawing.Point(391, 1);
            this.CmdAdd.Name = "CmdAdd";
            this.CmdAdd.Size = new System.Drawing.Size(75, 23);
            this.CmdAdd.TabIndex = 2;
            this.CmdAdd.Text = "追加";
            this.CmdAdd.UseVisualStyleBackColor = false;
            this.CmdAdd.Click += new System.EventHandler(this.CmdAdd_Click);
            // 
            // tbAName
            // 
            this.tbAName.Location = new System.Drawing.Point(109, 3);
            this.tbAName.Name = "tbAName";
            this.tbAName.Size = new System.Drawing.Size(261, 19);
            this.tbAName.TabIndex = 1;
            this.tbAName.Leave += new System.EventHandler(this.tbAName_Leave);
            this.tbAName.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbAName_KeyPress);
            this.tbAName.Enter += new System.EventHandler(this.tbAName_Enter);
            // 
            // tbANo
            // 
            this.tbANo.Location = new System.Drawing.Point(3, 3);
            this.tbANo.Name = "tbANo";
            this.tbANo.Size = new System.Drawing.Size(100, 19);
            this.tbANo.TabIndex = 0;
            this.tbANo.Leave += new System.EventHandler(this.tbANo_Leave);
            this.tbANo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbANo_KeyPress);
            this.tbANo.Enter += new System.EventHandler(this.tbANo_Enter);
            // 
            // listView2
            // 
            this.listView2.FullRowSelect = true;
            this.listView2.GridLines = true;
            this.listView2.Location = new System.Drawing.Point(3, 0);
            this.listView2.Name = "listView2";
            this.listView2.Size = new System.Drawing.Size(418, 167);
            this.listView2.TabIndex = 4;
            this.listView2.UseCompatibleStateImageBehavior = false;
            this.listView2.View = System.Windows.Forms.View.Details;
            this.listView2.SelectedIndexChanged += new System.EventHandler(this.listView2_SelectedIndexChanged);
            // 
            // FormDisplayB
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(766, 567);
            this.Controls.Add(this.panel4);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "FormDisplayB";
            this.Text = "FormDisplay";
            this.Load += new System.EventHandler(this.FormDisplay_Load);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel3.ResumeLayout(false);
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.panel4.ResumeLayout(false);
            this.panel5.ResumeLayout(false);
            this.panel5.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
