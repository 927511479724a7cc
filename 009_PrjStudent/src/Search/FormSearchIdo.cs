using System;
using System.Data;
using System.Data.SQLite;
using System.Windows.Forms;
using PrjStudent.Ini;
using PrjStudent.Lib;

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
        public int PpIntPos = -1;
        public int PpSelSeiriNo = -1;

        private readonly DataGridView dataGridView1 = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect };
        private readonly Button btnSelect = new Button { Text = "選択", Dock = DockStyle.Bottom };
        private readonly ClsUtility cUtil = new ClsUtility();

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
            string strSql = "select SeiriNo,Kubun,Name from " + (PpKbn == 1 ? "TaigakuKyugaku" : "TennyuTensyutu")
                + " where NendoKubun = " + PpNendo + " and NendoWareki = " + cUtil.FncAddCortStr(PpGengo);
            if (!string.IsNullOrEmpty(PpStrCond))
                strSql += " and " + PpStrCond;
            strSql += " order by SeiriNo";
            using (SQLiteConnection conn = new SQLiteConnection("Data Source = " + StaticDB.DBPathName))
            {
                conn.Open();
                var cDbW = new ClsDbSql2(strSql);
                cDbW.pConn = conn;
                cDbW.read();
                return cDbW.pTable;
            }
        }

        private void SelectRow()
        {
            if (dataGridView1.CurrentRow != null)
            {
                PpIntPos = dataGridView1.CurrentRow.Index;
                PpSelSeiriNo = Convert.ToInt32(dataGridView1.CurrentRow.Cells[0].Value);
            }
            Close();
        }
    }
}
