/*
 * Shows one data row as a user control: a four-digit row number label followed by one TextBox or
 * ComboBox per column, laid out left to right by the column widths. Set(ClsTbCbList,
 * ClsComboDataList) must run first, because it builds the cell controls into TbB at column indexes
 * that later become their TabIndex values. Display and the Load handler add and place those cells,
 * and Set(string) and GetData move comma-separated text in and out. The key handlers move focus
 * between cells and raise the row's own KeyPress or KeyDown when a move leaves the row, so the
 * owning list can react.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Collections;
using TalvaTia.CSV.UCtrl.LTbCb;

namespace TalvaTia.CSV.UCtrl.LTbCb
{
    /// <summary>
    /// 一行分のTextBoxListを管理するクラス
    /// </summary>
    public partial class UcLTbCbList: UserControl
    {
        /// <summary>
        /// Column layout for this row, filled by Set; the loops below take their column count from
        /// it and expect TbB to hold one control per column.
        /// </summary>
        public ClsTbCbList TbCbList = new ClsTbCbList();
        public ClsComboDataList CmboList = new ClsComboDataList();
        /// <summary>
        /// Cell controls indexed by column, each a TextBox or ComboBox.
        /// </summary>
        public ArrayList TbB   = new ArrayList();
        /// <summary>
        /// Column index last set by SetFocus or the arrow-key handler. After an arrow step off
        /// either end it is Count or -1, and the owning list reads it to move to another row.
        /// </summary>
        public int no = 0;

        public UcLTbCbList()
        {
            InitializeComponent();
        }
        // ============================================================
        public void Set(ClsTbCbList TcList, ClsComboDataList CdList)
        {
            // The lookups are copied in first, because the combo box for column ii is built from
            // the CmboList entry whose no equals ii.
            TbCbList.Set(TcList);
            CmboList.Set(CdList);
            int grpC = TbCbList.Count;
            TbB.Clear();
            // Sw must be 0 or 1 for every column: any other value adds no control, and the later
            // loops that index TbB by column number assume one control per column.
            for (int ii = 0; ii < grpC; ii++)
            {
                ClsTbCb gTd = (ClsTbCb)TbCbList[ii];
                if (gTd.Sw == ClsTbCb.SwTextBox)
                {
                    TextBox Tb = new TextBox();
                    Tb.Width = 100;
                    // A width of 0 or less falls back to 100.
                    if (gTd.Wid > 0) Tb.Width = gTd.Wid;
                    TbB.Add(Tb);
                }
                if (gTd.Sw == ClsTbCb.SwCombBox)
                {
                    ComboBox cB = CmboList.GetComboBox(ii);
                    cB.Width = 100;
                    if (gTd.Wid > 0) cB.Width = gTd.Wid;
                    TbB.Add(cB);
                }
            }
        }
        // ============================================================
        public void Set(String str)
        {
            // Fields map to cells by position. Extra fields are ignored and cells without a field
            // keep their text, so the trailing comma from GetData does no harm when its string is
            // fed back here.
            String[] tStr = str.Split(',');
            int ll = tStr.Length;
            for (int ii = 0; ii < ll; ii++)
            {
                if( ii < TbB.Count ){
                    // The check is on the exact type name, so a subclass of TextBox or ComboBox
                    // would match neither branch.
                    if (TbB[ii].GetType().ToString() == "System.Windows.Forms.TextBox")
                    {
                        TextBox Tb = (TextBox)TbB[ii];
                        Tb.Text = tStr[ii];
                    }
                    if (TbB[ii].GetType().ToString() == "System.Windows.Forms.ComboBox")
                    {
                        ComboBox cB = (ComboBox)TbB[ii];
                        cB.Text = tStr[ii];

                    }
                }
            }
        }
        // ============================================================
        public Size GetSize()
        {
            // Width is the label width plus the sum of the column widths, e.g. 35 + 100 + 80 =
            // 215. The height stays the same, and the control is resized to this size as a side
            // effect.
            int gWid = label1.Width;  
            gWid += TbCbList.GetWidth();
            int gHeig = Height;
            Size mSize = new Size(gWid,gHeig);
            Size = mSize;
            return mSize;
        }
        // ============================================================
        private void UcLTbList_Load(object sender, EventArgs e)
        {
            Init();
            Size gSize = GetSize();
            Size = new Size(gSize.Width, gSize.Height );
        }
        // ============================================================
        private void Init()
        {
            // Adds each cell, places it and wires its Enter, Leave, KeyPress and KeyDown handlers.
            // Only this method wires them, so cells have no highlight or key moves until the Load
            // event has run.
            int gCount = TbCbList.Count;
            // 登録行数設定
            int xx = label1.Width + 3;   // 表示順表示スペース
            // Cells start just right of the label and each one advances x by its width, e.g. a
            // label 35 wide puts the first cell at x 38 and, for width 100, the second at 138.
            for (int ii = 0; ii < gCount; ii++)
            {
                if (TbB[ii].GetType().ToString() == "System.Windows.Forms.TextBox")
                {
                    TextBox Tb = (TextBox)TbB[ii];
                    Controls.Add(Tb);
                    Tb.Location = new Point(xx, 3);
                    Tb.Name = "TbB";
                    Tb.TextAlign = TbCbList.TextAlign(ii);
                    // Text is set to the column's initial string here, replacing anything
                    // Set(string) put in before Load.
                    Tb.Text = TbCbList.Str(ii);
                    Tb.Size = new Size(TbCbList.GetWidth(ii), 19);
                    // TabIndex equals the column index, and the Enter, Leave and key handlers use
                    // it to find the cell in TbB.
                    Tb.TabIndex = ii;
                    Tb.Enter += new EventHandler(this.TbB_Enter);
                    Tb.Leave += new EventHandler(this.TbB_Leave);
                    Tb.KeyPress += new System.Windows.Forms.KeyPressEventHandler(TbB_KeyPress);
                    Tb.KeyDown += new System.Windows.Forms.KeyEventHandler(TbB_KeyDown);

                }
                if (TbB[ii].GetType().ToString() == "System.Windows.Forms.ComboBox")
                {
                    ComboBox Cb = (ComboBox)TbB[ii];
                    Controls.Add(Cb);
                    Cb.Location = new Point(xx, 3);
                    Cb.Name = "TbB";
                    Cb.Text = TbCbList.Str(ii);
                    Cb.Size = new Size(TbCbList.GetWidth(ii), 19);
                    Cb.TabIndex = ii;
                    Cb.Enter += new EventHandler(this.TbB_Enter);
                    Cb.Leave += new EventHandler(this.TbB_Leave);
                    Cb.KeyPress += new System.Windows.Forms.KeyPressEventHandler(TbB_KeyPress);
                    Cb.KeyDown += new System.Windows.Forms.KeyEventHandler(TbB_KeyDown);
                }
                xx += TbCbList.GetWidth(ii);
            }

        }
        // ============================================================
        public String GetData()
        {
            int gCount = TbCbList.Count;
            String str = "";
            int ww = 0;
            for (int ii = 0; ii < gCount; ii++)
            {
                if (TbB[ii].GetType().ToString() == "System.Windows.Forms.TextBox")
                {
                    TextBox Tb = (TextBox)TbB[ii];
                    if (Tb.Text.Length > 0) ww++;
                    // Every cell's text is followed by a comma, the last cell included, e.g. cells
                    // "5" and "Kg" give "5,Kg,". A comma typed into a cell becomes a field
                    // separator when the string is read back by Set(string).
                    str = str + Tb.Text + ",";
                }
                if (TbB[ii].GetType().ToString() == "System.Windows.Forms.ComboBox")
                {
                    ComboBox Cb = (ComboBox)TbB[ii];
                    if (Cb.Text.Length > 0) ww++;
                    str = str + Cb.Text + ",";
                }
            }
            // ww counts non-empty cells; a row whose cells are all empty returns null so the
            // caller can skip it.
            if( ww == 0 ) str = null;

            return str;
        }
        // ============================================================
        public void Display(int no)
        {
            // Places the cells the same way Init does, but leaves their text and handlers
            // unchanged.
            int gCount = TbCbList.Count;
            // 登録行数設定
            int xx = label1.Width + 3;   // 表示順表示スペース
            // Row numbers are shown zero-padded to four digits, e.g. 7 becomes "0007".
            label1.Text = no.ToString("0000");
            for (int ii = 0; ii < gCount; ii++)
            {
                if (TbB[ii].GetType().ToString() == "System.Windows.Forms.TextBox")
                {
                    TextBox Tb = (TextBox)TbB[ii];
                    Controls.Add(Tb);
                    Tb.Location = new Point(xx, 3);
                    Tb.Name = "TbB";
                    Tb.Size = new Size(TbCbList.GetWidth(ii), 19);
                    Tb.TabIndex = ii;
                }
                if (TbB[ii].GetType().ToString() == "System.Windows.Forms.ComboBox")
                {
                    ComboBox Cb = (ComboBox)TbB[ii];
                    Controls.Add(Cb);
                    Cb.Location = new Point(xx, 3);
                    Cb.Name = "TbB";
                    Cb.Size = new Size(TbCbList.GetWidth(ii), 19);
                    Cb.TabIndex = ii;
                }
                xx += TbCbList.GetWidth(ii);
            }
        }
        // ============================================================
        public void SetFocus(int nn)
        {
            // nn must be a valid column index; a value out of range makes the TbB indexer throw.
            no = nn;
            if (TbB[no].GetType().ToString() == "System.Windows.Forms.TextBox")
            {
                TextBox Tb = (TextBox)TbB[no];
                Tb.Focus();
            }
            if (TbB[no].GetType().ToString() == "System.Windows.Forms.ComboBox")
            {
                ComboBox Cb = (ComboBox)TbB[no];
                Cb.Focus();
            }

        }
        // ============================================================
        private void TbB_Enter(object sender, EventArgs e)
        {
            // TabIndex equals the cell's column index, so the TbB lookup finds the sender itself.
            // The focused cell turns pink, and Leave turns it back to white.
            if (sender.GetType().ToString() == "System.Windows.Forms.TextBox")
            {
                TextBox sTb = (TextBox)sender;
                int xx = sTb.TabIndex;
                TextBox Tb = (TextBox)TbB[xx];
                Tb.BackColor = Color.Pink;
            }
            if (sender.GetType().ToString() == "System.Windows.Forms.ComboBox")
            {
                ComboBox sTb = (ComboBox)sender;
                int xx = sTb.TabIndex;
                ComboBox Tb = (ComboBox)TbB[xx];
                Tb.BackColor = Color.Pink;
            }
        }
        // ============================================================
        private void TbB_Leave(object sender, EventArgs e)
        {
            // Sets plain white on leaving, whatever colour the cell had before it got focus.
            if (sender.GetType().ToString() == "System.Windows.Forms.TextBox")
            {
                TextBox sTb = (TextBox)sender;
                int xx = sTb.TabIndex;
                TextBox Tb = (TextBox)TbB[xx];
                Tb.BackColor = Color.White;
            }
            if (sender.GetType().ToString() == "System.Windows.Forms.ComboBox")
            {
                ComboBox sTb = (ComboBox)sender;
                int xx = sTb.TabIndex;
                ComboBox Tb = (ComboBox)TbB[xx];
                Tb.BackColor = Color.White;
            }
        }
        // ============================================================
        // ------------------------------------------------------------
        // ============================================================
        private void TbB_KeyPress(object sender, KeyPressEventArgs e)
        {
            int PGcount = TbCbList.Count;
            if (sender.GetType().ToString() == "System.Windows.Forms.TextBox")
            {
                TextBox sTb = (TextBox)sender;
                int xx = sTb.TabIndex;
                // Enter moves focus to the next cell in the row. On the last cell, the same event
                // args are raised as this row's KeyPress, which the owning list handles to move to
                // the next row.
                if (e.KeyChar == '\r')
                {
                    xx = xx + 1;
                    if (xx < PGcount)
                    {
                        Focus(TbB[xx]);
                    }
                    else
                    {
                        this.OnKeyPress(e);
                    }
                }
            }
            if (sender.GetType().ToString() == "System.Windows.Forms.ComboBox")
            {
                ComboBox sTb = (ComboBox)sender;
                int xx = sTb.TabIndex;
                if (e.KeyChar == '\r')
                {
                    xx = xx + 1;
                    if (xx < PGcount)
                    {
                        Focus(TbB[xx]);
                    }
                    else
                    {
                        this.OnKeyPress(e);
                    }
                }
            }
        }

        private void TbB_KeyDown(object sender, KeyEventArgs e)
        {
            int PGcount = TbCbList.Count;
            if (sender.GetType().ToString() == "System.Windows.Forms.TextBox")
            {
                TextBox sTb = (TextBox)sender;
                // no is taken from the sender, so the owning list sees the column the key came
                // from.
                no = sTb.TabIndex;
                // -------------- 
                if (e.KeyCode == Keys.Right)
                {
                    // Stepping right from the last cell leaves no equal to the column count before
                    // KeyDown is raised, e.g. with 3 columns, cell 2 gives no 3; the owning list
                    // treats that as a move to the next row.
                    no++;
                    if (no < PGcount)
                    {
                        Focus(TbB[no]);
                    }
                    else
                    {
                        this.OnKeyDown(e);
                    }
                }
                // -------------- 
                if (e.KeyCode == Keys.Left)
                {
                    // Stepping left from the first cell leaves no at -1, which the owning list
                    // treats as a move to the previous row.
                    no--;
                    if (no >= 0)
                    {
                        Focus(TbB[no]);
                    }
                    else
                    {
                        this.OnKeyDown(e);
                    }
                }
                // -------------- 
                if (e.KeyCode == Keys.Up)
                {
                    // Up and Down are always passed to the owning list, which moves focus to the
                    // same column in another row.
                    this.OnKeyDown(e);
                }
                // -------------- 
                if (e.KeyCode == Keys.Down)
                {
                    this.OnKeyDown(e);
                }
            }
            // ----------------------
            if (sender.GetType().ToString() == "System.Windows.Forms.ComboBox")
            {
                // For combo boxes only Left and Right are handled, so Up and Down are not passed
                // on to the owning list.
                ComboBox sTb = (ComboBox)sender;
                no = sTb.TabIndex;
                // -------------- 
                if (e.KeyCode == Keys.Right)
                {
                    no++;
                    if (no < PGcount)
                    {
                        Focus(TbB[no]);
                    }
                    else
                    {
                        this.OnKeyDown(e);
                    }
                }
                // -------------- 
                if (e.KeyCode == Keys.Left)
                {
                    no--;
                    if (no >= 0)
                    {
                        Focus(TbB[no]);
                    }
                    else
                    {
                        this.OnKeyDown(e);
                    }
                }
            }
        }
        // ============================================================
        // ============================================================
        private void Focus(Object obj)
        {
            // Dispatches on the exact type name; an object of any other type is ignored.
            if (obj.GetType().ToString() == "System.Windows.Forms.TextBox")
            {
                TextBox Tb = (TextBox)obj;
                Tb.Focus();
            }
            if (obj.GetType().ToString() == "System.Windows.Forms.ComboBox" )
            {
                ComboBox Cb = (ComboBox)obj;
                Cb.Focus();
            }

        }

    }
}
