/*
 * Shows a three-pane address picker built from one query of the address table: prefectures on the
 * left, that prefecture's cities in the middle, and the matching address rows on the right. Moving
 * in the prefecture list refilters the city list and then the address list. Moving in the city
 * list refilters the address list by both prefecture and city. Double-clicking an address row
 * closes the form with OK, and the caller then reads that row from SelectedRow.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using PrjStaff2.DB;

namespace PrjStaff2.SyokuinDaityou
{
    public class FormPostInfo : Form
    {
        /// <summary>
        /// After Dgv_Ini runs, these hold the distinct prefectures, the distinct prefecture and
        /// city pairs, and every address row, in that order.
        /// </summary>
        DataTable dataTable = null;
        DataTable dataTable2 = null;
        DataTable dataTable3 = null;
        /// <summary>
        /// Each source feeds the grid with the same number, and its filter narrows that grid.
        /// </summary>
        private BindingSource bindingSource = new BindingSource();
        private BindingSource bindingSource2 = new BindingSource();
        private BindingSource bindingSource3 = new BindingSource();

        public FormPostInfo()
        {
            InitializeComponent();
        }

        /// <summary>
        /// 選んだ住所の行（右の一覧をダブルクリックして決める）
        /// </summary>
        public DataRow SelectedRow => (bindingSource3.Current as DataRowView)?.Row;

        private void FormPostInfo_Load(object sender, EventArgs e)
        {
            Dgv_Ini();

            // The handlers are attached only after Dgv_Ini has bound the data, so binding does not
            // run them.
            bindingSource.PositionChanged +=
                new EventHandler(BindingSource_PositionChanged);
            bindingSource2.PositionChanged +=
                new EventHandler(BindingSource2_PositionChanged);
            // Run once for the first prefecture and city, which no move has selected yet.
            if (bindingSource.Count > 0)
            {
                BindingSource_PositionChanged(bindingSource, EventArgs.Empty);
                BindingSource2_PositionChanged(bindingSource2, EventArgs.Empty);
            }
            // RowIndex is -1 for a header click, which is ignored. Setting DialogResult on a modal
            // form closes it.
            dataGridViewEx3.CellDoubleClick += (s, ev) => { if (ev.RowIndex >= 0) DialogResult = DialogResult.OK; };
        }

        /// <summary>
        /// 検索条件に郵便番号を設定
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BindingSource2_PositionChanged(object sender, EventArgs e)
        {
            // The prefecture is read as well as the city, so a city name found in two prefectures
            // matches only the chosen one.
            DataRow drView = ((DataRowView)bindingSource.Current).Row;
            DataRow drView2 = ((DataRowView)bindingSource2.Current).Row;

            // Doubling single quotes escapes them for the filter expression, so a name O'X becomes
            // 'O''X'.
            bindingSource3.Filter = "Todouhuken = '" + drView["Todouhuken"].ToString().Replace("'", "''") + "' And Sityouson = '" + drView2["Sityouson"].ToString().Replace("'", "''") + "'";
        }

        /// <summary>
        /// 検索条件に町域を設定する
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BindingSource_PositionChanged(object sender, EventArgs e)
        {
            DataRow drView = ((DataRowView)bindingSource.Current).Row;

            bindingSource2.Filter = "Todouhuken = '" + drView["Todouhuken"].ToString().Replace("'", "''") + "'";
            // A city list that keeps its position under the new filter raises no PositionChanged
            // (.NET), so the address list is filtered for the new prefecture's city here.
            BindingSource2_PositionChanged(bindingSource2, EventArgs.Empty);
        }

        private void Dgv_Ini()
        {
            //郵便番号
            dataTable = ClsDB.SelectDB(DBName.住所録, null);
            // The copies are taken before the line below replaces dataTable with its distinct
            // projection, so dataTable3 keeps every row and column.
            dataTable2 = dataTable.Copy();
            dataTable3 = dataTable.Copy();

            // Passing true to ToTable keeps distinct rows. For example, three address rows with
            // the same prefecture become one.
            dataTable = new DataView(dataTable).ToTable(true, new string[] { "Todouhuken" });
            dataTable2 = new DataView(dataTable2).ToTable(true, new string[] { "Todouhuken", "Sityouson" });

            bindingSource.DataSource = dataTable;
            bindingSource2.DataSource = dataTable2;
            bindingSource3.DataSource = dataTable3;
            dataGridViewEx1.DataSource = bindingSource;
            dataGridViewEx2.DataSource = bindingSource2;
            dataGridViewEx3.DataSource = bindingSource3;
        }

        #region Designerで生成されたコード
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        private PrjStaff2.Ctl.DataGridViewEx dataGridViewEx1;
        private PrjStaff2.Ctl.DataGridViewEx dataGridViewEx2;
        private PrjStaff2.Ctl.DataGridViewEx dataGridViewEx3;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.dataGridViewEx1 = new PrjStaff2.Ctl.DataGridViewEx();
            this.dataGridViewEx2 = new PrjStaff2.Ctl.DataGridViewEx();
            this.dataGridViewEx3 = new PrjStaff2.Ctl.DataGridViewEx();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx3)).BeginInit();
            this.SuspendLayout();
            // 
            // dataGridViewEx1
            // 
            this.dataGridViewEx1.AllowUserToAddRows = false;
            this.dataGridViewEx1.AllowUserToDeleteRows = false;
            this.dataGridViewEx1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewEx1.Location = new System.Drawing.Point(12, 12);
            this.dataGridViewEx1.Name = "dataGridViewEx1";
            this.dataGridViewEx1.ReadOnly = true;
            this.dataGridViewEx1.RowTemplate.Height = 21;
            this.dataGridViewEx1.Size = new System.Drawing.Size(240, 576);
            this.dataGridViewEx1.TabIndex = 0;
            // 
            // dataGridViewEx2
            // 
            this.dataGridViewEx2.AllowUserToAddRows = false;
            this.dataGridViewEx2.AllowUserToDeleteRows = false;
            this.dataGridViewEx2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewEx2.Location = new System.Drawing.Point(268, 12);
            this.dataGridViewEx2.Name = "dataGridViewEx2";
            this.dataGridViewEx2.ReadOnly = true;
            this.dataGridViewEx2.RowTemplate.Height = 21;
            this.dataGridViewEx2.Size = new System.Drawing.Size(381, 576);
            this.dataGridViewEx2.TabIndex = 1;
            // 
            // dataGridViewEx3
            // 
            this.dataGridViewEx3.AllowUserToAddRows = false;
            this.dataGridViewEx3.AllowUserToDeleteRows = false;
            this.dataGridViewEx3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dataGridViewEx3.Location = new System.Drawing.Point(655, 12);
            this.dataGridViewEx3.Name = "dataGridViewEx3";
            this.dataGridViewEx3.ReadOnly = true;
            this.dataGridViewEx3.RowTemplate.Height = 21;
            this.dataGridViewEx3.Size = new System.Drawing.Size(381, 576);
            this.dataGridViewEx3.TabIndex = 2;
            // 
            // FormPostInfo
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(992, 600);
            this.Controls.Add(this.dataGridViewEx3);
            this.Controls.Add(this.dataGridViewEx2);
            this.Controls.Add(this.dataGridViewEx1);
            this.Name = "FormPostInfo";
            this.Text = "FormPostInfo";
            this.Load += new System.EventHandler(this.FormPostInfo_Load);
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dataGridViewEx3)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
        #endregion
    }
}
