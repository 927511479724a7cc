/*
 * Main menu window whose constructor fills a vertical panel with buttons, each running one action
 * that mostly opens a modal screen. Buttons for the shared graduate database appear only when its
 * path was set before the menu was built. Year update reads the register schema, lets the user
 * load a CSV against it and hands the table to ClsNendoKoushinDB.DB_Proc, and backup copies the
 * student database file to a path the user picks.
 */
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
    public class FormMain : Form
    {
        public ClsIniSettings _appSettings { get; private set; }

        private readonly FlowLayoutPanel panel = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, Padding = new Padding(12) };

        public FormMain(ClsIniSettings appSettings)
        {
            _appSettings = appSettings;
            Text = "生徒管理 " + ClsGlobalVar._schoolName;
            ClientSize = new Size(960, 700);
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(panel);

            // Each screen gets today's era and school year before it opens.
            AddButton("生徒異動（退学・休学・留学・復学）", () => new InputSeitoIdo.FormSeitoIdo1 { PpGengo = ClsUtility.GetTodayGengo(), PpNendo = DateTime.Today.ToNendoString() }.ShowDialog());
            AddButton("生徒異動（転入・転出）", () => new InputSeitoIdo.FormSeitoIdo2 { PpGengo = ClsUtility.GetTodayGengo(), PpNendo = DateTime.Today.ToNendoString() }.ShowDialog());
            AddButton("卒業生入力", () => new InputSotugyo.FormSotugyo().ShowDialog());
            AddButton("卒業台帳", () => new InputSotugyo.FormSotugyou2(DBName.卒業台帳).ShowDialog());
            // Checked once while the menu is built, so a path set later adds no buttons.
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
            AddButton("卒業関係", () => new FormPrintSotugyoMenu().ShowDialog());
            AddButton("通学証明書", () => new Print.FormZ010TugakuPrint().ShowDialog());
            AddButton("在学証明書", () => new Print.FormZ020ZaigakuPrint().ShowDialog());
            AddButton("卒業証明書（全員）", () => new Print.FormZ032SotugyoPrint().ShowDialog());
            AddButton("卒業証明書（クラス別）", () => new Print.FormZ033SotugyoPrint().ShowDialog());
            AddButton("卒業見込証明書", () => new Print.FormZ043MikomiPrint().ShowDialog());
            AddButton("身分証明書", () => new Print.FormZ054MibunPrint().ShowDialog());
            AddButton("卒業証明書（英文）", () => new Print.FormZ071EnglishPrint().ShowDialog());
            AddButton("学級編成表", () => new Print.FormM010ClassPrint().ShowDialog());
            AddButton("身分証明書発行台帳", () => new Print.FormM030MiDaicyoPrint().ShowDialog());
            AddButton("クラス名票", () => new Print.FormSelectMH { _data = new Print.ClsPrintData() }.ShowDialog());
            AddButton("異動者一覧（転入・転出）", () => new Print.FormM061IdoPrint().ShowDialog());
            AddButton("異動者一覧（退学・休学）", () => new Print.FormM062IdoPrint().ShowDialog());
            AddButton("卒業生 卒業証明書", () => new Print.Sotugyosei.FormSg010SyoumeiPrint().ShowDialog());
            AddButton("卒業生名簿", () => new Print.Sotugyosei.FormSg021MeiboPrint().ShowDialog());
            AddButton("卒業生 宛名", () => new Print.Sotugyosei.FormSg031Atena().ShowDialog());
            AddButton("卒業生 卒業証明書（英文）", () => new Print.Sotugyosei.FormSg040EnglishPrint().ShowDialog());
            AddButton("終了", Close);
        }

        private void AddButton(string text, Action action)
        {
            Button button = new Button { Text = text, Size = new Size(290, 32), Font = new Font("MS UI Gothic", 11F) };
            // ShowDialog blocks, so the disable and enable below run only after the opened screen
            // has closed.
            button.Click += (s, e) =>
            {
                action();
                // Mono leaves the menu disabled when a screen closes itself with Dispose (its 戻る
                // button) instead of Close; this enables it again.
                Enabled = false;
                Enabled = true;
            };
            panel.Controls.Add(button);
        }

        /// <summary>
        /// 年度更新：CSV から読んだ生徒を、生徒コードごとに生徒台帳へ入れ替える
        /// </summary>
        private void NendoKoushin()
        {
            // The schema is read on a connection that is closed before the CSV dialog opens.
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
            // When GetTable returns null nothing is updated and no message appears.
            if (table == null)
            {
                return;
            }
            MessageBox.Show(Nendo.ClsNendoKoushinDB.DB_Proc(DBName.生徒台帳, table) ? "更新しました。" : "更新に失敗しました。", "年度更新");
        }

        private void DBBackup()
        {
            // The default name adds .bak to the file name, so student.db is offered as
            // student.db.bak. No message appears if the dialog is cancelled or BackUp returns
            // false.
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
