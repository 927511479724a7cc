/*
 * Shows rows of the Sotugyo table for picking one graduate record. Load runs the query with the
 * caller's PpStrCond and, if that returns no rows, runs it again unfiltered. The result is bound
 * straight to the grid, with no binding source or counter. Enter, double-click or the hidden
 * select button parse the current row's Seq into PpSelSeiriNo and store its index in PpIntPos,
 * while Escape or the back button set PpSelSeiriNo to -1.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SQLite;
using System.Drawing;
using System.Windows.Forms;
using PrjStudent.Ini;
using PrjStudent.Lib;

namespace PrjStudent.Search
{
    public class FormSearchSotugyo : Form
    {
        /// <summary>
        /// -1 means the user backed out or no row was current; any other value is the chosen row's
        /// Seq.
        /// </summary>
        public long PpSelSeiriNo;
        public string PpStrCond;
        /// <summary>
        /// Assigned only on a selection with a current row, so otherwise it keeps its earlier
        /// value.
        /// </summary>
        public int PpIntPos;

        string StrCond;
        string strSql;

        ClsDbSql2 cDbW = new ClsDbSql2();
        DataTable wTable = new DataTable();
        ClsUtility cUtil = new ClsUtility();

        private PrjStudent.Ctl.DataGridViewEx dataGridViewEx1;
        private Button button1;
        private Button button2;
        private Label label1;
        private PrjStudent.ctl.TextBoxEx txtKana;
        private Button button3;
        private Label label21;
        private Label label2;
        private Label label3;
        private IContainer components = null;

        public FormSearchSotugyo()
        {
            InitializeComponent();
        }

        private void FormSearchSeito_Load(object sender, EventArgs e)
        {
            StrCond = PpStrCond;

            //データ表示
            subDIspData(StrCond);
            // The caller's condition matched nothing, so StrCond is cleared and every row is
            // loaded instead.
            if (cDbW.pTable.Rows.Count == 0)
            {
                StrCond = "";
                subDIspData("");
            }

            dataGridViewEx1.Select();

            //列巾
            dataGridViewEx1.Columns[0].Width = 80;
            // Indexes 0 to 5 follow the six select columns; Seq is index 5 and is what
            // button1_Click reads.
            dataGridViewEx1.Columns[1].Width = 80;
            dataGridViewEx1.Columns[2].Width = 80;
            dataGridViewEx1.Columns[3].Width = 150;
            dataGridViewEx1.Columns[4].Width = 150;
            dataGridViewEx1.Columns[5].Width = 80;

            for (int i = 0; i < dataGridViewEx1.Columns.Count; i++)
            {
                dataGridViewEx1.Columns[i].DefaultCellStyle.Font = new Font("ＭＳ ゴシック", 11);
                // Header clicks cannot resort the grid, so row order is always the SQL order.
                dataGridViewEx1.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;
            }
        }
        //*****************************
        // データ表示
        //*****************************
        private void subDIspData(string StrCondPP)
        {
            //'///  connect for source
            using (SQLiteConnection cn = new SQLiteConnection()) {
                // A new connection is opened per query and is disposed when the using block ends.
                cn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                cn.Open();

                //SQL
                strSql = "select SotugyoNendoWa as 卒業元号,SotugyoNendo as 卒業年度,SyosyoNo as 証書番号,Gakka as 学科,Name as 名前" +
                         ",Seq from Sotugyo";

                if (!string.IsNullOrEmpty(StrCondPP)) {
                    strSql += " where  " + StrCondPP;
                }

                // Sorts by SotugyoNendoSeireki, which is not among the selected columns, and then
                // by SyosyoNo; unlike the student list, no global sort key is applied.
                strSql += " order by SotugyoNendoSeireki,SyosyoNo";

                cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = cn;

                // DataTableにデータ読み込み
                cDbW.read();

                // DataGridViewにセット
                dataGridViewEx1.DataSource = cDbW.pTable;
            }
        }

        //*************************
        // 選択
        //*************************
        private void button1_Click(object sender, EventArgs e)
        {
            //'DataGridViewから選択データ取得
            if (dataGridViewEx1.CurrentRow != null)
            {
                // Seq comes back through ToString and long.Parse, so an empty or non-numeric cell
                // makes this throw.
                PpSelSeiriNo = long.Parse(dataGridViewEx1.CurrentRow.Cells[5].Value.ToString());
                PpIntPos = dataGridViewEx1.CurrentRow.Index;
            }
            else
            {
                PpSelSeiriNo = -1;
            }

            //'FormSearchSotugyo閉じる
            // Close, not Dispose: Mono leaves the screen that opened this one disabled after a Dispose.
            Close();
        }
        //*************************
        // 戻る
        //*************************
        private void button2_Click(object sender, EventArgs e)
        {
            PpSelSeiriNo = -1;
            Close();
        }
        private void txtKana_TextChanged(object sender, EventArgs e)
        {
        }

        private void button3_Click(object sender, EventArgs e)
        {
            // The trimmed text becomes the whole WHERE condition; the box and button start hidden.
            subDIspData(txtKana.Text.Trim());
            dataGridViewEx1.Select();
        }

        private void label1_Click(object sender, EventArgs e)
        {

        }

        private void FormSearchSeito_KeyDown(object sender, KeyEventArgs e)
        {
            // KeyPreview lets the form handle Enter and Escape before the grid does.
            if (e.KeyCode == Keys.Return)
            {
                button1_Click(this, null);
            }
            if (e.KeyCode == Keys.Escape)
            {
                button2_Click(this, null);
            }
        }

        private void dataGridViewEx1_DoubleClick(object sender, EventArgs e)
        {
            if (dataGridViewEx1.CurrentRow != null)
            {
                button1_Click(this, null);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The select button, the search box and its button start hidden, so picking a row relies
        /// on Enter or double-click.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FormSearchSotugyo));
            this.button1 = new Button();
            this.button2 = new Button();
            this.label1 = new Label();
            this.button3 = new Button();
            this.label21 = new Label();
            this.label2 = new Label();
            this.dataGridViewEx1 = new PrjStudent.Ctl.DataGridViewEx();
            this.txtKana = new PrjStudent.ctl.TextBoxEx();
            this.label3 = new Label();
            ((ISupportInitialize)(this.dataGridViewEx1)).BeginInit();
            this.SuspendLayout();
            //
            // button1
            //
            this.button1.Font = new Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.button1.Location = new Point(622, 566);
            this.button1.Name = "button1";
            this.button1.Size = new Size(160, 35);
            this.button1.TabIndex = 1;
            this.button1.Text = "選　択";
            this.button1.UseVisualStyleBackColor = true;
            this.button1.Visible = false;
            this.button1.Click += new EventHandler(this.button1_Click);
            //
            // button2
            //
            this.button2.Font = new Font("MS UI Gothic", 12F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.button2.Location = new Point(788, 566);
            this.button2.Name = "button2";
            this.button2.Size = new Size(160, 35);
            this.button2.TabIndex = 2;
            this.button2.Text = "戻　る";
            this.button2.UseVisualStyleBackColor = true;
            this.button2.Click += new EventHandler(this.button2_Click);
            //
            // label1
            //
            this.label1.BackColor = Color.Blue;
            this.label1.Font = new Font("ＭＳ ゴシック", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.label1.ForeColor = Color.White;
            this.label1.Location = new Point(38, 12);
            this.label1.Name = "label1";
            this.label1.Size = new Size(82, 22);
            this.label1.TabIndex = 3;
            this.label1.Text = "かな検索";
            this.label1.TextAlign = ContentAlignment.MiddleCenter;
            this.label1.Visible = false;
            this.label1.Click += new EventHandler(this.label1_Click);
            //
            // button3
            //
            this.button3.Font = new Font("MS UI Gothic", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(128)));
            this.button3.Location = new Point(379, 10);
            this.button3.Name = "button3";
            this.button3.Size = new Size(75, 25);
            this.button3.TabIndex = 5;
            this.button3.Text = "検　索";
            this.button3.UseVisualStyleBackColor = true;
            this.button3.Visible = false;
            this.button3.Click += new EventHandler(this.button3_Click);
            //
            // label21
            //
            this.label21.BackColor = Color.CornflowerBlue;
            this.label21.Location = new Point(625, 563);
            this.label21.Name = "label21";
            this.label21.Size = new Size(160, 35);
            this.label21.TabIndex = 92;
            this.label21.Visible = false;
            //
            // label2
            //
            this.label2.BackColor = Color.Salmon;
            this.label2.Location = new Point(791, 563);
            this.label2.Name = "label2";
            this.label2.Size = new Size(160, 35);
            this.label2.TabIndex = 93;
            this.label2.Visible = false;
            //
            // dataGridViewEx1
            //
            this.dataGridViewEx1.AllowUserToAddRows = false;
            this.dataGridViewEx1.AllowUserToDeleteRows = false;
            this.dataGridViewEx1.AllowUserToResizeColumns = false;
            this.dataGridViewEx1.AllowUserToResizeRows = false;
            this.dataGridViewEx1.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewEx1.Location = new Point(38, 50);
            this.dataGridViewEx1.Name = "dataGridViewEx1";
            this.dataGridViewEx1.ReadOnly = true;
            this.dataGridViewEx1.RowTemplate.Height = 21;
            this.dataGridViewEx1.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dataGridViewEx1.Size = new Size(910, 486);
            this.dataGridViewEx1.TabIndex = 0;
            this.dataGridViewEx1.DoubleClick += new EventHandler(this.dataGridViewEx1_DoubleClick);
            //
            // txtKana
            //
            this.txtKana.Font = new Font("ＭＳ ゴシック", 12F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.txtKana.Location = new Point(126, 11);
            this.txtKana.MaxLength = 10;
            this.txtKana.Name = "txtKana";
            this.txtKana.Size = new Size(231, 23);
            this.txtKana.TabIndex = 4;
            this.txtKana.Visible = false;
            this.txtKana.TextChanged += new EventHandler(this.txtKana_TextChanged);
            //
            // label3
            //
            this.label3.AutoSize = true;
            this.label3.Font = new Font("ＭＳ ゴシック", 11.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(128)));
            this.label3.ForeColor = Color.Red;
            this.label3.Location = new Point(38, 576);
            this.label3.Name = "label3";
            this.label3.Size = new Size(279, 15);
            this.label3.TabIndex = 95;
            this.label3.Text = "選択　：Enter キー、ダブルクリック";
            //
            // FormSearchSotugyo
            //
            this.AutoScaleDimensions = new SizeF(6F, 12F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(994, 613);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.button3);
            this.Controls.Add(this.txtKana);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.button2);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.dataGridViewEx1);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label2);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.Icon = ((Icon)(resources.GetObject("$this.Icon")));
            this.KeyPreview = true;
            this.Name = "FormSearchSotugyo";
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "卒業生検索";
            this.Load += new EventHandler(this.FormSearchSeito_Load);
            this.KeyDown += new KeyEventHandler(this.FormSearchSeito_KeyDown);
            ((ISupportInitialize)(this.dataGridViewEx1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

    }
}
