/*
 * Provides a two-level editor: a list of ClsDataBase02 records shown in listView1, and the child
 * ClsDataBase entries (dList) of the selected record shown in listView2. On Load the list is read
 * from strPath and listView1 is filled, and selecting a row there refills listView2. Each add,
 * insert, edit or delete button changes the list view row and the matching list entry at the same
 * index, so row positions and list positions stay in step. The selected indexes are kept in
 * SelPos1 and SelPos2. OK saves the whole list back to strPath and closes the form, while Cancel
 * closes it without saving.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace TalvaTia.DB
{
    public class FormDataBase02 : System.Windows.Forms.Form
    {
        private System.Windows.Forms.ListView listView1;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.MenuStrip menuStrip1;
        private System.Windows.Forms.ToolStripMenuItem MenuPrin;
        private System.Windows.Forms.ToolStripMenuItem MenuSetPrinter;
        private System.Windows.Forms.ToolStripMenuItem MenuSetPage;
        /// <summary>
        /// 必要なデザイナ変数です。
        /// </summary>
        private System.Windows.Forms.ListView listView2;
        private System.Windows.Forms.ColumnHeader columnHeader4;
        private System.Windows.Forms.ColumnHeader columnHeader5;
        private System.Windows.Forms.ColumnHeader columnHeader6;
        private System.Windows.Forms.ToolStripMenuItem MenuPerView;
        private System.Windows.Forms.ToolStripMenuItem MenuPrintGo;
        /// <summary>
        /// The caller must set strFlnm and strPath before the form loads, because
        /// FormDataBase02_Load reads both of them.
        /// </summary>
        public string strFlnm = "";
        public string strPath = "";

        /// <summary>
        /// Index of the selected row in listView1 and Db02List. The value -1 means no row is
        /// selected, and ListView2SetUp and CmdAdd02_Click check for that value.
        /// </summary>
        private int SelPos1 = -1;
        /// <summary>
        /// Index of the selected row in listView2 and in the dList of the selected parent, or -1
        /// before any child row is selected.
        /// </summary>
        private int SelPos2 = -1;

        /// <summary>
        /// Holds the data being edited. Every edit in the form changes this list directly, and only
        /// CmdOK_Click writes it back to disk.
        /// </summary>
        private ClsDataBase02List Db02List = new ClsDataBase02List();
        private System.Windows.Forms.Button CmdADD;
        private System.Windows.Forms.Button CmdEDIT;
        private System.Windows.Forms.Button CmdINS;
        private System.Windows.Forms.Button CmdDEL;
        private System.Windows.Forms.Button CmdAdd02;
        private System.Windows.Forms.Button CmdEdit02;
        private System.Windows.Forms.Button CmdIns02;
        private System.Windows.Forms.Button CmdDel02;
        private System.Windows.Forms.Button CmdCANCEL;
        private System.Windows.Forms.Button CmdOK;
        private System.Windows.Forms.TextBox tb01;
        private System.Windows.Forms.TextBox tb02;
        private System.Windows.Forms.TextBox tb03;
        private System.Windows.Forms.TextBox tb06;
        private System.Windows.Forms.TextBox tb05;
        private System.Windows.Forms.TextBox tb04;
        private System.ComponentModel.IContainer components = null;

        public FormDataBase02()
        {
            //
            // Windows フォーム デザイナ サポートに必要です。
            //
            InitializeComponent();
        }

        private void FormDataBase02_Load(object sender, System.EventArgs e)
        {
            // The file name must be given to the list before Load runs, so it is copied first.
            Db02List.strFlnm = strFlnm;

            Db02List.Load(strPath);

            // Fills listView1 and selects its first row. The selection handler then sets SelPos1
            // and fills listView2.
            ListView1SetUp();
        }

        private void CmdCANCEL_Click(object sender, System.EventArgs e)
        {
            // Closing without calling Save drops every change made in this session.
            this.Dispose();
        }

        private void CmdOK_Click(object sender, System.EventArgs e)
        {
            Db02List.Save(strPath);
            this.Dispose();
        }
        /// <summary>
        /// Builds one row per top-level record, with a 1-based row number that goes into the first
        /// column through GetListViewItemData.
        /// </summary>
        private void ListView1SetUp()
        {
            listView1.Items.Clear();

            int i = 0;
            foreach (ClsDataBase02 dat in Db02List)
            {
                i++;
                ListViewItem lvi = dat.GetListViewItemData(i);
                listView1.Items.Add(lvi);
            }

            if (listView1.Items.Count > 0)
            {
                // Selecting row 0 triggers listView1_SelectedIndexChanged, which loads the text
                // boxes and the child list. An empty list leaves the form with no selection.
                listView1.Items[0].Selected = true;
            }
        }
        /// <summary>
        /// Shows the children of the record at SelPos1, or leaves listView2 empty when no parent is
        /// selected.
        /// </summary>
        private void ListView2SetUp()
        {
            listView2.Items.Clear();

            if (SelPos1 < 0) return;

            ClsDataBase02 dat1 = (ClsDataBase02)Db02List[SelPos1];

            int i = 0;

            foreach (ClsDataBase dat in dat1.dList)
            {
                i++;
                ListViewItem lvi = dat.GetListViewItemData(i);
                listView2.Items.Add(lvi);
            }
        }

        private void CmdDEL_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView1.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }

            // The row is removed from the view and from Db02List at the same index. This keeps the
            // view index and the list index equal for every later command.
            listView1.Items.RemoveAt(SelPos1);
            Renum1();
            Db02List.RemoveAt(SelPos1);

        }

        private void CmdINS_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView1.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }

            // The new row is built from the text boxes and placed before the selected row.
            ListViewItem lvi = GetData1();
            listView1.Items.Insert(SelPos1, lvi);
            Renum1();

            ClsDataBase02 dat = new ClsDataBase02();
            dat.Set(lvi);
            Db02List.Insert(SelPos1, dat);
            // The selected record has moved down by one, so SelPos1 follows it. For example, with
            // the selection at 2, the new row takes index 2, the old row moves to 3, and SelPos1
            // becomes 3.
            SelPos1++;

        }

        private void CmdEDIT_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView1.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }

            ListViewItem lvi = GetData1();
            // The view row is replaced, but the existing record object is updated in place through
            // Set, so its dList children are kept.
            listView1.Items[SelPos1] = lvi;
            Renum1();

            ClsDataBase02 dat = (ClsDataBase02)Db02List[SelPos1];
            dat.Set(lvi);

        }

        private void CmdADD_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView1.Items.Count;

            ListViewItem lvi = GetData1();
            // Appends at the end of both the view and Db02List. Unlike insert and edit, this needs
            // no selection.
            listView1.Items.Add(lvi);
            Renum1();

            ClsDataBase02 dat = new ClsDataBase02();
            dat.Set(lvi);
            Db02List.Add(dat);

        }
        /// <summary>
        /// Rewrites the first column with 1-based positions after any change. For example, deleting
        /// row 2 of 4 leaves rows numbered 1, 2 and 3.
        /// </summary>
        private void Renum1()
        {
            int itmcnt = listView1.Items.Count;
            for (int i = 0; i < itmcnt; i++)
            {
                int j = i + 1;
                listView1.Items[i].SubItems[(int)0].Text = j.ToString();
            }
        }
        private void Renum2()
        {
            int itmcnt = listView2.Items.Count;
            for (int i = 0; i < itmcnt; i++)
            {
                int j = i + 1;
                listView2.Items[i].SubItems[(int)0].Text = j.ToString();
            }
        }

        private void CmdDel02_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView2.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }
            listView2.Items.RemoveAt(SelPos2);
            Renum2();

            // The children belong to the parent that is selected in listView1, so SelPos1 picks
            // which dList is changed.
            ClsDataBase02 dat = (ClsDataBase02)Db02List[SelPos1];

            dat.dList.RemoveAt(SelPos2);
        }

        private void CmdIns02_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView2.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }

            ListViewItem lvi = GetData2();
            listView2.Items.Insert(SelPos2, lvi);
            Renum2();

            ClsDataBase dat = new ClsDataBase();
            dat.Set(lvi);

            ClsDataBase02 s = (ClsDataBase02)Db02List[SelPos1];
            s.dList.Insert(SelPos2, dat);
            // Keeps SelPos2 on the child that was selected before, which the insert has pushed
            // down by one.
            SelPos2++;
        }


        private void CmdEdit02_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView2.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }
            ListViewItem lvi = GetData2();
            listView2.Items[SelPos2] = lvi;
            Renum2();

            // Unlike CmdEDIT_Click, this replaces the child with a new ClsDataBase built from the
            // text boxes instead of updating the old object.
            ClsDataBase dat = new ClsDataBase();
            dat.Set(lvi);

            ClsDataBase02 s = (ClsDataBase02)Db02List[SelPos1];
            s.dList[SelPos2] = dat;

        }

        private void CmdAdd02_Click(object sender, System.EventArgs e)
        {
            int itmcnt = listView2.Items.Count;
            // A child can only be added when a parent row is selected and still exists in
            // listView1.
            if (SelPos1 < 0 || SelPos1 >= listView1.Items.Count)
            {
                return;
            }

            ListViewItem lvi = GetData2();

            listView2.Items.Add(lvi);
            Renum2();

            ClsDataBase dat = new ClsDataBase();
            dat.Set(lvi);

            ClsDataBase02 s = (ClsDataBase02)Db02List[SelPos1];
            s.dList.Add(dat);
        }

        private void listView1_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            int itmcnt = listView1.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }

            // Only the first selected index is used.
            int i = listView1.SelectedIndices[0];

            ListViewItem lvi = listView1.Items[i];

            lvi.BackColor = System.Drawing.Color.Pink;

            // The earlier row may have been deleted, so its index is checked against the current
            // count before its color is reset.
            if (SelPos1 != -1 && SelPos1 < listView1.Items.Count)
            {
                listView1.Items[SelPos1].BackColor = System.Drawing.Color.White;
            }

            // SelPos1 must be updated before ListView2SetUp, because that method reads it to
            // choose which children to show.
            SelPos1 = i;
            SetData1(lvi);
            ListView2SetUp();
        }

        private void listView2_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            int itmcnt = listView2.SelectedIndices.Count;
            if (itmcnt == 0)
            {
                return;
            }

            int i = listView2.SelectedIndices[0];

            ListViewItem lvi = listView2.Items[i];

            lvi.BackColor = System.Drawing.Color.Pink;

            // Same bounds check as for listView1, since a child delete can leave SelPos2 past the
            // end.
            if (SelPos2 != -1 && SelPos2 < listView2.Items.Count)
            {
                listView2.Items[SelPos2].BackColor = System.Drawing.Color.White;
            }

            SelPos2 = i;
            SetData2(lvi);

        }

        /// <summary>
        /// Copies the row number, code and name columns into the upper text boxes. tb01 is
        /// disabled, so its number is only shown and Renum1 overwrites it.
        /// </summary>
        private void SetData1(ListViewItem dat)
        {
            tb01.Text = dat.SubItems[0].Text;
            tb02.Text = dat.SubItems[1].Text;
            tb03.Text = dat.SubItems[2].Text;
        }
        /// <summary>
        /// Builds a row from the upper text boxes. Only the first three of the five array slots are
        /// filled, matching the three columns.
        /// </summary>
        private ListViewItem GetData1()
        {
            String[] txt2 = new String[5];
            txt2[0] = tb01.Text;
            txt2[1] = tb02.Text;
            txt2[2] = tb03.Text;

            ListViewItem lvp = new ListViewItem(txt2);
            return lvp;
        }

        /// <summary>
        /// Copies a child row's columns into the lower text boxes tb04 to tb06.
        /// </summary>
        private void SetData2(ListViewItem dat)
        {
            tb04.Text = dat.SubItems[0].Text;
            tb05.Text = dat.SubItems[1].Text;
            tb06.Text = dat.SubItems[2].Text;
        }
        /// <summary>
        /// Builds a child row from the lower text boxes in the same way as GetData1.
        /// </summary>
        private ListViewItem GetData2()
        {
            String[] txt2 = new String[5];
            txt2[0] = tb04.Text;
            txt2[1] = tb05.Text;
            txt2[2] = tb06.Text;

            ListViewItem lvp = new ListViewItem(txt2);
            return lvp;
        }
        /// <summary>
        /// Colors the focused text box pink and restores white on leave, for tb02, tb03, tb05 and
        /// tb06.
        /// </summary>
        private void tb02_Enter(object sender, System.EventArgs e)
        {
            tb02.BackColor = System.Drawing.Color.Pink;
        }

        private void tb02_Leave(object sender, System.EventArgs e)
        {
            tb02.BackColor = System.Drawing.Color.White;
        }

        private void tb03_Enter(object sender, System.EventArgs e)
        {
            tb03.BackColor = System.Drawing.Color.Pink;
        }

        private void tb03_Leave(object sender, System.EventArgs e)
        {
            tb03.BackColor = System.Drawing.Color.White;
        }

        private void tb05_Enter(object sender, System.EventArgs e)
        {
            tb05.BackColor = System.Drawing.Color.Pink;
        }

        private void tb05_Leave(object sender, System.EventArgs e)
        {
            tb05.BackColor = System.Drawing.Color.White;
        }

        private void tb06_Enter(object sender, System.EventArgs e)
        {
            tb06.BackColor = System.Drawing.Color.Pink;
        }

        private void tb06_Leave(object sender, System.EventArgs e)
        {
            tb06.BackColor = System.Drawing.Color.White;
        }

        /// <summary>
        /// Pressing Enter moves the focus between the code box and the name box, in both
        /// directions.
        /// </summary>
        private void tb02_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
                tb03.Focus();
        }

        private void tb03_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
                tb02.Focus();
        }

        /// <summary>
        /// The same Enter key toggle for the child code and name boxes.
        /// </summary>
        private void tb05_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
                tb06.Focus();
        }

        private void tb06_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
                tb05.Focus();
        }
        /// <summary>
        /// Disposes the designer component container before the base form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates the controls, places them and wires the event handlers. The code boxes have the
        /// IME turned off and the name boxes have it turned on. The disabled tb01 and tb04 only
        /// show row numbers.
        /// </summary>
        private void InitializeComponent()
        {
            this.listView1 = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.MenuPrin = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSetPrinter = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuSetPage = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPerView = new System.Windows.Forms.ToolStripMenuItem();
            this.MenuPrintGo = new System.Windows.Forms.ToolStripMenuItem();
            this.listView2 = new System.Windows.Forms.ListView();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader6 = new System.Windows.Forms.ColumnHeader();
            this.CmdADD = new System.Windows.Forms.Button();
            this.CmdEDIT = new System.Windows.Forms.Button();
            this.CmdINS = new System.Windows.Forms.Button();
            this.CmdDEL = new System.Windows.Forms.Button();
            this.CmdAdd02 = new System.Windows.Forms.Button();
            this.CmdEdit02 = new System.Windows.Forms.Button();
            this.CmdIns02 = new System.Windows.Forms.Button();
            this.CmdDel02 = new System.Windows.Forms.Button();
            this.CmdCANCEL = new System.Windows.Forms.Button();
            this.CmdOK = new System.Windows.Forms.Button();
            this.tb01 = new System.Windows.Forms.TextBox();
            this.tb02 = new System.Windows.Forms.TextBox();
            this.tb03 = new System.Windows.Forms.TextBox();
            this.tb06 = new System.Windows.Forms.TextBox();
            this.tb05 = new System.Windows.Forms.TextBox();
            this.tb04 = new System.Windows.Forms.TextBox();
            this.menuStrip1.SuspendLayout();
            this.SuspendLayout();
            //
            // listView1
            //
            this.listView1.CheckBoxes = true;
            this.listView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3});
            this.listView1.FullRowSelect = true;
            this.listView1.GridLines = true;
            this.listView1.Location = new System.Drawing.Point(11, 27);
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(471, 146);
            this.listView1.TabIndex = 0;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = System.Windows.Forms.View.Details;
            this.listView1.SelectedIndexChanged += new System.EventHandler(this.listView1_SelectedIndexChanged);
            //
            // columnHeader1
            //
            this.columnHeader1.Text = "No";
            //
            // columnHeader2
            //
            this.columnHeader2.Text = "Code";
            this.columnHeader2.Width = 123;
            //
            // columnHeader3
            //
            this.columnHeader3.Text = "Name";
            this.columnHeader3.Width = 255;
            //
            // menuStrip1
            //
            this.menuStrip1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuPrin});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.Size = new System.Drawing.Size(494, 24);
            this.menuStrip1.TabIndex = 1;
            this.menuStrip1.Text = "menuStrip1";
            //
            // MenuPrin
            //
            this.MenuPrin.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.MenuSetPrinter,
            this.MenuSetPage,
            this.MenuPerView,
            this.MenuPrintGo});
            this.MenuPrin.Name = "MenuPrin";
            this.MenuPrin.Size = new System.Drawing.Size(41, 20);
            this.MenuPrin.Text = "Print";
            //
            // MenuSetPrinter
            //
            this.MenuSetPrinter.Name = "MenuSetPrinter";
            this.MenuSetPrinter.Size = new System.Drawing.Size(138, 22);
            this.MenuSetPrinter.Text = "プリンタ設定";
            //
            // MenuSetPage
            //
            this.MenuSetPage.Name = "MenuSetPage";
            this.MenuSetPage.Size = new System.Drawing.Size(138, 22);
            this.MenuSetPage.Text = "ページ設定";
            //
            // MenuPerView
            //
            this.MenuPerView.Name = "MenuPerView";
            this.MenuPerView.Size = new System.Drawing.Size(138, 22);
            this.MenuPerView.Text = "印刷プレビュー";
            //
            // MenuPrintGo
            //
            this.MenuPrintGo.Name = "MenuPrintGo";
            this.MenuPrintGo.Size = new System.Drawing.Size(138, 22);
            this.MenuPrintGo.Text = "印刷";
            //
            // listView2
            //
            this.listView2.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader4,
            this.columnHeader5,
            this.columnHeader6});
            this.listView2.FullRowSelect = true;
            this.listView2.GridLines = true;
            this.listView2.Location = new System.Drawing.Point(11, 253);
            this.listView2.Name = "listView2";
            this.listView2.Size = new System.Drawing.Size(471, 146);
            this.listView2.TabIndex = 2;
            this.listView2.UseCompatibleStateImageBehavior = false;
            this.listView2.View = System.Windows.Forms.View.Details;
            this.listView2.SelectedIndexChanged += new System.EventHandler(this.listView2_SelectedIndexChanged);
            //
            // columnHeader4
            //
            this.columnHeader4.Text = "No";
            //
            // columnHeader5
            //
            this.columnHeader5.Text = "Code";
            this.columnHeader5.Width = 123;
            //
            // columnHeader6
            //
            this.columnHeader6.Text = "Name";
            this.columnHeader6.Width = 255;
            //
            // CmdADD
            //
            this.CmdADD.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdADD.Location = new System.Drawing.Point(397, 204);
            this.CmdADD.Name = "CmdADD";
            this.CmdADD.Size = new System.Drawing.Size(52, 31);
            this.CmdADD.TabIndex = 52;
            this.CmdADD.Text = "追加";
            this.CmdADD.UseVisualStyleBackColor = false;
            this.CmdADD.Click += new System.EventHandler(this.CmdADD_Click);
            //
            // CmdEDIT
            //
            this.CmdEDIT.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdEDIT.Location = new System.Drawing.Point(325, 204);
            this.CmdEDIT.Name = "CmdEDIT";
            this.CmdEDIT.Size = new System.Drawing.Size(52, 31);
            this.CmdEDIT.TabIndex = 51;
            this.CmdEDIT.Text = "修正";
            this.CmdEDIT.UseVisualStyleBackColor = false;
            this.CmdEDIT.Click += new System.EventHandler(this.CmdEDIT_Click);
            //
            // CmdINS
            //
            this.CmdINS.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdINS.Location = new System.Drawing.Point(251, 204);
            this.CmdINS.Name = "CmdINS";
            this.CmdINS.Size = new System.Drawing.Size(52, 31);
            this.CmdINS.TabIndex = 50;
            this.CmdINS.Text = "挿入";
            this.CmdINS.UseVisualStyleBackColor = false;
            this.CmdINS.Click += new System.EventHandler(this.CmdINS_Click);
            //
            // CmdDEL
            //
            this.CmdDEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.CmdDEL.Location = new System.Drawing.Point(184, 204);
            this.CmdDEL.Name = "CmdDEL";
            this.CmdDEL.Size = new System.Drawing.Size(52, 31);
            this.CmdDEL.TabIndex = 49;
            this.CmdDEL.Text = "削除";
            this.CmdDEL.UseVisualStyleBackColor = false;
            this.CmdDEL.Click += new System.EventHandler(this.CmdDEL_Click);
            //
            // CmdAdd02
            //
            this.CmdAdd02.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdAdd02.Location = new System.Drawing.Point(397, 432);
            this.CmdAdd02.Name = "CmdAdd02";
            this.CmdAdd02.Size = new System.Drawing.Size(52, 31);
            this.CmdAdd02.TabIndex = 56;
            this.CmdAdd02.Text = "追加";
            this.CmdAdd02.UseVisualStyleBackColor = false;
            this.CmdAdd02.Click += new System.EventHandler(this.CmdAdd02_Click);
            //
            // CmdEdit02
            //
            this.CmdEdit02.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdEdit02.Location = new System.Drawing.Point(325, 432);
            this.CmdEdit02.Name = "CmdEdit02";
            this.CmdEdit02.Size = new System.Drawing.Size(52, 31);
            this.CmdEdit02.TabIndex = 55;
            this.CmdEdit02.Text = "修正";
            this.CmdEdit02.UseVisualStyleBackColor = false;
            this.CmdEdit02.Click += new System.EventHandler(this.CmdEdit02_Click);
            //
            // CmdIns02
            //
            this.CmdIns02.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdIns02.Location = new System.Drawing.Point(251, 432);
            this.CmdIns02.Name = "CmdIns02";
            this.CmdIns02.Size = new System.Drawing.Size(52, 31);
            this.CmdIns02.TabIndex = 54;
            this.CmdIns02.Text = "挿入";
            this.CmdIns02.UseVisualStyleBackColor = false;
            this.CmdIns02.Click += new System.EventHandler(this.CmdIns02_Click);
            //
            // CmdDel02
            //
            this.CmdDel02.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.CmdDel02.Location = new System.Drawing.Point(184, 432);
            this.CmdDel02.Name = "CmdDel02";
            this.CmdDel02.Size = new System.Drawing.Size(52, 31);
            this.CmdDel02.TabIndex = 53;
            this.CmdDel02.Text = "削除";
            this.CmdDel02.UseVisualStyleBackColor = false;
            this.CmdDel02.Click += new System.EventHandler(this.CmdDel02_Click);
            //
            // CmdCANCEL
            //
            this.CmdCANCEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.CmdCANCEL.Location = new System.Drawing.Point(317, 469);
            this.CmdCANCEL.Name = "CmdCANCEL";
            this.CmdCANCEL.Size = new System.Drawing.Size(74, 31);
            this.CmdCANCEL.TabIndex = 58;
            this.CmdCANCEL.Text = "キャンセル";
            this.CmdCANCEL.UseVisualStyleBackColor = false;
            this.CmdCANCEL.Click += new System.EventHandler(this.CmdCANCEL_Click);
            //
            // CmdOK
            //
            this.CmdOK.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(128)))), ((int)(((byte)(255)))));
            this.CmdOK.Location = new System.Drawing.Point(397, 469);
            this.CmdOK.Name = "CmdOK";
            this.CmdOK.Size = new System.Drawing.Size(74, 31);
            this.CmdOK.TabIndex = 57;
            this.CmdOK.Text = "登録";
            this.CmdOK.UseVisualStyleBackColor = false;
            this.CmdOK.Click += new System.EventHandler(this.CmdOK_Click);
            //
            // tb01
            //
            this.tb01.Enabled = false;
            this.tb01.Location = new System.Drawing.Point(12, 179);
            this.tb01.Name = "tb01";
            this.tb01.Size = new System.Drawing.Size(61, 19);
            this.tb01.TabIndex = 59;
            //
            // tb02
            //
            this.tb02.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tb02.Location = new System.Drawing.Point(79, 179);
            this.tb02.Name = "tb02";
            this.tb02.Size = new System.Drawing.Size(117, 19);
            this.tb02.TabIndex = 60;
            this.tb02.Enter += new System.EventHandler(this.tb02_Enter);
            this.tb02.Leave += new System.EventHandler(this.tb02_Leave);
            this.tb02.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb02_KeyPress);
            //
            // tb03
            //
            this.tb03.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tb03.Location = new System.Drawing.Point(202, 179);
            this.tb03.Name = "tb03";
            this.tb03.Size = new System.Drawing.Size(247, 19);
            this.tb03.TabIndex = 61;
            this.tb03.Enter += new System.EventHandler(this.tb03_Enter);
            this.tb03.Leave += new System.EventHandler(this.tb03_Leave);
            this.tb03.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb03_KeyPress);
            //
            // tb06
            //
            this.tb06.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tb06.Location = new System.Drawing.Point(202, 405);
            this.tb06.Name = "tb06";
            this.tb06.Size = new System.Drawing.Size(247, 19);
            this.tb06.TabIndex = 64;
            this.tb06.Enter += new System.EventHandler(this.tb06_Enter);
            this.tb06.Leave += new System.EventHandler(this.tb06_Leave);
            this.tb06.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb06_KeyPress);
            //
            // tb05
            //
            this.tb05.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.tb05.Location = new System.Drawing.Point(79, 405);
            this.tb05.Name = "tb05";
            this.tb05.Size = new System.Drawing.Size(117, 19);
            this.tb05.TabIndex = 63;
            this.tb05.Enter += new System.EventHandler(this.tb05_Enter);
            this.tb05.Leave += new System.EventHandler(this.tb05_Leave);
            this.tb05.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb05_KeyPress);
            //
            // tb04
            //
            this.tb04.Enabled = false;
            this.tb04.Location = new System.Drawing.Point(12, 405);
            this.tb04.Name = "tb04";
            this.tb04.Size = new System.Drawing.Size(61, 19);
            this.tb04.TabIndex = 62;
            //
            // FormDataBase02
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(494, 511);
            this.Controls.Add(this.tb06);
            this.Controls.Add(this.tb05);
            this.Controls.Add(this.tb04);
            this.Controls.Add(this.tb03);
            this.Controls.Add(this.tb02);
            this.Controls.Add(this.tb01);
            this.Controls.Add(this.CmdCANCEL);
            this.Controls.Add(this.CmdOK);
            this.Controls.Add(this.CmdAdd02);
            this.Controls.Add(this.CmdEdit02);
            this.Controls.Add(this.CmdIns02);
            this.Controls.Add(this.CmdDel02);
            this.Controls.Add(this.CmdADD);
            this.Controls.Add(this.CmdEDIT);
            this.Controls.Add(this.CmdINS);
            this.Controls.Add(this.CmdDEL);
            this.Controls.Add(this.listView2);
            this.Controls.Add(this.listView1);
            this.Controls.Add(this.menuStrip1);
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "FormDataBase02";
            this.Text = "FormDataBase02";
            this.Load += new System.EventHandler(this.FormDataBase02_Load);
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
