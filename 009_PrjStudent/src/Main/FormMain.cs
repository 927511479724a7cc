using System;
using System.Data;
using System.Data.SQLite;
using System.Drawing;
using System.Windows.Forms;
using PrjStudent.DB;
using PrjStudent.Ini;
using PrjStudent.Lib;

namespace PrjStudent.Main
{
    /// <summary>
    /// メインメニュー：ほかに呼び出し元のない画面と処理を開く
    /// </summary>
    public partial class FormMain : Form
    {
        public ClsIniSettings _appSettings { get; private set; }

        private readonly FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, Padding = new Padding(12) };

        public FormMain(ClsIniSettings appSettings)
        {
            _appSettings = appSettings;
            Text = "生徒管理 " + ClsGlobalVar._schoolName;
            ClientSize = new Size(960, 640);
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(panel);

            AddButton("生徒異動（退学・休学・留学・復学）", () => new InputSeitoIdo.FormSeitoIdo1 { PpGengo = ClsUtility.GetTodayGengo(), PpNendo = DateTime.Today.ToNendoString() }.ShowDialog());
            AddButton("生徒異動（転入・転出）", () => new InputSeitoIdo.FormSeitoIdo2 { PpGengo = ClsUtility.GetTodayGengo(), PpNendo = DateTime.Today.ToNendoString() }.ShowDialog());
            AddButton("卒業生入力", () => new InputSotugyo.FormSotugyo().ShowDialog());
            AddButton("卒業台帳", () => new InputSotugyo.FormSotugyou2(DBName.卒業台帳).ShowDialog());
            if (StaticDB.DBSotugyouPathName != null)
            {
                AddButton("卒業台帳（共有）", () => new InputSotugyo.FormSotugyou2(DBName.卒業台帳ネットワーク).ShowDialog());
            }
            AddButton("卒業生検索", () => new Search.FormSearchSotugyo().ShowDialog());
            AddButton("クラスマスタ", () => new MasterToroku.FormClassMaster().ShowDialog());
            AddButton("新入生取込", () => new SinnendoSeito.FormSeitoTorikomi2().ShowDialog());
            AddButton("CSV出力", () => new Nendo.FormCsv().ShowDialog());
            AddButton("年度更新（生徒台帳をCSVから更新）", NendoKoushin);
            if (StaticDB.DBSotugyouPathName != null)
            {
                AddButton("卒業生DBバックアップ（共有→生徒）", ClsSotugyouDB.Sotugyou_DB_Copy);
                AddButton("卒業生DBリストア（生徒→共有）", ClsSotugyouDB.Sotugyou_DB_Restore);
            }
            AddButton("DBバックアップ", DBBackup);
            AddPrintButtons();
            AddButton("終了", Close);
        }

        partial void AddPrintButtons();

        private void AddButton(string text, Action action)
        {
            Button button = new Button { Text = text, Size = new Size(300, 36), Font = new Font("MS UI Gothic", 11F) };
            button.Click += (s, e) => action();
            panel.Controls.Add(button);
        }

        /// <summary>
        /// 年度更新：CSV から読んだ生徒を、生徒コードごとに生徒台帳へ入れ替える
        /// </summary>
        private void NendoKoushin()
        {
            DataTable schema;
            using (SQLiteConnection cn = new SQLiteConnection(ClsDB.sb_Ini(DBName.生徒台帳)))
            {
                cn.Open();
                schema = Nendo.ClsNendoKoushinDB.DB_Schema(cn, DBName.生徒台帳);
            }
            DataTable table;
            using (Csv.csv_read form = new Csv.csv_read(schema))
            {
                form.ShowDialog();
                table = form.GetTable();
            }
            if (table == null)
            {
                return;
            }
            bool result = Nendo.ClsNendoKoushinDB.DB_Proc(DBName.生徒台帳, table);
            MessageBox.Show(result ? "更新しました。" : "更新に失敗しました。", "年度更新");
        }

        private void DBBackup()
        {
            using (SaveFileDialog dialog = new SaveFileDialog { FileName = System.IO.Path.GetFileName(StaticDB.DBPathName) + ".bak" })
            {
                if (dialog.ShowDialog() == DialogResult.OK && new ClsDBBackup(StaticDB.DBPathName).BackUp(dialog.FileName))
                {
                    MessageBox.Show("バックアップしました。", "DBバックアップ");
                }
            }
        }
    }
}
