/*
 * Lists the enrolled students of the highest grade and lets the user set each one's graduation
 * term, first half or second half, in a drop-down column. The load handler fetches the rows and
 * builds the grid columns by hand. The register button commits any open cell edit. Save then turns
 * each term name into its code and passes the whole table to ClsSotugyouKubunDB.DB_Update, whose
 * result picks the message shown.
 */
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace PrjStudent.Print.Sotugyo.TeijiTuusin
{
    /// <summary>
    /// 卒業区分の設定（定時制・通信制）：最高学年の在学生ごとに前期（1）／後期（2）を選んで登録する
    /// </summary>
    public class FormSotugyouKubun_Input : Form
    {
        private readonly DataGridView Dgv1 = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false };
        private readonly Button btnKensaku = new Button { Text = "登録", Size = new Size(100, 32) };
        private readonly Button btnEnd = new Button { Text = "戻る", Size = new Size(100, 32) };
        private DataTable dataTable;

        public FormSotugyouKubun_Input()
        {
            Text = "卒業区分の設定";
            ClientSize = new Size(800, 520);
            StartPosition = FormStartPosition.CenterScreen;
            FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 40, FlowDirection = FlowDirection.RightToLeft };
            panel.Controls.AddRange(new Control[] { btnEnd, btnKensaku });
            Controls.Add(Dgv1);
            Controls.Add(panel);
            btnKensaku.Click += (s, e) =>
            {
                // Without EndEdit, a drop-down still being edited would not yet be in the table
                // when Save reads it.
                Dgv1.EndEdit();
                MessageBox.Show(Save(dataTable) ? "登録しました。" : "登録に失敗しました。", "卒業区分");
            };
            btnEnd.Click += (s, e) => Close();
            Load += (s, e) =>
            {
                dataTable = DB.ClsDB.SelectDB_SQL(DB.DBName.生徒台帳,
                    "select SeitoCode, Gakka, Gakunen, Class, SyssekiNo, Name, SotugyouKubun, SotugyouKubunCD from SeitoDaicyo"
                    + " where ZaigakuCD = '在学' and Gakunen = @Gakunen" + ClsGlobalVar._sortSqlKey,
                    new System.Data.SQLite.SQLiteParameter("@Gakunen", ClsGlobalVar._maxGakunen.ToString()));
                Dgv1.AutoGenerateColumns = false;
                foreach (DataColumn column in dataTable.Columns)
                {
                    // The code column gets no grid column but stays in the table, because Save
                    // writes into it.
                    if (column.ColumnName == "SotugyouKubunCD") continue;
                    // The empty entry lets a term be cleared, and all other columns are read-only
                    // text.
                    DataGridViewColumn gridColumn = column.ColumnName == "SotugyouKubun"
                        ? new DataGridViewComboBoxColumn { DataSource = new[] { "", "前期", "後期" } }
                        : (DataGridViewColumn)new DataGridViewTextBoxColumn { ReadOnly = true };
                    gridColumn.DataPropertyName = gridColumn.Name = gridColumn.HeaderText = column.ColumnName;
                    Dgv1.Columns.Add(gridColumn);
                }
                Dgv1.DataSource = dataTable;
            };
        }

        /// <summary>
        /// 区分名から区分CD（前期 1、後期 2、空は NULL）を付けて登録する
        /// </summary>
        public static bool Save(DataTable table)
        {
            foreach (DataRow row in table.Rows)
            {
                string kubun = row["SotugyouKubun"].ToString();
                // For example, 前期 gives 1, 後期 gives 2, and an empty or null name (whose ToString
                // is empty) gives DBNull. Every row is rewritten, whether it changed or not.
                row["SotugyouKubunCD"] = kubun == "前期" ? (object)1 : kubun == "後期" ? (object)2 : System.DBNull.Value;
            }
            return ClsSotugyouKubunDB.DB_Update(table);
        }
    }
}
