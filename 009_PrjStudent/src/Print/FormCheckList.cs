/*
 * Base form that shows students in a grid with a leading tick column and passes the ticked rows to
 * Print. Subclasses supply rows through pTable or LoadTable, choose the initial ticks through
 * CheckAll, and print in Print. ShowList runs on Load, so pTable and _printData must be set before
 * the form is shown.
 */
using System;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace PrjStudent.Print
{
    /// <summary>
    /// 印刷対象の確認画面：対象の生徒を一覧し、印刷する行にチェックを付けて印刷する。
    /// 一人も選ばれていなければ印刷しない。一覧は pTable、無ければ LoadTable で読む。
    /// </summary>
    public class FormCheckList : Form
    {
        /// <summary>
        /// The tick column is inserted at position 0; ShowList does not add it again when the table
        /// already has it.
        /// </summary>
        public const string CheckColumn = "印刷";

        /// <summary>
        /// Program name chosen by the caller, kept for subclasses such as FormZ001StSelect to
        /// branch on.
        /// </summary>
        protected readonly string _PrPgName;
        protected readonly DataGridView Dgv1 = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersVisible = false };
        protected readonly Label lblTitle = new Label { Dock = DockStyle.Top, Height = 28, Font = new Font("MS UI Gothic", 12F) };
        protected readonly Button btnKensaku = new Button { Text = "印刷", Size = new Size(120, 32) };
        protected readonly Button btnEnd = new Button { Text = "戻る", Size = new Size(120, 32) };

        public ClsPrintData _printData { get; set; }
        public DataTable pTable { get; set; }

        public FormCheckList() : this("")
        {
        }

        public FormCheckList(string pName)
        {
            _PrPgName = pName;
            ClientSize = new Size(900, 560);
            StartPosition = FormStartPosition.CenterScreen;
            FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 40, FlowDirection = FlowDirection.RightToLeft };
            panel.Controls.Add(btnEnd);
            panel.Controls.Add(btnKensaku);
            Controls.Add(Dgv1);
            Controls.Add(lblTitle);
            Controls.Add(panel);
            btnKensaku.Click += (s, e) => PrintChecked();
            btnEnd.Click += (s, e) => Close();
            Load += (s, e) => ShowList();
        }

        /// <summary>
        /// 一覧を表示する（全行チェック済み）
        /// </summary>
        protected void ShowList()
        {
            // Rows supplied through pTable take priority; LoadTable runs only when pTable is null.
            DataTable table = pTable ?? LoadTable();
            // A table that already has the column keeps its existing ticks and is not reset to
            // CheckAll.
            if (!table.Columns.Contains(CheckColumn))
            {
                table.Columns.Add(CheckColumn, typeof(bool)).SetOrdinal(0);
                foreach (DataRow row in table.Rows)
                {
                    row[CheckColumn] = CheckAll;
                }
            }
            pTable = table;
            Dgv1.DataSource = table;
            foreach (DataGridViewColumn column in Dgv1.Columns)
            {
                // Every column except the tick column is read-only, so the user can change only
                // the selection.
                column.ReadOnly = column.Name != CheckColumn;
            }
            lblTitle.Text = Text + "　" + table.Rows.Count + " 人";
        }

        /// <summary>
        /// チェックの付いた行（チェック列を除く）
        /// </summary>
        public DataTable CheckedTable()
        {
            // Commits a pending cell edit, so a tick the user has just clicked reaches the
            // DataTable before filtering.
            Dgv1.EndEdit();
            DataTable table = pTable.Clone();
            // Only a real true counts; rows holding false or DBNull are skipped.
            foreach (DataRow row in pTable.Rows.Cast<DataRow>().Where(r => r[CheckColumn] is bool b && b))
            {
                table.ImportRow(row);
            }
            // The tick column is removed from the copy only, so pTable is left unchanged.
            table.Columns.Remove(CheckColumn);
            return table;
        }

        public void PrintChecked()
        {
            DataTable table = CheckedTable();
            if (table.Rows.Count == 0)
            {
                MessageBox.Show("印刷する生徒が選択されていません", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // The form is hidden while Print and its dialogs run, and is closed afterwards.
            Hide();
            Print(table);
            Close();
        }

        /// <summary>
        /// 最初に全行をチェックしておくか
        /// </summary>
        protected virtual bool CheckAll => true;

        /// <summary>
        /// The default returns an empty table, so a subclass that neither overrides this nor sets
        /// pTable shows no rows.
        /// </summary>
        protected virtual DataTable LoadTable()
        {
            return new DataTable();
        }

        protected virtual void Print(DataTable table)
        {
        }

        /// <summary>
        /// 生徒台帳 DB で SQL を読む
        /// </summary>
        protected static DataTable Read(string sql, string dbPathName = null)
        {
            // Uses dbPathName when it is given, and otherwise Ini.StaticDB.DBPathName.
            using (var conn = new System.Data.SQLite.SQLiteConnection("Data Source = " + (dbPathName ?? Ini.StaticDB.DBPathName)))
            {
                conn.Open();
                Lib.ClsDbSql2 cDbW = new Lib.ClsDbSql2(sql);
                cDbW.pConn = conn;
                cDbW.read();
                return cDbW.pTable.Copy();
            }
        }
    }
}
