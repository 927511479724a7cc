/*
 * Lists the change records of one year, lets the user pick one, and leaves the result in the
 * public fields for the caller to read after the form closes. The caller sets PpKbn, PpGengo,
 * PpNendo and any extra condition before showing it.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Windows.Forms;

namespace PrjStudent.Search
{
    /// <summary>
    /// 異動データの検索（PpKbn 1:退学休学 2:転入転出）。選んだ行の整理No と、
    /// 呼び出し元と同じ並び（SeiriNo 順）での行位置を返す。
    /// </summary>
    public class FormSearchIdo : Form
    {
        public int PpKbn;
        public string PpGengo;
        public string PpNendo;
        public string PpStrCond;
        /// <summary>
        /// A value of -1 in both fields means nothing was picked.
        /// </summary>
        public int PpIntPos = -1;
        public int PpSelSeiriNo = -1;

        private readonly DataGridView dataGridView1 = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect };
        private readonly Button btnSelect = new Button { Text = "選択", Dock = DockStyle.Bottom };

        public FormSearchIdo()
        {
            Text = "異動データの検索";
            Width = 480;
            Height = 400;
            Controls.Add(dataGridView1);
            Controls.Add(btnSelect);
            btnSelect.Click += (s, e) => SelectRow();
            dataGridView1.DoubleClick += (s, e) => SelectRow();
            Load += (s, e) => dataGridView1.DataSource = SearchTable();
        }

        public DataTable SearchTable()
        {
            // PpKbn 1 reads TaigakuKyugaku, and any other value reads TennyuTensyutu. When
            // PpStrCond is set, it is joined to the query with and.
            string strSql = "select SeiriNo,Kubun,Name from " + (PpKbn == 1 ? "TaigakuKyugaku" : "TennyuTensyutu")
                + " where NendoKubun = @NendoKubun and NendoWareki = @NendoWareki";
            if (!string.IsNullOrEmpty(PpStrCond))
                strSql += " and " + PpStrCond;
            strSql += " order by SeiriNo";
            return DB.ClsDB.SelectDB_SQL(DB.DBName.生徒台帳, strSql, new SQLiteParameter("@NendoKubun", PpNendo), new SQLiteParameter("@NendoWareki", PpGengo));
        }

        private void SelectRow()
        {
            // Ordering by SeiriNo makes the row index match the caller's list, and Cells[0] is
            // SeiriNo because it is the first selected column. With no current row both fields
            // keep -1, and the form closes either way.
            if (dataGridView1.CurrentRow != null)
            {
                PpIntPos = dataGridView1.CurrentRow.Index;
                PpSelSeiriNo = Convert.ToInt32(dataGridView1.CurrentRow.Cells[0].Value);
            }
            Close();
        }
    }
}
