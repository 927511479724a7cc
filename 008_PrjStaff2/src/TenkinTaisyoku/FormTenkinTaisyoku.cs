/*
 * Lists the staff ledger in a read-only grid and deletes the selected staff member through
 * ClsTenkinTaisyokuDB.DB_Proc after a confirmation whose default answer is No. A successful
 * deletion reloads the list from the database. Nothing is edited in memory, so closing needs no
 * change check.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using PrjStaff2.Ctl;
using PrjStaff2.DB;

namespace PrjStaff2.TenkinTaisyoku
{
    /// <summary>
    /// 転勤・退職（職員のデータをすべて削除する）
    /// </summary>
    public class FormTenkinTaisyoku : Form
    {
        private BindingSource bindingSource = new BindingSource();

        public FormTenkinTaisyoku()
        {
            InitializeComponent();
        }

        private void FormTenkinTaisyoku_Load(object sender, EventArgs e)
        {
            ClsFormCommon.Make_Shadows(this);
            DataLoad();
        }

        private void DataLoad()
        {
            // A fresh table on each load; ordering is done by the BindingSource view, not by
            // copying the table into sorted order.
            bindingSource.DataSource = ClsDB.SelectDB(DBName.職員台帳);
            bindingSource.Sort = "SyokuID ASC, SortID ASC, SyokuinID ASC";
            dataGridViewEx1.DataSource = bindingSource;
            foreach (DataGridViewColumn col in dataGridViewEx1.Columns)
            {
                col.Visible = col.Name == "SyokuinID" || col.Name == "SyokuMei" || col.Name == "SyokuinName";
                // Header-click sorting is off so the list keeps the order set on the
                // BindingSource.
                col.SortMode = DataGridViewColumnSortMode.NotSortable;
            }
            dataGridViewEx1.Columns["SyokuinID"].HeaderText = "職員番号";
            dataGridViewEx1.Columns["SyokuMei"].HeaderText = "職　名";
            dataGridViewEx1.Columns["SyokuinName"].HeaderText = "職員名";
            dataGridViewEx1.Columns["SyokuinName"].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        private void Cmd_Delete_Click(object sender, EventArgs e)
        {
            // Nothing is current when the list is empty.
            if (bindingSource.Current == null) return;
            // Current is a DataRowView because the source is a DataTable.
            DataRow row = ((DataRowView)bindingSource.Current).Row;
            if (MessageBox.Show($"{row["SyokuinID"]} {row["SyokuinName"]}\n転勤・退職した職員のデータをすべて削除します。", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) == DialogResult.No)
            {
                return;
            }
            // Three outcomes: true reloads and reports success, false reports failure, null shows
            // nothing here.
            bool? ret = ClsTenkinTaisyokuDB.DB_Proc(row);
            if (ret == true)
            {
                DataLoad();
                MessageBox.Show("削除しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if (ret == false)
            {
                MessageBox.Show("削除に失敗しました。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
        }

        private void Cmd_Close_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void FormTenkinTaisyoku_KeyDown(object sender, KeyEventArgs e)
        {
            // Only F10 is handled; KeyPreview lets it work from any control.
            if (e.KeyCode == Keys.F10)
            {
                Cmd_Close_Click(null, null);
            }
        }

        #region Designerで生成されたコード
        private IContainer components = null;
        private Label lbl_Title;
        private DataGridViewEx dataGridViewEx1;
        private Button Cmd_Delete;
        private Button Cmd_Close;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            SuspendLayout();
            lbl_Title = new Label() { Name = "lbl_Title", Text = "転勤・退職", BackColor = Color.MidnightBlue, ForeColor = SystemColors.Window, Font = new Font("MS UI Gothic", 15.75F), Location = new Point(12, 9), Size = new Size(460, 36), TextAlign = ContentAlignment.MiddleCenter };
            dataGridViewEx1 = new DataGridViewEx() { Name = "dataGridViewEx1", Location = new Point(12, 56), Size = new Size(460, 440), TabIndex = 1, AllowUserToAddRows = false, AllowUserToDeleteRows = false, ReadOnly = true, MultiSelect = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect };
            Cmd_Delete = new Button() { Name = "Cmd_Delete", Text = "削　除", Location = new Point(162, 510), Size = new Size(150, 36), TabIndex = 2, UseVisualStyleBackColor = true };
            Cmd_Close = new Button() { Name = "Cmd_Close", Text = "閉じる (F10)", Location = new Point(322, 510), Size = new Size(150, 36), TabIndex = 3, UseVisualStyleBackColor = true };
            ((ISupportInitialize)dataGridViewEx1).BeginInit();
            Cmd_Delete.Click += new EventHandler(Cmd_Delete_Click);
            Cmd_Close.Click += new EventHandler(Cmd_Close_Click);
            Controls.AddRange(new Control[] { Cmd_Close, Cmd_Delete, dataGridViewEx1, lbl_Title });
            ((ISupportInitialize)dataGridViewEx1).EndInit();
            AutoScaleDimensions = new SizeF(96F, 96F);
            AutoScaleMode = AutoScaleMode.Dpi;
            ClientSize = new Size(484, 558);
            Font = new Font("MS UI Gothic", 11.25F);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            KeyPreview = true;
            MaximizeBox = false;
            Name = "FormTenkinTaisyoku";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "転勤・退職";
            Load += new EventHandler(FormTenkinTaisyoku_Load);
            KeyDown += new KeyEventHandler(FormTenkinTaisyoku_KeyDown);
            ResumeLayout(false);
        }
        #endregion
    }
}
