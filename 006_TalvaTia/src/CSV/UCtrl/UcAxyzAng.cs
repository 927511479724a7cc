/*
 * A WinForms user control for editing a list of rows, each shown in the ListView LvR under the
 * columns No, Ang, X, Y, Z, AngX, AngY and AngZ, with a matching row of eight text boxes below it.
 * Callers fill the list with SetRotPList, or through AxrList before the control loads, and read it
 * back with GetRotPList, which rebuilds ClsAngXyzRot objects from the displayed text. Clicking a
 * row copies its cells into the boxes and records its index in SelNoC. The ADD, INS, EDIT and DEL
 * buttons then build a row from the boxes and change the list at that index.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.CSV.UCtrl
{
    public class UcAXYZAng : UserControl
    {
        /// <summary>
        /// The text boxes tb09 to tb16 sit left to right under the list and map in order to
        /// subitems 0 to 7 of an LvR row, so tb09 is the No column and tb16 is AngZ.
        /// </summary>
        private System.Windows.Forms.TextBox tb13;
        private System.Windows.Forms.Button CmdEDIT3;
        private System.Windows.Forms.Button CmdDEL3;
        private System.Windows.Forms.Button CmdINS3;
        private System.Windows.Forms.Button CmdADD3;
        private System.Windows.Forms.TextBox tb12;
        private System.Windows.Forms.TextBox tb11;
        private System.Windows.Forms.TextBox tb10;
        private System.Windows.Forms.TextBox tb09;
        private System.Windows.Forms.ListView LvR;
        private System.Windows.Forms.ColumnHeader columnHeader9;
        private System.Windows.Forms.ColumnHeader columnHeader10;
        private System.Windows.Forms.ColumnHeader columnHeader11;
        private System.Windows.Forms.ColumnHeader columnHeader12;
        private System.Windows.Forms.ColumnHeader columnHeader13;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.ColumnHeader columnHeader3;
        private System.Windows.Forms.TextBox tb14;
        private System.Windows.Forms.TextBox tb15;
        private System.Windows.Forms.TextBox tb16;

        /// <summary>
        /// Only UcAXYZAng_Load reads this list, so it must be filled before the control first
        /// loads. After that, changing it does not update LvR; use SetRotPList instead.
        /// </summary>
        public ClsAngXyzRotList AxrList = new ClsAngXyzRotList();
        /// <summary>
        /// Index of the row that is painted pink and that INS, EDIT and DEL act on. A value of -1
        /// means no row is selected. SetRotPList sets it back to -1, but clearing the selection in
        /// the list view leaves it unchanged.
        /// </summary>
        int SelNoC = -1;

        private System.ComponentModel.IContainer components = null;

        public UcAXYZAng()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Adds one row per AxrList entry and numbers the rows from 1, passing the number and the
        /// two-decimal format to GetListViewItemL.
        /// </summary>
        private void UcAXYZAng_Load(object sender, EventArgs e)
        {
            int iN = 1;
            foreach (ClsAngXyzRot agr in AxrList)
            {
                ListViewItem lvi = agr.GetListViewItemL(iN, "0.00");
                LvR.Items.Add(lvi);
                iN++;
            }
        }
        /// <summary>
        /// Fills only the position boxes tb11 to tb13 and the angle boxes tb14 to tb16, each to two
        /// decimals. tb09 and tb10 keep their current text.
        /// </summary>
        public void SetXyzRot(ClsXyzRot obj)
        {
            tb11.Text = obj.Pos.x.ToString("0.00");
            tb12.Text = obj.Pos.y.ToString("0.00");
            tb13.Text = obj.Pos.z.ToString("0.00");

            tb14.Text = obj.Ang.x.ToString("0.00");
            tb15.Text = obj.Ang.y.ToString("0.00");
            tb16.Text = obj.Ang.z.ToString("0.00");
        }
        /// <summary>
        /// Builds a new list from the text now shown in LvR rather than from AxrList. Rows added
        /// through the buttons were rounded to two decimals by StrFormat, so their objects carry
        /// the rounded values.
        /// </summary>
        public ClsAngXyzRotList GetRotPList()
        {
            ClsAngXyzRotList PtList = new ClsAngXyzRotList();
            int iC = LvR.Items.Count;
            for (int i = 0; i < iC; i++)
            {
                ListViewItem lvi =LvR.Items[i];
                ClsAngXyzRot ptC = GetClsAngXyzRot(lvi);
                PtList.Add(ptC);
            }
            return PtList;
        }
        public void SetRotPList(ClsAngXyzRotList PtList)
        {
            LvR.Items.Clear();
            SelNoC = -1;
            int i = 1;
            foreach (ClsAngXyzRot agr in PtList)
            {
                ListViewItem lvi = agr.GetListViewItemL(i, "0.00");
                LvR.Items.Add(lvi);
                i++;
            }
        }
        /// <summary>
        /// Joins subitems 1 to 7, skipping the No column, into one string with a comma after each
        /// field, for example "30.00,1.00,2.00,3.00,0.00,0.00,90.00,". ClsAngXyzRot.Set then reads
        /// that string.
        /// </summary>
        ClsAngXyzRot GetClsAngXyzRot(ListViewItem dat)
        {
            string str;
            str = "";
            str += dat.SubItems[1].Text + ",";
            str += dat.SubItems[2].Text + ",";
            str += dat.SubItems[3].Text + ",";

            str += dat.SubItems[4].Text + ",";
            str += dat.SubItems[5].Text + ",";
            str += dat.SubItems[6].Text + ",";
            str += dat.SubItems[7].Text + ",";

            ClsAngXyzRot obj = new ClsAngXyzRot();
            obj.Set(str);
            return obj;
        }
        /// <summary>
        /// Produces eight fields, each ending with a comma, with the tb09 number first. That is the
        /// layout GetLvData splits.
        /// </summary>
        string GetNoData()
        {
            string str;
            str = "";
            str += tb09.Text + ",";
            str += tb10.Text + ",";
            str += tb11.Text + ",";
            str += tb12.Text + ",";
            str += tb13.Text + ",";

            str += tb14.Text + ",";
            str += tb15.Text + ",";
            str += tb16.Text + ",";
            return str;
        }
        /// <summary>
        /// Has the same seven fields as GetNoData without the number, which is the layout
        /// GetClsAngXyzRot builds from a row.
        /// </summary>
        string GetData()
        {
            string str;
            str = "";
            str += tb10.Text + ",";
            str += tb11.Text + ",";
            str += tb12.Text + ",";
            str += tb13.Text + ",";

            str += tb14.Text + ",";
            str += tb15.Text + ",";
            str += tb16.Text + ",";
            return str;
        }

        /// <summary>
        /// Needs at least eight comma-separated fields, or reading str[7] throws. The trailing
        /// comma adds an empty ninth element, which is ignored. Field 0 is copied as typed, and
        /// fields 1 to 7 go through StrFormat, so "3,1.5,2,..." becomes "3", "1.50", "2.00" and so
        /// on.
        /// </summary>
        ListViewItem GetLvData(string strA)
        {
            string[] str = strA.Split(new char[]{','} );
            string[] Line = new string[10]{
                    str[0],  StrFormat(str[1]),StrFormat(str[2]),StrFormat(str[3]),
                                              StrFormat(str[4]),StrFormat(str[5]),StrFormat(str[6]),StrFormat(str[7]),
                    null, null
            };
            ListViewItem itm_ = new ListViewItem(Line);
            return itm_;
        }
        /// <summary>
        /// Converts the text with ClsValue.StrToDouble and formats the result to two decimals, so
        /// "1.5" becomes "1.50".
        /// </summary>
        string StrFormat(string str)
        {
            return TalvaTia.SYS.ClsValue.StrToDouble(str).ToString("0.00");
        }

        /// <summary>
        /// Each box turns pink while it has focus and white again when focus leaves. The same pair
        /// of handlers repeats for tb10 to tb16.
        /// </summary>
        private void tb09_Enter(object sender, EventArgs e)
        {
            tb09.BackColor = System.Drawing.Color.Pink;
        }
        private void tb09_Leave(object sender, EventArgs e)
        {
            tb09.BackColor = System.Drawing.Color.White;
        }

        private void tb10_Enter(object sender, EventArgs e)
        {
            tb10.BackColor = System.Drawing.Color.Pink;
        }
        private void tb10_Leave(object sender, EventArgs e)
        {
            tb10.BackColor = System.Drawing.Color.White;
        }

        private void tb11_Enter(object sender, EventArgs e)
        {
            tb11.BackColor = System.Drawing.Color.Pink;
        }

        private void tb11_Leave(object sender, EventArgs e)
        {
            tb11.BackColor = System.Drawing.Color.White;
        }

        private void tb12_Enter(object sender, EventArgs e)
        {
            tb12.BackColor = System.Drawing.Color.Pink;
        }
        private void tb12_Leave(object sender, EventArgs e)
        {
            tb12.BackColor = System.Drawing.Color.White;
        }

        private void tb13_Enter(object sender, EventArgs e)
        {
            tb13.BackColor = System.Drawing.Color.Pink;
        }

        private void tb13_Leave(object sender, EventArgs e)
        {
            tb13.BackColor = System.Drawing.Color.White;
        }
        private void tb14_Enter(object sender, EventArgs e)
        {
            tb14.BackColor = System.Drawing.Color.Pink;
        }

        private void tb14_Leave(object sender, EventArgs e)
        {
            tb14.BackColor = System.Drawing.Color.White;
        }
        private void tb15_Enter(object sender, EventArgs e)
        {
            tb15.BackColor = System.Drawing.Color.Pink;
        }

        private void tb15_Leave(object sender, EventArgs e)
        {
            tb15.BackColor = System.Drawing.Color.White;
        }
        private void tb16_Enter(object sender, EventArgs e)
        {
            tb16.BackColor = System.Drawing.Color.Pink;
        }

        private void tb16_Leave(object sender, EventArgs e)
        {
            tb16.BackColor = System.Drawing.Color.White;
        }

        /// <summary>
        /// Character 13 is the carriage return sent by the Enter key. Each box passes focus to the
        /// next, from tb09 through tb16, and tb16 goes back to tb09.
        /// </summary>
        private void tb09_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb10.Focus();
            }
        }

        private void tb10_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb11.Focus();
            }
        }

        private void tb11_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb12.Focus();
            }
        }

        private void tb12_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb13.Focus();
            }
        }

        private void tb13_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb14.Focus();
            }
        }
        private void tb14_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb15.Focus();
            }
        }

        private void tb15_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb16.Focus();
            }
        }
        private void tb16_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == (char)13)
            {
                tb09.Focus();
            }
        }

        /// <summary>
        /// Uses only the first selected index, copies that row's cells into the boxes and paints
        /// the row pink. It then sets the row recorded in SelNoC back to white before storing the
        /// new index.
        /// </summary>
        private void LvR_SelectedIndexChanged(object sender, EventArgs e)
        {
            int iC = LvR.SelectedIndices.Count;
            if (iC > 0)
            {
                int selC = LvR.SelectedIndices[0];
                ListViewItem litC = LvR.Items[selC];
                SetTextBoxC(litC);
                litC.BackColor = System.Drawing.Color.Pink;
                if (SelNoC != -1)
                {
                    LvR.Items[SelNoC].BackColor = System.Drawing.Color.White;
                }
                SelNoC = selC;
            }
        }
        /// <summary>
        /// Copies subitems 0 to 7 into tb09 to tb16 in column order, so the boxes always mirror the
        /// clicked row.
        /// </summary>
        void SetTextBoxC(ListViewItem dat)
        {
            tb09.Text = dat.SubItems[0].Text;
            tb10.Text = dat.SubItems[1].Text;
            tb11.Text = dat.SubItems[2].Text;
            tb12.Text = dat.SubItems[3].Text;
            tb13.Text = dat.SubItems[4].Text;

            tb14.Text = dat.SubItems[5].Text;
            tb15.Text = dat.SubItems[6].Text;
            tb16.Text = dat.SubItems[7].Text;

            tb09.Focus();
        }

        /// <summary>
        /// Appends the row at the end, then ReNumC overwrites its No cell with its position, so the
        /// number typed in tb09 does not persist. SelNoC does not change.
        /// </summary>
        private void CmdADD3_Click(object sender, EventArgs e)
        {
            string str = GetNoData();
            ListViewItem itm_ = GetLvData(str);
            LvR.Items.Add(itm_);
            ReNumC();
        }

        /// <summary>
        /// Returns without a change when no row is selected. Otherwise the new row is inserted at
        /// SelNoC and takes over the pink highlight. The old selected row moves down one and is set
        /// white first. For example, with five rows and SelNoC 2, the new row becomes index 2, the
        /// old one moves to 3, and ReNumC numbers the rows 1 to 6.
        /// </summary>
        private void CmdINS3_Click(object sender, EventArgs e)
        {
            string str = GetNoData();
            ListViewItem itm_ = GetLvData(str);

            if (SelNoC < 0)
            {
                return;
            }
            LvR.Items[SelNoC].BackColor = System.Drawing.Color.White;
            LvR.Items.Insert(SelNoC, itm_);
            LvR.Items[SelNoC].BackColor = System.Drawing.Color.Pink;
            ReNumC();
        }

        /// <summary>
        /// After the removal, a selection that pointed past the end moves to the new last row. For
        /// example, with three rows and SelNoC 2, it becomes 1. When the list becomes empty, count
        /// minus one gives -1, so the selection is cleared.
        /// </summary>
        private void CmdDEL3_Click(object sender, EventArgs e)
        {
            if (SelNoC < 0)
            {
                return;
            }
            LvR.Items.RemoveAt(SelNoC);
            int iC = LvR.Items.Count;
            if (SelNoC >= iC)
            {
                SelNoC = iC - 1;
            }
            if (SelNoC >= 0)
            {
                LvR.Items[SelNoC].BackColor = System.Drawing.Color.Pink;
            }
        }

        /// <summary>
        /// Replaces the selected row in place with a new pink item built from the boxes. The No
        /// cell takes tb09's text as typed, since this path does not renumber.
        /// </summary>
        private void CmdEDIT3_Click(object sender, EventArgs e)
        {
            string str = GetNoData();
            ListViewItem itm_ = GetLvData(str);
            itm_.BackColor = System.Drawing.Color.Pink;
            if (SelNoC < 0)
            {
                return;
            }
            LvR.Items[SelNoC] = itm_;
        }

        /// <summary>
        /// Writes each row's 1-based position into column 0, so the numbers stay 1..n after an add
        /// or insert.
        /// </summary>
        void ReNumC()
        {
            int iC = LvR.Items.Count;
            for (int i = 0; i < iC; i++)
            {
                ListViewItem litC = LvR.Items[i];
                litC.SubItems[0].Text = (i + 1).ToString();
            }
        }

        /// <summary>
        /// Nothing assigns components in this class, so it stays null and only the base Dispose
        /// runs.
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
        /// Creates the controls, wires every Enter, Leave, KeyPress, Click and SelectedIndexChanged
        /// handler above, and adds the eight columns in the order that the subitem indices 0 to 7
        /// assume. tb09 is disabled, so the number box cannot be typed into, but GetNoData still
        /// reads its text.
        /// </summary>
        private void InitializeComponent()
        {
            this.tb13 = new System.Windows.Forms.TextBox();
            this.CmdEDIT3 = new System.Windows.Forms.Button();
            this.CmdDEL3 = new System.Windows.Forms.Button();
            this.CmdINS3 = new System.Windows.Forms.Button();
            this.CmdADD3 = new System.Windows.Forms.Button();
            this.tb12 = new System.Windows.Forms.TextBox();
            this.tb11 = new System.Windows.Forms.TextBox();
            this.tb10 = new System.Windows.Forms.TextBox();
            this.tb09 = new System.Windows.Forms.TextBox();
            this.LvR = new System.Windows.Forms.ListView();
            this.columnHeader9 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader10 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader11 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader12 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader13 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.tb14 = new System.Windows.Forms.TextBox();
            this.tb15 = new System.Windows.Forms.TextBox();
            this.tb16 = new System.Windows.Forms.TextBox();
            this.SuspendLayout();
            // 
            // tb13
            // 
            this.tb13.Location = new System.Drawing.Point(251, 202);
            this.tb13.Name = "tb13";
            this.tb13.Size = new System.Drawing.Size(59, 19);
            this.tb13.TabIndex = 43;
            this.tb13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb13.Leave += new System.EventHandler(this.tb13_Leave);
            this.tb13.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb13_KeyPress);
            this.tb13.Enter += new System.EventHandler(this.tb13_Enter);
            // 
            // CmdEDIT3
            // 
            this.CmdEDIT3.BackColor = System.Drawing.Color.FromArgb(192, 255, 255);
            this.CmdEDIT3.Location = new System.Drawing.Point(205, 227);
            this.CmdEDIT3.Name = "CmdEDIT3";
            this.CmdEDIT3.Size = new System.Drawing.Size(58, 23);
            this.CmdEDIT3.TabIndex = 42;
            this.CmdEDIT3.Text = "EDIT";
            this.CmdEDIT3.UseVisualStyleBackColor = false;
            this.CmdEDIT3.Click += new System.EventHandler(this.CmdEDIT3_Click);
            // 
            // CmdDEL3
            // 
            this.CmdDEL3.BackColor = System.Drawing.Color.FromArgb(192, 255, 192);
            this.CmdDEL3.Location = new System.Drawing.Point(141, 227);
            this.CmdDEL3.Name = "CmdDEL3";
            this.CmdDEL3.Size = new System.Drawing.Size(58, 23);
            this.CmdDEL3.TabIndex = 41;
            this.CmdDEL3.Text = "DEL";
            this.CmdDEL3.UseVisualStyleBackColor = false;
            this.CmdDEL3.Click += new System.EventHandler(this.CmdDEL3_Click);
            // 
            // CmdINS3
            // 
            this.CmdINS3.BackColor = System.Drawing.Color.FromArgb(255, 255, 192);
            this.CmdINS3.Location = new System.Drawing.Point(77, 227);
            this.CmdINS3.Name = "CmdINS3";
            this.CmdINS3.Size = new System.Drawing.Size(58, 23);
            this.CmdINS3.TabIndex = 40;
            this.CmdINS3.Text = "INS";
            this.CmdINS3.UseVisualStyleBackColor = false;
            this.CmdINS3.Click += new System.EventHandler(this.CmdINS3_Click);
            // 
            // CmdADD3
            // 
            this.CmdADD3.BackColor = System.Drawing.Color.FromArgb(255, 192, 192);
            this.CmdADD3.Location = new System.Drawing.Point(13, 227);
            this.CmdADD3.Name = "CmdADD3";
            this.CmdADD3.Size = new System.Drawing.Size(58, 23);
            this.CmdADD3.TabIndex = 39;
            this.CmdADD3.Text = "ADD";
            this.CmdADD3.UseVisualStyleBackColor = false;
            this.CmdADD3.Click += new System.EventHandler(this.CmdADD3_Click);
            // 
            // tb12
            // 
            this.tb12.Location = new System.Drawing.Point(182, 202);
            this.tb12.Name = "tb12";
            this.tb12.Size = new System.Drawing.Size(63, 19);
            this.tb12.TabIndex = 38;
            this.tb12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb12.Leave += new System.EventHandler(this.tb12_Leave);
            this.tb12.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb12_KeyPress);
            this.tb12.Enter += new System.EventHandler(this.tb12_Enter);
            // 
            // tb11
            // 
            this.tb11.Location = new System.Drawing.Point(115, 202);
            this.tb11.Name = "tb11";
            this.tb11.Size = new System.Drawing.Size(61, 19);
            this.tb11.TabIndex = 37;
            this.tb11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb11.Leave += new System.EventHandler(this.tb11_Leave);
            this.tb11.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb11_KeyPress);
            this.tb11.Enter += new System.EventHandler(this.tb11_Enter);
            // 
            // tb10
            // 
            this.tb10.Location = new System.Drawing.Point(60, 202);
            this.tb10.Name = "tb10";
            this.tb10.Size = new System.Drawing.Size(49, 19);
            this.tb10.TabIndex = 36;
            this.tb10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb10.Leave += new System.EventHandler(this.tb10_Leave);
            this.tb10.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb10_KeyPress);
            this.tb10.Enter += new System.EventHandler(this.tb10_Enter);
            // 
            // tb09
            // 
            this.tb09.Enabled = false;
            this.tb09.Location = new System.Drawing.Point(5, 202);
            this.tb09.Name = "tb09";
            this.tb09.Size = new System.Drawing.Size(49, 19);
            this.tb09.TabIndex = 35;
            this.tb09.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb09.Leave += new System.EventHandler(this.tb09_Leave);
            this.tb09.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb09_KeyPress);
            this.tb09.Enter += new System.EventHandler(this.tb09_Enter);
            // 
            // LvR
            // 
            this.LvR.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader9,
            this.columnHeader10,
            this.columnHeader11,
            this.columnHeader12,
            this.columnHeader13,
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3});
            this.LvR.FullRowSelect = true;
            this.LvR.GridLines = true;
            this.LvR.Location = new System.Drawing.Point(3, 0);
            this.LvR.Name = "LvR";
            this.LvR.Size = new System.Drawing.Size(525, 196);
            this.LvR.TabIndex = 34;
            this.LvR.UseCompatibleStateImageBehavior = false;
            this.LvR.View = System.Windows.Forms.View.Details;
            this.LvR.SelectedIndexChanged += new System.EventHandler(this.LvR_SelectedIndexChanged);
            // 
            // columnHeader9
            // 
            this.columnHeader9.Text = "No";
            this.columnHeader9.Width = 50;
            // 
            // columnHeader10
            // 
            this.columnHeader10.Text = "Ang";
            this.columnHeader10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader10.Width = 54;
            // 
            // columnHeader11
            // 
            this.columnHeader11.Text = "X";
            this.columnHeader11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader11.Width = 66;
            // 
            // columnHeader12
            // 
            this.columnHeader12.Text = "Y";
            this.columnHeader12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader12.Width = 73;
            // 
            // columnHeader13
            // 
            this.columnHeader13.Text = "Z";
            this.columnHeader13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader13.Width = 66;
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "AngX";
            this.columnHeader1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader1.Width = 65;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "AngY";
            this.columnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            // 
            // columnHeader3
            // 
            this.columnHeader3.Text = "AngZ";
            this.columnHeader3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.columnHeader3.Width = 67;
            // 
            // tb14
            // 
            this.tb14.Location = new System.Drawing.Point(316, 202);
            this.tb14.Name = "tb14";
            this.tb14.Size = new System.Drawing.Size(59, 19);
            this.tb14.TabIndex = 44;
            this.tb14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb14.Leave += new System.EventHandler(this.tb14_Leave);
            this.tb14.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb14_KeyPress);
            this.tb14.Enter += new System.EventHandler(this.tb14_Enter);
            // 
            // tb15
            // 
            this.tb15.Location = new System.Drawing.Point(381, 202);
            this.tb15.Name = "tb15";
            this.tb15.Size = new System.Drawing.Size(59, 19);
            this.tb15.TabIndex = 45;
            this.tb15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb15.Leave += new System.EventHandler(this.tb15_Leave);
            this.tb15.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb15_KeyPress);
            this.tb15.Enter += new System.EventHandler(this.tb15_Enter);
            // 
            // tb16
            // 
            this.tb16.Location = new System.Drawing.Point(446, 202);
            this.tb16.Name = "tb16";
            this.tb16.Size = new System.Drawing.Size(59, 19);
            this.tb16.TabIndex = 46;
            this.tb16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right;
            this.tb16.Leave += new System.EventHandler(this.tb16_Leave);
            this.tb16.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tb16_KeyPress);
            this.tb16.Enter += new System.EventHandler(this.tb16_Enter);
            // 
            // UcAXYZAng
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tb16);
            this.Controls.Add(this.tb15);
            this.Controls.Add(this.tb14);
            this.Controls.Add(this.tb13);
            this.Controls.Add(this.CmdEDIT3);
            this.Controls.Add(this.CmdDEL3);
            this.Controls.Add(this.CmdINS3);
            this.Controls.Add(this.CmdADD3);
            this.Controls.Add(this.tb12);
            this.Controls.Add(this.tb11);
            this.Controls.Add(this.tb10);
            this.Controls.Add(this.tb09);
            this.Controls.Add(this.LvR);
            this.Name = "UcAXYZAng";
            this.Size = new System.Drawing.Size(531, 256);
            this.Load += new System.EventHandler(this.UcAXYZAng_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
