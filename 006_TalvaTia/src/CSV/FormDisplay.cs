/*
 * Shows the lines of a CSV file in a details list view and prints them as ruled pages. On load,
 * the lines that SYS.ClsSystem.GetStringData returns for strFlnm become list columns and rows,
 * while LvcdList collects each column's title and cell texts to size the columns and later to give
 * each column's print x position. The print menu handlers first make sure a shared page setting
 * exists (landscape by default), then pass printDocument1 to a dialog, a preview or the printer.
 * Each PrintPage call draws the next block of rows and then the title and grid. Page settings and
 * the print row counters are static, so all instances of the form share them.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace TalvaTia.CSV
{
    public partial class FormDisplay : Form
    {
        /// <summary>
        /// The caller must set this before the form loads, because FormDisplay_Load copies it to
        /// the text box and builds the list from it. It is also printed in each page title.
        /// </summary>
        public string strFlnm = "";
        public int SwColumn = 0; // 0: have column   1: none column

        /// <summary>
        /// Built in order Init, SetTitle per column, Set per cell, Calc, then CalcPos. The list
        /// view widths and the print x positions both come from it.
        /// </summary>
        ClsListViewColumnDataList LvcdList = new ClsListViewColumnDataList();

        /// <summary>
        /// Created landscape on first use by SetPageSetting and replaced when Page SET is accepted.
        /// </summary>
        private static System.Drawing.Printing.PageSettings
        storedPageSettings = null;
        /// <summary>
        /// StartCount is the index of the next list row to print between PrintPage calls. It
        /// returns to 0 after the last page, so the next preview or print starts again at row 0.
        /// </summary>
        private static int PrintPageCount = 0;
        private static int StartCount = 0;

        /// <summary>
        /// Rows per page: 40 in landscape and 60 in portrait. These counts also set how many grid
        /// rows DrawWakuYoko and DrawWakuTate draw.
        /// </summary>
        private static float LinesPerPageYoko = 40;
        private static float LinesPerPageTate = 60;

        /// <summary>
        /// One dialog is shared by Printer SET and Print, so a printer chosen in one is kept for
        /// the other.
        /// </summary>
        private PrintDialog prDialog = new PrintDialog();

        public FormDisplay()
        {
            InitializeComponent();
        }

        private void FormDisplay_Load(object sender, EventArgs e)
        {
            tbFlnm.Text = strFlnm;
            SetListView();
        }


        private void SetListView()
        {
            // Each entry is one line of the file. The code reads aList[0] with no count check, so
            // it relies on at least one line being returned.
            ArrayList aList = SYS.ClsSystem.GetStringData(0, strFlnm);

            int cel = 0;
            int iCounter = 0;

            #region AddHeader

            if (SwColumn == 0)
            {
                #region Maintitle

                string strDble = (string)aList[0];
                // Every double quote is removed and the line is then split at each comma, so
                // "a","b",c gives three fields: a, b and c.
                strDble = strDble.Replace("\"", "");
                string[] csvTmp = strDble.Split(',');

                listView1.Columns.Clear();
                LvcdList.Init();

                listView1.Columns.Add("No");
                LvcdList.SetTitle("No");

                cel = csvTmp.Length;
                for (int ii = 0; ii < cel; ii++)
                {
                    listView1.Columns.Add(csvTmp[ii]);
                    LvcdList.SetTitle(csvTmp[ii]);
                }

                // The first line was used as the header, so data rows start at index 1.
                iCounter = 1;
                #endregion

            }
            else
            {
                #region Maintitle
                string strDble = (string)aList[0];
                strDble = strDble.Replace("\"", "");
                string[] csvTmp = strDble.Split(',');

                listView1.Columns.Clear();
                LvcdList.Init();

                listView1.Columns.Add("No");
                LvcdList.SetTitle("No");

                cel = csvTmp.Length;
                // The loop runs to cel inclusive, so a 3-field first line adds headers 000, 001,
                // 002 and 003 after "No". The first line stays in the data because iCounter
                // remains 0.
                for (int ii = 0; ii < cel + 1; ii++)
                {
                    string tt = ii.ToString("000");
                    listView1.Columns.Add(tt);
                    LvcdList.SetTitle(tt);
                }

                #endregion
            }
            #endregion


            //csvArray
            int kk = aList.Count;
            for (int ii = iCounter; ii < kk; ii++)
            {
                string strDble = (string)aList[ii];
                strDble = strDble = strDble.Replace("\"", "");
                string[] csvTmp = strDble.Split(',');

                string[] MArray = new string[cel + 1];

                // The row number is the line's index in aList, so with a header row the first data
                // row shows 1, and without one it shows 0.
                MArray[0] = ii.ToString();
                LvcdList.Set(0, MArray[0]);

                // Missing trailing fields are shown empty. Fields past cel are not shown.
                for (int k = 0; k < cel; k++)
                {
                    MArray[k + 1] = k < csvTmp.Length ? csvTmp[k] : "";
                    LvcdList.Set(k + 1, MArray[k + 1]);
                }


                ListViewItem csvLvImtem = new ListViewItem(MArray);

                listView1.Items.Add(csvLvImtem);
            }

            #region ListAutoResize
            // Column widths are worked out from all titles and cells collected above. CalcPos then
            // turns them into the x positions that DrawString and the grid lines use.
            LvcdList.Calc();

            for (int i = 0; i < cel + 1; i++)
            {
                ClsListViewColumnData sWk = (ClsListViewColumnData)LvcdList[i];
                listView1.Columns[i].Width = sWk.Width;
            }

            LvcdList.CalcPos();
            #endregion

        }

        private void CmdEND_Click(object sender, EventArgs e)
        {
            // Disposing closes the form and releases its controls and components.
            Dispose();
        }

        private void MenuItemEND_Click(object sender, EventArgs e)
        {
            Dispose();

        }

        private void DrawString(System.Drawing.Printing.PrintPageEventArgs e, ArrayList strList, float yPos)
        {
            Font printFont = new Font("ＭＳ 明朝", 10);

            for (int ii = 0; ii < strList.Count; ii++)
            {
                string msg = (string)strList[ii];

                // Column ii is placed at LvcdList.Pos(ii), so the strings must come in column
                // order, with "No" first.
                e.Graphics.DrawString(msg, printFont, Brushes.Black, LvcdList.Pos(ii), yPos, new StringFormat());
            }
        }


        private void SetPageSetting()
        {
            // Only the first call creates settings. Later calls reuse the stored object, which
            // keeps any Page SET changes.
            if (storedPageSettings == null)
            {
                storedPageSettings = new System.Drawing.Printing.PageSettings();
                storedPageSettings.Landscape = true;
            }

            printDocument1.DefaultPageSettings = storedPageSettings;
        }


        private void MenuPrinterSET_Click(object sender, EventArgs e)
        {
            SetPageSetting();

            prDialog.Document = printDocument1;
            DialogResult result = prDialog.ShowDialog();

            //  受け入れなら
            if (result == DialogResult.OK)
            {
                this.printDocument1.DefaultPageSettings = prDialog.Document.DefaultPageSettings;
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

                PageSetupDialog ps = new PageSetupDialog();
                ps.PageSettings = storedPageSettings;

                // Cancel leaves storedPageSettings unchanged. OK stores the dialog's settings,
                // which SetPageSetting and PrintPage then apply.
                if (ps.ShowDialog() == DialogResult.OK)
                {
                    storedPageSettings = ps.PageSettings;
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(" Error " + ex.Message);
            }
        }

        private void MenuPrintPreView_Click(object sender, EventArgs e)
        {
            try
            {
                SetPageSetting();

                // A new preview dialog replaces the field each time. Showing it runs
                // printDocument1's pages, so PrintPage and its static counters run for previews as
                // well as for real prints.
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
            try
            {
                SetPageSetting();

                prDialog.Document = printDocument1;
                DialogResult result = prDialog.ShowDialog();

                //  受け入れなら
                if (result == DialogResult.OK)
                {
                    this.printDocument1.DefaultPageSettings = prDialog.Document.DefaultPageSettings;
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
            Font printFont = new Font("ＭＳ 明朝", 10);
            float x = e.MarginBounds.Left;
            float y = e.MarginBounds.Top;

            // Refreshed from the list view on every page before any text is placed.
            LvcdList.SetWidth(listView1);

            try
            {

                if (storedPageSettings != null)
                {
                    printDocument1.DefaultPageSettings = storedPageSettings;
                }

                // SetPageSetting runs in every print path here before the document prints, so
                // storedPageSettings is set before Landscape is read.
                float linepergage = LinesPerPageTate;

                if (storedPageSettings.Landscape)
                {
                    linepergage = LinesPerPageYoko;
                }

                //-------------------------
                // Print OutPut
                //-------------------------
                int r = PrintOutB(e, StartCount, linepergage);

                // Example in landscape with 100 rows: the pages draw rows 0–39, 40–79 and 80–99.
                // StartCount goes 40, 80, 100, and the third page ends the job.
                StartCount += r;
                PrintPageCount++;

                #region Print-Okay?

                // The title, header and grid are drawn after the rows, on every page, including a
                // short last page.
                if (storedPageSettings.Landscape)
                {
                    DrawWakuYoko(e);
                }
                else
                {
                    DrawWakuTate(e);
                }

                if (StartCount < listView1.Items.Count)
                {
                    e.HasMorePages = true;
                }
                else
                {
                    e.HasMorePages = false;
                    PrintPageCount = 0;
                    StartCount = 0;
                }


                #endregion
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }


        private int PrintOutB(System.Drawing.Printing.PrintPageEventArgs e, int stCount, float LinesPerPage)
        {
            float ySpace = 0;
            int n = 0;

            for (int ll = stCount; ll < listView1.Items.Count; ll++)
            {
                ArrayList sWk = new ArrayList();
                string strMoji = "";

                // Rows are spaced 16 units apart, starting 100 units down. With 40 rows per page,
                // the last one is at 100 + 39×16 = 724.
                ySpace = 100 + (n * 16);

                int pg = ll + 1;
                if (pg <= listView1.Items.Count)
                {
                    ListViewItem aa = listView1.Items[pg - 1];

                    int cc = aa.SubItems.Count;

                    for (int kk = 0; kk < cc; kk++)
                    {
                        strMoji = aa.SubItems[kk].Text;
                        sWk.Add(strMoji);
                    }
                }
                DrawString(e, sWk, ySpace);

                n++;

                // The loop stops once n reaches LinesPerPage or the list runs out. n, the number
                // of rows drawn, is returned so the caller can advance StartCount.
                if (n < LinesPerPage)
                {
                }
                else
                    break;
            }

            return n;
        }


        private void DrawWakuYoko(System.Drawing.Printing.PrintPageEventArgs e)
        {
            Pen pen = new Pen(Brushes.Black, 1);
            int pX = 10;
            int pY = 10;
            int width = 100;
            int nXpos = 100;

            #region Title

            Font titleFont = new Font("ＭＳ 明朝", 12);
            float titleSpace = 60;

            // The title is the file name followed by the time the page is drawn, so different
            // pages of one job can show different times.
            string strTitle = strFlnm + "   " + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");

            e.Graphics.DrawString(strTitle, titleFont, Brushes.Black, 80, titleSpace, new StringFormat());
            #endregion

            #region Sheet

            titleSpace = 80;
            ArrayList sWk = LvcdList.GetTopMeimoku();
            DrawString(e, sWk, titleSpace);

            Font sheetFont = new Font("ＭＳ 明朝", 11);

            pX = 35;
            pY = 80;
            width = 1050;
            nXpos = 20;

            e.Graphics.DrawRectangle(pen, pX, pY, width, nXpos);

            int x2Pos = pX;
            nXpos = 100;
            int width2 = 16;

            // Draws LinesPerPageYoko + 1 = 41 boxes, each 16 high, from y = 100, so the grid ends
            // at 756, below the 40 rows of text.
            for (int i = 0; i < (int)LinesPerPageYoko + 1; i++)
            {
                int xPos2 = nXpos + (i * width2);
                e.Graphics.DrawRectangle(pen, x2Pos, xPos2, width, width2);
            }

            pY = 80;
            // 16×40 + 100 + 16 = 756. The vertical lines run from the header top at 80 to the grid
            // bottom.
            int ySpace = (width2 * (int)LinesPerPageYoko + 100 + width2);
            foreach (ClsListViewColumnData sWk2 in LvcdList)
            {
                // Each line sits 5 units left of its column's text x position.
                pX = sWk2.Pos - 5;
                e.Graphics.DrawLine(pen, pX, pY, pX, ySpace);//縦線
            }
            #endregion

        }

        private void DrawWakuTate(System.Drawing.Printing.PrintPageEventArgs e)
        {
            Pen pen = new Pen(Brushes.Black, 1);
            int pX = 10;
            int pY = 10;
            int width = 100;
            int nXpos = 100;

            #region Title

            Font titleFont = new Font("ＭＳ 明朝", 12);
            float titleSpace = 60;

            string strTitle = strFlnm +"   " + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss");

            e.Graphics.DrawString(strTitle, titleFont, Brushes.Black, 80, titleSpace, new StringFormat());
            #endregion

            #region Sheet

            titleSpace = 80;
            ArrayList sWk = LvcdList.GetTopMeimoku();
            DrawString(e, sWk, titleSpace);

            Font sheetFont = new Font("ＭＳ 明朝", 11);

            pX = 35;
            pY = 80;
            width = 750;
            nXpos = 20;

            e.Graphics.DrawRectangle(pen, pX, pY, width, nXpos);

            int x2Pos = pX;
            nXpos = 100;
            int width2 = 16;

            // In portrait, 61 boxes from y = 100 end at 1076, and the frame is 750 wide instead of
            // 1050.
            for (int i = 0; i < (int)LinesPerPageTate + 1; i++)
            {
                int xPos = nXpos + (i * width2);
                e.Graphics.DrawRectangle(pen, x2Pos, xPos, width, width2);
            }


            pY = 80;
            // 60×16 + 100 + 16 = 1076, which matches the bottom of the portrait grid.
            int ySpace = ((int)LinesPerPageTate * width2) + 100 + width2;
            foreach (ClsListViewColumnData sWk2 in LvcdList)
            {
                pX = sWk2.Pos - 5;

                e.Graphics.DrawLine(pen, pX, pY, pX, ySpace);//縦線
            }

            #endregion

        }


    }
}
