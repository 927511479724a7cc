/*
 * Edits a company list in a Windows Forms window. On load it reads records from the file at
 * strFlnm into cList, passing a comma as separator, and shows them as rows of a ten-column
 * ListView. The user then adds, edits, inserts and deletes rows through ten text boxes, and the
 * ListView alone holds these edits. On save, cList is rebuilt from the rows and written back to
 * the same path. SelNo carries the last selected row between the selection handler and the Delete,
 * Edit and Insert buttons, and the text boxes and columns share one fixed order: No, Code, Name,
 * postal code, two address lines, TEL, FAX, URL, E-mail.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace TalvaTia.DB
{
    public class FormCompany : Form
    {
        private ListView listView1;
        private ColumnHeader columnHeader1;
        private ColumnHeader columnHeader2;
        private ColumnHeader columnHeader3;
        private ColumnHeader columnHeader4;
        private ColumnHeader columnHeader5;
        private ColumnHeader columnHeader6;
        private ColumnHeader columnHeader7;
        private ColumnHeader columnHeader8;
        private ColumnHeader columnHeader9;
        private ColumnHeader columnHeader10;
        private Label label1;
        private TextBox tbNo;
        private Label label2;
        private TextBox tbCode;
        private Label label3;
        private TextBox tbName;
        private Label label4;
        private TextBox tbPost;
        private Label label5;
        private Label label6;
        private TextBox tbAdrs01;
        private TextBox tbAdrs02;
        private Label label7;
        private Label label8;
        private Label label9;
        private Label label10;
        private TextBox tbTel;
        private TextBox tbFax;
        private TextBox tbUrl;
        private TextBox tbMail;
        private Button CmdADD;
        private Button CmdDEL;
        private Button CmdEDIT;
        private Button CmdINS;
        private Button CmdOK;
        private Button CmdEND;

        /// <summary>
        /// Path used both for loading and saving; it must be assigned before the form is shown,
        /// because FormCompany_Load reads it.
        /// </summary>
        public string strFlnm = "";
        /// <summary>
        /// Holds the records only at load and save time; between those points the ListView rows are
        /// the working copy.
        /// </summary>
        public ClsCompanyList cList = new ClsCompanyList();

        /// <summary>
        /// -1 means no row is selected; otherwise it is an index into listView1.Items and must stay
        /// below Items.Count.
        /// </summary>
        int SelNo = -1;     // 編集用 インデックス No

        private System.ComponentModel.IContainer components = null;

        public FormCompany()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Rows are numbered from 1 in list order, so the first column always shows each row's
        /// position, e.g. the third record gets "3".
        /// </summary>
        private void FormCompany_Load(object sender, EventArgs e)
        {
            cList.Load(strFlnm, ','); // list 表示更新
            int Num = 1;
            foreach (ClsCompany logo in cList)
            {
                ListViewItem dat = logo.GetListViewItem(Num);

                listView1.Items.Add(dat);
                Num++;
            }
        }

        private void CmdOK_Click(object sender, EventArgs e)
        {
            // Answering No leaves both cList and the file untouched; when shown with ShowDialog,
            // CmdOK's DialogResult of OK still closes the form after this handler.
            if (MessageBox.Show("データを登録保存しますか?", "Check", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                int i, Number;

                Number = listView1.Items.Count;

                // Clearing first makes rows deleted in the ListView disappear from the saved list;
                // without it every save would append the rows again after the old entries.
                cList.Clear();
                for (i = 0; i < Number; i++)
                {
                    ListViewItem lvi = listView1.Items[i];
                    ClsCompany clg = new ClsCompany();
                    // Each row is converted back into a record in display order, so the row order
                    // on screen becomes the order in the file.
                    clg.Set(lvi);
                    cList.Add(clg);
                }
                cList.Save(strFlnm);
            }
        }

        private void CmdEND_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show("終了しますか?", "Check", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                // Disposing closes the form without saving, so ListView edits not yet saved with
                // CmdOK are dropped.
                this.Dispose();
            }
        }

        /// <summary>
        /// Appends the text box contents as a new last row; the typed No is replaced by Count+1,
        /// e.g. with three rows the new row gets "4".
        /// </summary>
        private void CmdADD_Click(object sender, EventArgs e)
        {
            ListViewItem lvi = GetTextBox();
            int Number = listView1.Items.Count;
            Number++;
            lvi.SubItems[0].Text = Number.ToString();
            listView1.Items.Add(lvi);
        }

        private void CmdDEL_Click(object sender, EventArgs e)
        {
            if (SelNo == -1) return;

            // Rows after the removed one shift up by one, so SelNo now addresses the row that
            // moved into the removed slot.
            listView1.Items.RemoveAt(SelNo);
            // Removing the last row would leave SelNo past the end, e.g. three rows, SelNo 2,
            // Count becomes 2, so it is reset to -1 to keep later Items[SelNo] accesses in range.
            if (SelNo >= listView1.Items.Count) SelNo = -1;

            // Renumbering closes the gap so the No column runs 1..Count again.
            ReNum();
        }

        private void CmdEDIT_Click(object sender, EventArgs e)
        {
            if (SelNo == -1) return;

            ListViewItem lvi = GetTextBox();
            // The selected row is replaced as a whole, and its No is rebuilt from its index so
            // numbering stays contiguous.
            int num = SelNo + 1;
            lvi.SubItems[0].Text = num.ToString();
            listView1.Items[SelNo] = lvi;
        }

        private void CmdINS_Click(object sender, EventArgs e)
        {
            if (SelNo == -1) return;

            ListViewItem lvi = GetTextBox();
            // Inserting at SelNo puts the new row before the selected one, which shifts down while
            // SelNo now points at the new row.
            listView1.Items.Insert(SelNo, lvi);
            // E.g. rows 1-3 with SelNo 1: the new row becomes No 2, the old rows 2 and 3 become 3
            // and 4, and the new row is highlighted.
            ReNum();
        }

        private void listView1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The event also fires when the selection is cleared; with no selected index, SelNo
            // and the highlight are kept.
            int sn = listView1.SelectedIndices.Count;
            if (sn > 0)
            {
                int i = listView1.SelectedIndices[0];
                ListViewItem dat = listView1.SelectedItems[0];
                dat.BackColor = Color.Pink;
                SetTextBox(dat);
                if (SelNo == -1)
                {
                }
                else
                {
                    // The previous row is reset after the new one is highlighted; this relies on
                    // SelNo still being a valid index, which CmdDEL's reset ensures.
                    listView1.Items[SelNo].BackColor = Color.White;
                }
                // Stored so Delete, Edit and Insert act on this row even after the ListView loses
                // its selection.
                SelNo = i;
            }
        }

        /// <summary>
        /// Rewrites column 0 as the 1-based position and repaints every row white except the one at
        /// SelNo; with SelNo -1 all rows end up white.
        /// </summary>
        private void ReNum()
        {
            int max = listView1.Items.Count;

            for (int i = 0; i < max; i++)
            {
                ListViewItem lvi = listView1.Items[i];

                int num = i + 1;
                lvi.SubItems[0].Text = num.ToString();
                lvi.BackColor = Color.White;
                if (i == SelNo) lvi.BackColor = Color.Pink;
            }
        }

        /// <summary>
        /// Requires at least ten subitems in the column order above; rows built by GetTextBox have
        /// exactly ten.
        /// </summary>
        private void SetTextBox(ListViewItem dat)
        {
            tbNo.Text = dat.SubItems[0].Text;
            tbCode.Text = dat.SubItems[1].Text;
            tbName.Text = dat.SubItems[2].Text;
            tbPost.Text = dat.SubItems[3].Text;
            tbAdrs01.Text = dat.SubItems[4].Text;
            tbAdrs02.Text = dat.SubItems[5].Text;
            tbTel.Text = dat.SubItems[6].Text;
            tbFax.Text = dat.SubItems[7].Text;
            tbUrl.Text = dat.SubItems[8].Text;
            tbMail.Text = dat.SubItems[9].Text;
        }

        /// <summary>
        /// The ListViewItem(string[]) constructor makes the first element the item text, so
        /// SubItems[0] is the No column that callers overwrite.
        /// </summary>
        private ListViewItem GetTextBox()
        {
            // The array order must match SetTextBox and the column headers, or fields would be
            // saved in the wrong columns.
            string[] strdat = new string[10];

            strdat[0] = tbNo.Text;
            strdat[1] = tbCode.Text;
            strdat[2] = tbName.Text;
            strdat[3] = tbPost.Text;
            strdat[4] = tbAdrs01.Text;
            strdat[5] = tbAdrs02.Text;
            strdat[6] = tbTel.Text;
            strdat[7] = tbFax.Text;
            strdat[8] = tbUrl.Text;
            strdat[9] = tbMail.Text;

            ListViewItem dat = new ListViewItem(strdat);

            return dat;
        }

        /// <summary>
        /// Each of the ten boxes turns pink while it has focus and white when it loses it, marking
        /// the active field.
        /// </summary>
        private void tbNo_Enter(object sender, EventArgs e)
        {
            tbNo.BackColor = Color.Pink;
        }

        private void tbNo_Leave(object sender, EventArgs e)
        {
            tbNo.BackColor = Color.White;
        }

        private void tbNo_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Enter moves focus to the next box in the fixed order No, Code, Name, postal code,
            // both address lines, TEL, FAX, URL, E-mail.
            if (e.KeyChar == '\r')
            {
                tbCode.Focus();
                return;
            }
        }

        private void tbCode_Enter(object sender, EventArgs e)
        {
            tbCode.BackColor = Color.Pink;
        }

        private void tbCode_Leave(object sender, EventArgs e)
        {
            tbCode.BackColor = Color.White;
        }

        private void tbCode_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbName.Focus();
                return;
            }
        }

        private void tbName_Enter(object sender, EventArgs e)
        {
            tbName.BackColor = Color.Pink;
        }

        private void tbName_Leave(object sender, EventArgs e)
        {
            tbName.BackColor = Color.White;
        }

        private void tbName_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbPost.Focus();
                return;
            }
        }

        private void tbPost_Enter(object sender, EventArgs e)
        {
            tbPost.BackColor = Color.Pink;
        }

        private void tbPost_Leave(object sender, EventArgs e)
        {
            tbPost.BackColor = Color.White;
        }

        private void tbPost_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbAdrs01.Focus();
                return;
            }
        }

        private void tbAdrs01_Enter(object sender, EventArgs e)
        {
            tbAdrs01.BackColor = Color.Pink;
        }

        private void tbAdrs01_Leave(object sender, EventArgs e)
        {
            tbAdrs01.BackColor = Color.White;
        }

        private void tbAdrs01_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbAdrs02.Focus();
                return;
            }
        }

        private void tbAdrs02_Enter(object sender, EventArgs e)
        {
            tbAdrs02.BackColor = Color.Pink;
        }

        private void tbAdrs02_Leave(object sender, EventArgs e)
        {
            tbAdrs02.BackColor = Color.White;
        }

        private void tbAdrs02_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbTel.Focus();
                return;
            }
        }

        private void tbTel_Enter(object sender, EventArgs e)
        {
            tbTel.BackColor = Color.Pink;
        }

        private void tbTel_Leave(object sender, EventArgs e)
        {
            tbTel.BackColor = Color.White;
        }

        private void tbTel_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbFax.Focus();
                return;
            }
        }

        private void tbFax_Enter(object sender, EventArgs e)
        {
            tbFax.BackColor = Color.Pink;
        }

        private void tbFax_Leave(object sender, EventArgs e)
        {
            tbFax.BackColor = Color.White;
        }

        private void tbFax_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbUrl.Focus();
                return;
            }
        }

        private void tbUrl_Enter(object sender, EventArgs e)
        {
            tbUrl.BackColor = Color.Pink;
        }

        private void tbUrl_Leave(object sender, EventArgs e)
        {
            tbUrl.BackColor = Color.White;
        }

        private void tbUrl_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                tbMail.Focus();
                return;
            }
        }

        private void tbMail_Enter(object sender, EventArgs e)
        {
            tbMail.BackColor = Color.Pink;
        }

        private void tbMail_Leave(object sender, EventArgs e)
        {
            tbMail.BackColor = Color.White;
        }

        private void tbMail_KeyPress(object sender, KeyPressEventArgs e)
        {
            if (e.KeyChar == '\r')
            {
                // The last box wraps back to the first, closing the Enter-key cycle.
                tbNo.Focus();
                return;
            }
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// 使用中のリソースをすべてクリーンアップします。
        /// </summary>
        /// <param name="disposing">マネージ リソースが破棄される場合 true、破棄されない場合は false です。</param>
        protected override void Dispose(bool disposing)
        {
            // Designer components are released only on explicit disposal, not from a finalizer.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows フォーム デザイナで生成されたコード

        /// <summary>
        /// デザイナ サポートに必要なメソッドです。このメソッドの内容を
        /// コード エディタで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            this.listView1 = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader3 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader4 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader5 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader6 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader7 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader8 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader9 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader10 = new System.Windows.Forms.ColumnHeader();
            this.label1 = new System.Windows.Forms.Label();
            this.tbNo = new System.Windows.Forms.TextBox();
            this.label2 = new System.Windows.Forms.Label();
            this.tbCode = new System.Windows.Forms.TextBox();
            this.label3 = new System.Windows.Forms.Label();
            this.tbName = new System.Windows.Forms.TextBox();
            this.label4 = new System.Windows.Forms.Label();
            this.tbPost = new System.Windows.Forms.TextBox();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.tbAdrs01 = new System.Windows.Forms.TextBox();
            this.tbAdrs02 = new System.Windows.Forms.TextBox();
            this.label7 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.tbTel = new System.Windows.Forms.TextBox();
            this.tbFax = new System.Windows.Forms.TextBox();
            this.tbUrl = new System.Windows.Forms.TextBox();
            this.tbMail = new System.Windows.Forms.TextBox();
            this.CmdADD = new System.Windows.Forms.Button();
            this.CmdDEL = new System.Windows.Forms.Button();
            this.CmdEDIT = new System.Windows.Forms.Button();
            this.CmdINS = new System.Windows.Forms.Button();
            this.CmdOK = new System.Windows.Forms.Button();
            this.CmdEND = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // listView1
            this.listView1.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2,
            this.columnHeader3,
            this.columnHeader4,
            this.columnHeader5,
            this.columnHeader6,
            this.columnHeader7,
            this.columnHeader8,
            this.columnHeader9,
            this.columnHeader10});
            this.listView1.FullRowSelect = true;
            this.listView1.GridLines = true;
            this.listView1.Location = new System.Drawing.Point(12, 25);
            this.listView1.Name = "listView1";
            this.listView1.Size = new System.Drawing.Size(802, 97);
            this.listView1.TabIndex = 0;
            this.listView1.UseCompatibleStateImageBehavior = false;
            this.listView1.View = System.Windows.Forms.View.Details;
            this.listView1.SelectedIndexChanged += new System.EventHandler(this.listView1_SelectedIndexChanged);
            // columnHeader1
            this.columnHeader1.Text = "No";
            this.columnHeader1.Width = 38;
            // columnHeader2
            this.columnHeader2.Text = "Code";
            // columnHeader3
            this.columnHeader3.Text = "Name";
            this.columnHeader3.Width = 83;
            // columnHeader4
            this.columnHeader4.Text = "〒";
            // columnHeader5
            this.columnHeader5.Text = "住所\u3000" +
    "01";
            this.columnHeader5.Width = 130;
            // columnHeader6
            this.columnHeader6.Text = "住所\u3000" +
    "02";
            this.columnHeader6.Width = 118;
            // columnHeader7
            this.columnHeader7.Text = "TEL";
            // columnHeader8
            this.columnHeader8.Text = "FAX";
            // columnHeader9
            this.columnHeader9.Text = "URL";
            this.columnHeader9.Width = 81;
            // columnHeader10
            this.columnHeader10.Text = "E-mail";
            // label1
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(21, 136);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(19, 12);
            this.label1.TabIndex = 1;
            this.label1.Text = "No";
            // tbNo
            this.tbNo.Enabled = false;
            this.tbNo.Location = new System.Drawing.Point(46, 133);
            this.tbNo.Name = "tbNo";
            this.tbNo.Size = new System.Drawing.Size(75, 19);
            this.tbNo.TabIndex = 2;
            this.tbNo.Leave += new System.EventHandler(this.tbNo_Leave);
            this.tbNo.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbNo_KeyPress);
            this.tbNo.Enter += new System.EventHandler(this.tbNo_Enter);
            // label2
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(127, 136);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(31, 12);
            this.label2.TabIndex = 3;
            this.label2.Text = "Code";
            // tbCode
            this.tbCode.Location = new System.Drawing.Point(173, 133);
            this.tbCode.Name = "tbCode";
            this.tbCode.Size = new System.Drawing.Size(102, 19);
            this.tbCode.TabIndex = 4;
            this.tbCode.Leave += new System.EventHandler(this.tbCode_Leave);
            this.tbCode.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbCode_KeyPress);
            this.tbCode.Enter += new System.EventHandler(this.tbCode_Enter);
            // label3
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(126, 161);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(41, 12);
            this.label3.TabIndex = 5;
            this.label3.Text = "会社名";
            // tbName
            this.tbName.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbName.Location = new System.Drawing.Point(173, 158);
            this.tbName.Name = "tbName";
            this.tbName.Size = new System.Drawing.Size(198, 19);
            this.tbName.TabIndex = 6;
            this.tbName.Leave += new System.EventHandler(this.tbName_Leave);
            this.tbName.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbName_KeyPress);
            this.tbName.Enter += new System.EventHandler(this.tbName_Enter);
            // label4
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(21, 188);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(17, 12);
            this.label4.TabIndex = 7;
            this.label4.Text = "〒";
            // tbPost
            this.tbPost.Location = new System.Drawing.Point(46, 185);
            this.tbPost.Name = "tbPost";
            this.tbPost.Size = new System.Drawing.Size(75, 19);
            this.tbPost.TabIndex = 8;
            this.tbPost.Leave += new System.EventHandler(this.tbPost_Leave);
            this.tbPost.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbPost_KeyPress);
            this.tbPost.Enter += new System.EventHandler(this.tbPost_Enter);
            // label5
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(127, 188);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(41, 12);
            this.label5.TabIndex = 9;
            this.label5.Text = "住所01";
            // label6
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(126, 213);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(41, 12);
            this.label6.TabIndex = 10;
            this.label6.Text = "住所02";
            // tbAdrs01
            this.tbAdrs01.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbAdrs01.Location = new System.Drawing.Point(173, 185);
            this.tbAdrs01.Name = "tbAdrs01";
            this.tbAdrs01.Size = new System.Drawing.Size(205, 19);
            this.tbAdrs01.TabIndex = 11;
            this.tbAdrs01.Leave += new System.EventHandler(this.tbAdrs01_Leave);
            this.tbAdrs01.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbAdrs01_KeyPress);
            this.tbAdrs01.Enter += new System.EventHandler(this.tbAdrs01_Enter);
            // tbAdrs02
            this.tbAdrs02.ImeMode = System.Windows.Forms.ImeMode.On;
            this.tbAdrs02.Location = new System.Drawing.Point(173, 210);
            this.tbAdrs02.Name = "tbAdrs02";
            this.tbAdrs02.Size = new System.Drawing.Size(205, 19);
            this.tbAdrs02.TabIndex = 12;
            this.tbAdrs02.Leave += new System.EventHandler(this.tbAdrs02_Leave);
            this.tbAdrs02.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbAdrs02_KeyPress);
            this.tbAdrs02.Enter += new System.EventHandler(this.tbAdrs02_Enter);
            // label7
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(126, 238);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(25, 12);
            this.label7.TabIndex = 13;
            this.label7.Text = "TEL";
            // label8
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(126, 260);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(27, 12);
            this.label8.TabIndex = 14;
            this.label8.Text = "FAX";
            // label9
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(126, 282);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(27, 12);
            this.label9.TabIndex = 15;
            this.label9.Text = "URL";
            // label10
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(126, 306);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(39, 12);
            this.label10.TabIndex = 16;
            this.label10.Text = "E-Mail";
            // tbTel
            this.tbTel.Location = new System.Drawing.Point(173, 235);
            this.tbTel.Name = "tbTel";
            this.tbTel.Size = new System.Drawing.Size(138, 19);
            this.tbTel.TabIndex = 17;
            this.tbTel.Leave += new System.EventHandler(this.tbTel_Leave);
            this.tbTel.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbTel_KeyPress);
            this.tbTel.Enter += new System.EventHandler(this.tbTel_Enter);
            // tbFax
            this.tbFax.Location = new System.Drawing.Point(173, 257);
            this.tbFax.Name = "tbFax";
            this.tbFax.Size = new System.Drawing.Size(138, 19);
            this.tbFax.TabIndex = 18;
            this.tbFax.Leave += new System.EventHandler(this.tbFax_Leave);
            this.tbFax.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbFax_KeyPress);
            this.tbFax.Enter += new System.EventHandler(this.tbFax_Enter);
            // tbUrl
            this.tbUrl.Location = new System.Drawing.Point(173, 279);
            this.tbUrl.Name = "tbUrl";
            this.tbUrl.Size = new System.Drawing.Size(155, 19);
            this.tbUrl.TabIndex = 19;
            this.tbUrl.Leave += new System.EventHandler(this.tbUrl_Leave);
            this.tbUrl.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbUrl_KeyPress);
            this.tbUrl.Enter += new System.EventHandler(this.tbUrl_Enter);
            // tbMail
            this.tbMail.Location = new System.Drawing.Point(173, 303);
            this.tbMail.Name = "tbMail";
            this.tbMail.Size = new System.Drawing.Size(155, 19);
            this.tbMail.TabIndex = 20;
            this.tbMail.Leave += new System.EventHandler(this.tbMail_Leave);
            this.tbMail.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tbMail_KeyPress);
            this.tbMail.Enter += new System.EventHandler(this.tbMail_Enter);
            // CmdADD
            this.CmdADD.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(192)))), ((int)(((byte)(128)))));
            this.CmdADD.Location = new System.Drawing.Point(459, 131);
            this.CmdADD.Name = "CmdADD";
            this.CmdADD.Size = new System.Drawing.Size(75, 23);
            this.CmdADD.TabIndex = 21;
            this.CmdADD.Text = "追加";
            this.CmdADD.UseVisualStyleBackColor = false;
            this.CmdADD.Click += new System.EventHandler(this.CmdADD_Click);
            // CmdDEL
            this.CmdDEL.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdDEL.Location = new System.Drawing.Point(459, 165);
            this.CmdDEL.Name = "CmdDEL";
            this.CmdDEL.Size = new System.Drawing.Size(75, 23);
            this.CmdDEL.TabIndex = 22;
            this.CmdDEL.Text = "削除";
            this.CmdDEL.UseVisualStyleBackColor = false;
            this.CmdDEL.Click += new System.EventHandler(this.CmdDEL_Click);
            // CmdEDIT
            this.CmdEDIT.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdEDIT.Location = new System.Drawing.Point(459, 196);
            this.CmdEDIT.Name = "CmdEDIT";
            this.CmdEDIT.Size = new System.Drawing.Size(75, 23);
            this.CmdEDIT.TabIndex = 23;
            this.CmdEDIT.Text = "編集";
            this.CmdEDIT.UseVisualStyleBackColor = false;
            this.CmdEDIT.Click += new System.EventHandler(this.CmdEDIT_Click);
            // CmdINS
            this.CmdINS.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(255)))));
            this.CmdINS.Location = new System.Drawing.Point(459, 226);
            this.CmdINS.Name = "CmdINS";
            this.CmdINS.Size = new System.Drawing.Size(75, 23);
            this.CmdINS.TabIndex = 24;
            this.CmdINS.Text = "挿入";
            this.CmdINS.UseVisualStyleBackColor = false;
            this.CmdINS.Click += new System.EventHandler(this.CmdINS_Click);
            // CmdOK
            this.CmdOK.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(255)))), ((int)(((byte)(192)))));
            this.CmdOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.CmdOK.Location = new System.Drawing.Point(669, 279);
            this.CmdOK.Name = "CmdOK";
            this.CmdOK.Size = new System.Drawing.Size(75, 45);
            this.CmdOK.TabIndex = 25;
            this.CmdOK.Text = "保存";
            this.CmdOK.UseVisualStyleBackColor = false;
            this.CmdOK.Click += new System.EventHandler(this.CmdOK_Click);
            // CmdEND
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(0)))));
            this.CmdEND.Location = new System.Drawing.Point(588, 279);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(75, 45);
            this.CmdEND.TabIndex = 26;
            this.CmdEND.Text = "終了";
            this.CmdEND.UseVisualStyleBackColor = false;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // FormCompany
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(826, 339);
            this.Controls.Add(this.CmdEND);
            this.Controls.Add(this.CmdOK);
            this.Controls.Add(this.CmdINS);
            this.Controls.Add(this.CmdEDIT);
            this.Controls.Add(this.CmdDEL);
            this.Controls.Add(this.CmdADD);
            this.Controls.Add(this.tbMail);
            this.Controls.Add(this.tbUrl);
            this.Controls.Add(this.tbFax);
            this.Controls.Add(this.tbTel);
            this.Controls.Add(this.label10);
            this.Controls.Add(this.label9);
            this.Controls.Add(this.label8);
            this.Controls.Add(this.label7);
            this.Controls.Add(this.tbAdrs02);
            this.Controls.Add(this.tbAdrs01);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.tbPost);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.tbName);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.tbCode);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.tbNo);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.listView1);
            this.Name = "FormCompany";
            this.Text = "FormCompany";
            this.Load += new System.EventHandler(this.FormCompany_Load);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        #endregion
    }
}
