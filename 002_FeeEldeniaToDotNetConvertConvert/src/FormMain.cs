using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert
{
    /// <summary>
    /// School PRO 授業料桐版のCSVを .NET 版の授業料DBへ変換する（013 の FormMain と同じ流れ）
    /// </summary>
    public partial class FormMain : Form
    {
        private readonly DataTable dt = new DataTable();
        private string _AppPath = Application.StartupPath;
        private string _pathFolder = "";

        //対象データ（ConvertFactory が見る別名）, テーブル名, CSVファイル名
        private static readonly string[,] List =
        {
            { "基本情報", "Base01", "Base01.csv" }, { "基本情報2", "Base02", "Base02.csv" }, { "基本設定", "kihon", "kihon.csv" },
            { "銀行コード", "BankCode", "BankCode.csv" }, { "款コード", "KanCode", "KanCode.csv" }, { "費目登録", "Himoku", "Himoku.csv" },
            { "授業料等月額", "Fee", "Fee.csv" }, { "私費設定1年", "PrivateFee01", "PrivateFee01.csv" }, { "私費設定2年", "PrivateFee02", "PrivateFee02.csv" },
            { "私費設定3年", "PrivateFee03", "PrivateFee03.csv" }, { "私費設定4年", "PrivateFee04", "PrivateFee04.csv" }, { "学科", "Gakka", "Gakka.csv" },
            { "口座振替日", "KouzaFurikaebi", "KouzaFurikaebi.csv" }, { "生徒マスタ", "SeitoDaicyo", "SeitoDaicyo.csv" },
            { "過年度生徒マスタ", "SeitoDaicyo", "SeitoDaicyoL.csv" }, { "納入生徒数", "NonyuSeito", "NonyuSeito.csv" },
            { "納入生徒数過年度", "NonyuSeito", "NonyuSeitoL.csv" }, { "スポーツ共済掛金納入生徒数", "NonyuSeito", "NonyuSeitoS.csv" },
            { "スポーツ共済掛金納入生徒数過年度", "NonyuSeito", "NonyuSeitoSL.csv" }, { "日計表累計", "NikkeihyoRuikei", "NikkeihyoRuikei.csv" },
            { "現金出納簿", "GenkinSuitobo", "GenkinSuitobo.csv" }, { "現金出納簿過年度", "GenkinSuitobo", "GenkinSuitoboL.csv" },
            { "未納通知文書", "MinouTuchiBunsho", "MinouTuchiBunsho.csv" }, { "催促文書", "SaisokuBunsho", "SaisokuBunsho.csv" },
            { "未納者入力", "Minousya", "Minousya.csv" }, { "未納者入力過年度", "Minousya", "MinousyaL.csv" },
            { "未納者台帳兼授業料月数設定台帳", "MinousyaDaicyo", "MinousyaDaicyo.csv" },
            { "未納者台帳兼授業料月数設定台帳過年度", "MinousyaDaicyo", "MinousyaDaicyoL.csv" },
            { "私費個別修正", "ShihiGenmen", "ShihiGenmen.csv" }, { "私費個別修正過年度", "ShihiGenmen", "ShihiGenmenL.csv" },
            { "調定人数1年", "CyoteiHyo01", "CyoteiHyo01.csv" }, { "調定人数2年", "CyoteiHyo02", "CyoteiHyo02.csv" },
            { "調定人数3年", "CyoteiHyo03", "CyoteiHyo03.csv" }, { "調定人数4年", "CyoteiHyo04", "CyoteiHyo04.csv" },
            { "調定人数1年過年度", "CyoteiHyo01", "CyoteiHyo01L.csv" }, { "調定人数2年過年度", "CyoteiHyo02", "CyoteiHyo02L.csv" },
            { "調定人数3年過年度", "CyoteiHyo03", "CyoteiHyo03L.csv" }, { "調定人数4年過年度", "CyoteiHyo04", "CyoteiHyo04L.csv" },
            { "授業料等口座振替異動・修正通知書", "KouzaFurikaeTuuchi", "KouzaFurikaeTuuchi.csv" },
            { "授業料等口座振替異動・修正通知書過年度", "KouzaFurikaeTuuchi", "KouzaFurikaeTuuchiL.csv" },
            { "授業料収入額入力", "SyunyuKanri", "SyunyuKanri.csv" }, { "就学支援金管理一覧", "SyugakuSienkinKanri", "SyugakuSienkinKanri.csv" },
            { "就学支援金管理一覧過年度", "SyugakuSienkinKanri", "SyugakuSienkinKanriL.csv" },
        };

        public FormMain()
        {
            InitializeComponent();
        }

        private void FormMain_Load(object sender, EventArgs e)
        {
            ClsIniSettings appSettings = new ClsIni(Path.Combine(_AppPath, "Sp.config")).IniLoad();
            ClsStaticDB.StaticDB = appSettings.GetDataSource();
            ClsStaticDB.StaticKihonDB = appSettings.GetKihonDataSource();
            _pathFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "SP2015(授業料CSV)");
            lblPathFolder.Text = _pathFolder;

            dt.Columns.Add("選択", typeof(bool));
            dt.Columns.Add("対象データ", typeof(string));
            dt.Columns.Add("CSVデータ名", typeof(string));
            dt.Columns.Add("テーブル名", typeof(string));
            dt.Columns.Add("処理件数/全体件数", typeof(string));
            dt.Columns.Add("結果", typeof(string));
            for (int i = 0; i < List.GetLength(0); i++)
            {
                dt.Rows.Add(true, List[i, 0], List[i, 2], List[i, 1], "", "");
            }
            dataGridView1.DataSource = dt;
            dataGridView1.Columns["テーブル名"].Visible = false;
            dataGridView1.Columns["対象データ"].ReadOnly = true;
            dataGridView1.Columns["処理件数/全体件数"].ReadOnly = true;
            dataGridView1.Columns["結果"].ReadOnly = true;
            dataGridView1.Columns["対象データ"].Width = 260;
            dataGridView1.Columns["CSVデータ名"].Width = 170;
            dataGridView1.Columns["選択"].Width = 40;
        }

        private void chkboxSelect_CheckedChanged(object sender, EventArgs e)
        {
            foreach (DataRow row in dt.Rows) row["選択"] = chkboxSelect.Checked;
        }

        private void CmdRef_Click(object sender, EventArgs e)
        {
            if (folderDialog.ShowDialog(this) == DialogResult.OK)
            {
                _pathFolder = lblPathFolder.Text = folderDialog.SelectedPath;
            }
        }

        private void CmdExe_Click(object sender, EventArgs e)
        {
            //バックアップ
            string backupFolder = Path.Combine(_AppPath, "Backup");
            Directory.CreateDirectory(backupFolder);
            if (!new DBBackup(ClsStaticDB.StaticDB).BackUp(Path.Combine(backupFolder, "コンバート前DBBackup" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".bak")))
            {
                return;
            }
            foreach (DataRow row in dt.Rows) row["処理件数/全体件数"] = "";

            var rows = dt.AsEnumerable().Where(x => x["選択"] as bool? == true).ToList();
            if (rows.Count == 0)
            {
                MessageBox.Show("変換対象が選択されていません。", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }
            this.Cursor = Cursors.WaitCursor;
            var factory = new Convert.ConvertFactory();
            var results = new List<ClsKekka>();
            foreach (DataRow row in rows)
            {
                var parameter = new ClsParameter
                {
                    CsvPathAndFileName = Path.Combine(_pathFolder, row["CSVデータ名"].ToString()),
                    TableName = row["テーブル名"].ToString(),
                    TableNameAlias = row["対象データ"].ToString(),
                    ParentForm = this,
                    Index = dt.Rows.IndexOf(row)
                };
                ClsKekka kekka = factory.CreateInstance(parameter).EldeniaToDotNetConvert();
                results.Add(kekka);
                dt.Rows[kekka.Index]["処理件数/全体件数"] = kekka.Total;
                dt.Rows[kekka.Index]["結果"] = kekka.StrKekka;
                if (kekka.StrKekka == "キャンセル") break;
            }
            this.Cursor = Cursors.Default;

            string log = string.Join(Environment.NewLine, results.Where(x => x.StrKekka == "失敗").Select(x => x.LogMsg));
            if (results.Any(x => x.StrKekka == "キャンセル"))
            {
                MessageBox.Show("処理がキャンセルされました。", "コンバート処理", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else if (log == "")
            {
                MessageBox.Show("正常に終了しました。", "コンバート処理", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            if (log == "") return;
            string logPath = ClsLog.WriteTraceLog(log, null);
            if (logPath != "") Process.Start(new ProcessStartInfo { FileName = "notepad.exe", Arguments = logPath });
        }

        private void CmdEnd_Click(object sender, EventArgs e)
        {
            Dispose();
        }
    }
}
