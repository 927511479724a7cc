/*
 * Exports one of nine database tables to a Shift_JIS CSV file in a folder the user picks. Choosing
 * an entry in CmbOTbl stores its query in StrSql and, through SubPathSet, shows the target file in
 * LblOPath. The folder button changes StrFlder and rebuilds that path. CmdEXE_Click runs StrSql
 * against the database at Ini.StaticDB.DBPathName, then writes a header from ClsKoumoku and one
 * line per row to the shown path, and reports the row count. The combo box index alone ties query,
 * file name and header together, so all three index checks must follow the item order set at load.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;

using PrjStudent.Lib;

namespace PrjStudent.Nendo 
{
    public partial class FormCsv : Form
    {
        public FormCsv()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Replaced with a new ClsDbSql2 on each export run.
        /// </summary>
        ClsDbSql2 CDbW = null;

        /// <summary>
        /// Query for the current selection; while it is empty CmdEXE_Click does nothing.
        /// </summary>
        string StrSql = "";
        /// <summary>
        /// Output folder, the desktop from load until another folder is picked; SubPathSet joins it
        /// with the file name.
        /// </summary>
        string StrFlder = "";

        DataTable DtCsv = new DataTable();
        ClsUtility Cutl = new ClsUtility();

        #region フォームロード
        private void FormCsv_Load(object sender, EventArgs e)
        {
            LblOPath.Text = "";

            // This order fixes the index used by comboBox1_SelectedIndexChanged, SubPathSet and
            // CmdEXE_Click, so inserting or moving an item shifts all three.
            CmbOTbl.Items.Add("生徒台帳");
            CmbOTbl.Items.Add("卒業生台帳");
            CmbOTbl.Items.Add("生徒異動処理簿(転入・転出)");
            CmbOTbl.Items.Add("生徒異動処理簿(休学・退学・留学・復学)");
            CmbOTbl.Items.Add("転退台帳");

            CmbOTbl.Items.Add("学科マスタ");
            CmbOTbl.Items.Add("クラスマスタ");
            CmbOTbl.Items.Add("地区マスタ");
            CmbOTbl.Items.Add("出身校マスタ");

            StrFlder = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);

            // Set after StrFlder because moving from no selection to index 0 raises
            // SelectedIndexChanged, which builds the path from StrFlder; the form opens with the
            // student ledger query and a desktop path ready.
            CmbOTbl.SelectedIndex = 0;

        }
        #endregion

        #region "選択時"
        private void comboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
          StrSql = "";

          if (CmbOTbl.SelectedIndex == 0)
          {
                // The student ledger names its columns and joins each era column with its date
                // part through SQLite's || operator, so BirthDay and TentaiYMD come out as single
                // combined fields.
                StrSql = "select SeitoCode,GakusekiNo,Gakka,Gakunen,Class,  " +
                         "SakuinNo,SyssekiNo,Name,NameKana,Sex,  " +
                         "GengoBirthday,(GengoBirthday || BirthDay) as BirthDay,Nenrei,ZaigakuCD,NyugakuNenGengo, " +
                         "NyugakuNen,SotugyoGengo,SotugyoNen,Syussinkou,BrotherCD, " +
                         "TugakuType,BycicleNo,ParentName,ParentNamekana,PostNo, " +
                         "ParentAddress,Tel,Place,GesyukuPostNo,GesyukuAddress, " +
                         "GesyukuTel,Tekiyo,TentaiWareki,(TentaiWareki || TentaiYMD) as TentaiYMD,TentaiNendoWareki, " +
                         "TentaiNendo,SyusyokuSingakuSaki,SyosyoNo,NewClass,Tannin, " +
                         "MeihyoHead,NenKumi,KumiNo,No,Flag, " +
                         "Dot,Gengo2,GakkaCD,ClassCD,SexCD, " +
                         "SogyoKo,SeirekiBirthDay,SeirekiSotugyoYear,SeirekiNyugakuNen,TentaiYMDSeireki, " +
                         "TentaiNendoSeireki,SotugyouKubunCD,SotugyouKubun,OldName " +
                         "from SeitoDaicyo";

                // A stored sort key is appended straight after the table name, so it must carry
                // its own leading space and order by clause; with none set, rows come out by
                // SeitoCode.
                if (string.IsNullOrEmpty(PrjStudent.ClsGlobalVar._sortSqlKey))
                {
                    StrSql = StrSql + " order by SeitoCode";
                }
                else
                {
                    StrSql = StrSql + PrjStudent.ClsGlobalVar._sortSqlKey;
                }


          }
          // The other entries read every column in table order with a fixed sort; an index outside
          // 0 to 8 leaves StrSql empty.
          if (CmbOTbl.SelectedIndex == 1)
          {
              StrSql = "select * from Sotugyo order by Seq";
          }
          if (CmbOTbl.SelectedIndex == 2)
          {
              StrSql = "select * from TennyuTensyutu order by NendoSeireki,SeiriNo";
          }
          if (CmbOTbl.SelectedIndex == 3)
          {
              StrSql = "select * from TaigakuKyugaku order by NendoSeireki,SeiriNo";
          }
          if (CmbOTbl.SelectedIndex == 4)
          {
              StrSql = "select * from TentaiDaicyo order by Seq";
          }
          if (CmbOTbl.SelectedIndex == 5)
          {
              StrSql = "select * from Gakka order by Code";
          }
          if (CmbOTbl.SelectedIndex == 6)
          {
              StrSql = "select * from Class order by Gakunen,Class";
          }
          if (CmbOTbl.SelectedIndex == 7)
          {
              StrSql = "select * from PTA order by Code";
          }
          if (CmbOTbl.SelectedIndex == 8)
          {
              StrSql = "select * from Syussinko order by Code";
          }
          // Keeps the shown file name in step with the new selection.
          SubPathSet(StrFlder);

        }
        #endregion

        #region "ファイルフォルダ選択"
        /// <summary>
        /// Cancelling the dialog keeps the earlier folder, and both branches rebuild the path so
        /// LblOPath matches the selection.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog FBD = new FolderBrowserDialog();

            // フォルダ選択ダイアログの説明を表示する
            FBD.Description = "フォルダを指定してください。";
            // ルートとなるフォルダを指定する
            FBD.RootFolder = Environment.SpecialFolder.Desktop;
            
            // デフォルトで選択表示するフォルダを指定する
            FBD.SelectedPath = System.Environment.SpecialFolder.Desktop.ToString();
            // ユーザーが新しいフォルダを作成可能なボタンを表示する
            FBD.ShowNewFolderButton = true;

            if (FBD.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                StrFlder = FBD.SelectedPath;
                SubPathSet(StrFlder);
            }
            else
            {
                SubPathSet(StrFlder);
            }

        }
        /// <summary>
        /// Sets LblOPath to folder, backslash and the file name for the selected index, e.g. folder
        /// D:\work with index 1 gives D:\work\卒業生.csv; any other index leaves the label unchanged.
        /// </summary>
        private void SubPathSet(string PFlder)
        {
          if (CmbOTbl.SelectedIndex == 0)
          {LblOPath.Text = (PFlder + "\\生徒.csv");}
          if (CmbOTbl.SelectedIndex == 1)
          {LblOPath.Text = (PFlder + "\\卒業生.csv");}
          if (CmbOTbl.SelectedIndex == 2)
          {LblOPath.Text = (PFlder + "\\転入転出.csv");}
          if (CmbOTbl.SelectedIndex == 3)
          {LblOPath.Text = (PFlder + "\\退学休学.csv");}
          if (CmbOTbl.SelectedIndex == 4)
          {LblOPath.Text = (PFlder + "\\転退.csv");}
          if (CmbOTbl.SelectedIndex == 5)
          {LblOPath.Text = (PFlder + "\\学科.csv");}
          if (CmbOTbl.SelectedIndex == 6)
          {LblOPath.Text = (PFlder + "\\クラス.csv");}
          if (CmbOTbl.SelectedIndex == 7)
          {LblOPath.Text = (PFlder + "\\地区.csv");}
          if (CmbOTbl.SelectedIndex == 8)
          {LblOPath.Text = (PFlder + "\\出身校.csv");}

        }
        #endregion

        #region 戻る
        // 戻る
        private void CmdEND_Click(object sender, EventArgs e)
        {
            // Disposing the form closes it.
            Dispose();
        }
        #endregion
        #region 実行
        /// <summary>
        /// Quotes a field only when it holds a comma, double quote, CR or LF, doubling inner
        /// quotes: a,b becomes "a,b" and say "hi" becomes "say ""hi"""; other text comes back
        /// unchanged.
        /// </summary>
        private static string CsvField(string s)
        {
            if (s.IndexOfAny(new[] { ',', '"', '\r', '\n' }) < 0) { return s; }
            return "\"" + s.Replace("\"", "\"\"") + "\"";
        }
        /// <summary>
        /// Runs the stored query and writes the CSV, opening one connection per click that the
        /// using block closes.
        /// </summary>
        private void CmdEXE_Click(object sender, EventArgs e)
        {
            if (!string.IsNullOrEmpty(StrSql))
            {
                string CSVPrnStr;
                using (SQLiteConnection CnW = new SQLiteConnection())
                {

                    CnW.ConnectionString = "Data Source = " + Ini.StaticDB.DBPathName;

                    // The query and open connection go to ClsDbSql2, and the rows are taken from
                    // its pTable after read().
                    CDbW = new ClsDbSql2(StrSql);
                    CDbW.pConn = CnW;

                    CnW.Open();

                    CSVPrnStr = "";
                    CDbW.read();
                    // With no rows no file is created or overwritten and no message appears.
                    if (CDbW.pTable.Rows.Count > 0)
                    {
                        // false overwrites any existing file at the shown path, and Shift_JIS
                        // covers both header and data lines.
                        using (StreamWriter prnStm = new StreamWriter(LblOPath.Text, false, Encoding.GetEncoding("Shift_JIS")))
                        {


                            // Each branch joins the names ClsKoumoku gives for its table with
                            // commas, e.g. names A, B, C give A,B,C; the empty check puts a comma
                            // only before the second and later names.
                            if (CmbOTbl.SelectedIndex == 0)
                            {
                                ClsKoumoku cks = new ClsKoumoku("SeitoDaicyo");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 1)
                            {
                                ClsKoumoku cks = new ClsKoumoku("Sotugyo");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 2)
                            {
                                ClsKoumoku cks = new ClsKoumoku("TennyuTensyutu");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 3)
                            {
                                ClsKoumoku cks = new ClsKoumoku("TaigakuKyugaku");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 4)
                            {
                                ClsKoumoku cks = new ClsKoumoku("TentaiDaicyo");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 5)
                            {
                                ClsKoumoku cks = new ClsKoumoku("Gakka");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 6)
                            {
                                ClsKoumoku cks = new ClsKoumoku("Class");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 7)
                            {
                                ClsKoumoku cks = new ClsKoumoku("PTA");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            if (CmbOTbl.SelectedIndex == 8)
                            {
                                ClsKoumoku cks = new ClsKoumoku("Syussinko");
                                string[] strKoumoku;

                                strKoumoku = cks.GetKoumoku();
                                CSVPrnStr = "";
                                for (int ix = 0; ix < strKoumoku.Length; ix++)
                                {
                                    if (CSVPrnStr != "") { CSVPrnStr = CSVPrnStr + ","; }
                                    CSVPrnStr = CSVPrnStr + strKoumoku[ix];
                                }
                            }
                            // Exactly one branch above has run, since StrSql is non-empty only for
                            // indexes 0 to 8.
                            prnStm.WriteLine(CSVPrnStr);

                            // Each data line holds every result column in query order as
                            // ToString() text joined by commas, quoted when it holds a comma,
                            // quote or line break; DBNull gives an empty field.
                            for (int i = 0; i < CDbW.pTable.Rows.Count; i++)
                            {
                                CSVPrnStr = "";
                                for (int j = 0; j < CDbW.pTable.Columns.Count; j++)
                                {
                                    // The first field gets no leading comma and later ones do, so
                                    // a row holding 1, a,b and DBNull gives 1,"a,b", with a
                                    // trailing empty field.
                                    if (j == 0)
                                    {
                                        CSVPrnStr = CsvField(CDbW.pTable.Rows[i][j].ToString());
                                    }
                                    else
                                    {
                                        CSVPrnStr = CSVPrnStr + "," + CsvField(CDbW.pTable.Rows[i][j].ToString());
                                    }
                                }
                                prnStm.WriteLine(CSVPrnStr);

                            }
                        }

                        // Shown after the writer's using block has closed the file, so the file is
                        // complete when the count appears.
                        MessageBox.Show("データ出力件数　：　" + CDbW.pTable.Rows.Count.ToString() + "件");

                    }
                }
            }
        }
        #endregion

    }
}
