/*
 * Shows the enrolled students whose graduation term code matches the chosen radio, and lets the
 * user tick rows and type certificate numbers. ShowList runs on load, on each radio switch and
 * after every register. Each run replaces dataTable with a fresh query, so ticks and numbers not
 * yet registered are dropped. Register commits the open cell edit and hands the table, with its
 * SelectChk column, to ClsSyousyoNoInputDB.DB_Update.
 */
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace PrjStudent.Print.Sotugyo.TeijiTuusin
{
    /// <summary>
    /// 証書番号の入力（定時制・通信制）：前期／後期の卒業予定者に証書番号を入れる。
    /// 選択を外した生徒は卒業区分と証書番号が消える。
    /// </summary>
    public class FormSyousyoNoInput : Form
    {
        private readonly DataGridView Dgv1 = new DataGridView { Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false };
        private readonly RadioButton rbZenki = new RadioButton { Text = "前期", Width = 70 };
        private readonly RadioButton rbKouki = new RadioButton { Text = "後期", Width = 70 };
        private readonly Button btnKensaku = new Button { Text = "登録", Size = new Size(100, 32) };
        private readonly Button btnEnd = new Button { Text = "戻る", Size = new Size(100, 32) };
        private DataTable dataTable;

        public FormSyousyoNoInput()
        {
            Text = "証書番号の入力";
            ClientSize = new Size(800, 520);
            StartPosition = FormStartPosition.CenterScreen;
            FlowLayoutPanel top = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 32 };
            top.Controls.AddRange(new Control[] { rbZenki, rbKouki });
            FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 40, FlowDirection = FlowDirection.RightToLeft };
            panel.Controls.AddRange(new Control[] { btnEnd, btnKensaku });
            Controls.Add(Dgv1);
            Controls.Add(top);
            Controls.Add(panel);
            btnKensaku.Click += (s, e) =>
            {
                Dgv1.EndEdit();
                MessageBox.Show(ClsSyousyoNoInputDB.DB_Update(DB.DBName.生徒台帳, dataTable) ? "登録しました。" : "登録に失敗しました。", "証書番号");
                ShowList();
            };
            btnEnd.Click += (s, e) => Close();
            // One handler is enough, because the two radios share a panel and switching either way
            // changes rbZenki's state.
            rbZenki.CheckedChanged += (s, e) => ShowList();
            Load += (s, e) =>
            {
                ClsPrintGlobal.SotugyouKubun_Set(rbZenki, rbKouki, false);
                ShowList();
            };
        }

        private void ShowList()
        {
            // When 後期 is checked, 2 is sent. Otherwise 1 is sent, including when neither radio is
            // checked.
            dataTable = DB.ClsDB.SelectDB_SQL(DB.DBName.生徒台帳,
                "select SeitoCode, Gakka, Gakunen, Class, SyssekiNo, Name, SyosyoNo from SeitoDaicyo where ZaigakuCD = '在学'"
                + " and SotugyouKubunCD = @SotugyouKubunCD" + ClsGlobalVar._sortSqlKey,
                new System.Data.SQLite.SQLiteParameter("@SotugyouKubunCD", rbKouki.Checked ? "2" : "1"));
            // SetOrdinal(0) puts the tick box first, since the grid builds its columns in the
            // table's order. Every row starts ticked.
            dataTable.Columns.Add("SelectChk", typeof(bool)).SetOrdinal(0);
            foreach (DataRow row in dataTable.Rows)
            {
                row["SelectChk"] = true;
            }
            Dgv1.DataSource = dataTable;
            // Columns exist only once the table is bound, so read-only is set afterwards. Only the
            // tick box and the certificate number stay editable.
            foreach (DataGridViewColumn column in Dgv1.Columns)
            {
                column.ReadOnly = column.Name != "SelectChk" && column.Name != "SyosyoNo";
            }
        }
    }
}
