/*
 * Loads a Shift_JIS CSV of students into memory, shows it one grade-and-class group at a time, and
 * then writes the rows into the student table. BtnFileSelect_Click reads the first counted line as
 * the header and stores its titles in DtMidasi with a Chk flag. It copies the matching fields of
 * each later line into DtSeito and builds DtSeitoGrp, one row per run of equal grade and class,
 * keyed by a zero-padded SortKey. The up, down and class-select buttons change DvSeito's RowFilter
 * and track the current group index in the hidden label Lbl90Idx. CmdSettei lets the user edit the
 * Chk flags. CmdEXE then walks every DtSeito row: it passes new student codes to
 * ClsTblSeito.DataUpdate, and for existing codes it overwrites only the checked columns through
 * ClsDbSql2.mUpdate.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.IO;
using System.Windows.Forms;
using PrjStudent.Ctl;
using PrjStudent.Lib;
using PrjStudent.Ini;
using System.Text;

namespace PrjStudent.SinnendoSeito
{
    /// <summary>
    /// クラス:フォーム：生徒取込：ＣＳＶファイルを参照して生徒テーブルへ取込む
    /// </summary>
    public class FormSeitoTorikomi2 : Form
    {
        private ClsKihonDB Clsk = new ClsKihonDB();
        private DataView DvSeito;      // dataview：クラス学科単位の生徒データ（学年またはクラス年）
        private DataView DvSeitoGrp;   // dataview：クラスの学科単位
        /// <summary>
        /// Holds one row per CSV data line as ten string columns; later code reads several of them
        /// by position, so the column order set in BtnFileSelect_Click must not change.
        /// </summary>
        private DataTable DtSeito = new DataTable();   //  データテーブル：選択した生徒情報
        private DataTable DtSeitoGrp = new DataTable();   //  データテーブル：クラス情報（学科単位リストの元データ）
        /// <summary>
        /// Holds one row per header title (Chk, TiTle); SubSelectCk reads Chk to decide whether a
        /// column is written, and CmdSettei replaces the whole table with the edited copy.
        /// </summary>
        private DataTable DtMidasi = new DataTable();    //  ヘッダータイトル
        /// <summary>
        /// Holds the header fields of the first counted line; their positions pick the matching
        /// fields out of every data line.
        /// </summary>
        private string[] StrMidashi;   // 見出し行
        private string StrSql = "";
        private ClsDbSql2 CDbW = new ClsDbSql2();
        private ClsUtility CUtil = new ClsUtility();
        private int IntKensuu;  //総件数
        /// <summary>
        /// Both counters are reset at the start of CmdEXE, and each processed row adds one to
        /// exactly one of them.
        /// </summary>
        private int IntTourokuKensuu;  //登録件数
        private int IntUpdKensuu;  //更新件数
        private Label Lbl01Gakka;
        private Label Lbl02Gakunen;
        private Label Lbl03Class;
        private Button BtnUP;
        private Button BtnDOWN;
        private Button BtnClassSelect;
        private Label Lbl05File;
        private Button BtnFileSelect;
        private Label label1;
        /// <summary>
        /// Bound to DvSeito, so it shows only the rows whose SortKey matches the current group
        /// filter.
        /// </summary>
        private Ctl.DataGridViewEx Dgv1;
        /// <summary>
        /// This hidden label holds the SortKey of the group chosen through the up, down or
        /// class-select buttons.
        /// </summary>
        private Label Lbl90SortKey;
        /// <summary>
        /// This hidden label holds, as text, the current group's index in the sorted DvSeitoGrp, or
        /// 5000 when RetGrpIdx found no match; the up and down buttons parse it with int.Parse.
        /// </summary>
        private Label Lbl90Idx;
        private Button CmdEXE;
        private Button CmdEND;
        private Label label21;
        private Label label22;
        private Button CmdSettei;
        private Label label2;
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public FormSeitoTorikomi2()
        {
            // Builds the controls and wires their Click handlers; the tables start empty, so the
            // group buttons and CmdEXE do nothing until a file has been loaded.
            InitializeComponent();
        }

        /// <summary>
        /// 参照ボタン
        /// </summary>
        private void BtnFileSelect_Click(object sender, EventArgs e)
        {
            // Fresh tables are made before the dialog opens, so choosing a new file, or
            // cancelling, drops the previously loaded rows and header flags.
            DtSeito = new DataTable();
            DtSeitoGrp = new DataTable();
            DtMidasi = new DataTable();
            OpenFileDialog Of1 = new OpenFileDialog();
            Of1.FileName = "";
            Of1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
            Of1.Filter = "CSVファイル(*.csv)|*csv|すべてのファイル(*.*)|*.*";
            Of1.FilterIndex = 0;
            Of1.Title = "開くファイルを選択してください";
            Of1.RestoreDirectory = true;
            if (Of1.ShowDialog() == DialogResult.OK)
            {
                Lbl05File.Text = Of1.FileName;
            }
            else
            {
                // A cancelled dialog clears the path, and the empty path makes the try block below
                // skip loading.
                Lbl05File.Text = "";
            }

            try
            {
                // The column order added below fixes the indexes used later: 0 SeitoCode, 1
                // GakusekiNo, 2 Gakunen, 3 Class, 4 SyssekiNo, 5 Name, 6 NameKana, 7 SortKey, 8
                // Check, 9 Gakka.
                if (!String.IsNullOrEmpty(Lbl05File.Text))
                {
                   //DataTable作成
                    DtSeito.Columns.Add("SeitoCode", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("GakusekiNo", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("Gakunen", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("Class", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("SyssekiNo", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("Name", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("NameKana", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("SortKey", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("Check", System.Type.GetType("System.String"));
                    DtSeito.Columns.Add("Gakka", System.Type.GetType("System.String"));

                    // Receives one row per run of consecutive data lines that share grade and
                    // class; FormGakkaSel and the up and down buttons navigate these rows.
                    DtSeitoGrp.Columns.Add("Gakunen", System.Type.GetType("System.String"));
                    DtSeitoGrp.Columns.Add("Class", System.Type.GetType("System.String"));
                    DtSeitoGrp.Columns.Add("SortKey", System.Type.GetType("System.String"));

                    // Chk is Int64, and every title starts at 1, so every header column is
                    // selected until CmdSettei changes it.
                    DtMidasi.Columns.Add("Chk", System.Type.GetType("System.Int64"));
                    DtMidasi.Columns.Add("TiTle", System.Type.GetType("System.String"));

                    //ファイル読込
                    StreamReader sr = new StreamReader(Lbl05File.Text.Trim(), Encoding.GetEncoding("shift_jis"));
                    // These hold the grade and class of the previous data line, which the group
                    // detection below compares against; both start empty.
                    string strBuf = "";
                    string strGakunen = "";
                    string strClass = "";
                    string strCheck = "";
                    int idx = 0;
                    // Peek returns -1 at end of stream, so the loop reads every remaining line.
                    while (sr.Peek() > -1)
                    {
                        strBuf = sr.ReadLine();
                        string[] StrLine = strBuf.Split(',');

                        // A line whose first field is empty is skipped before idx is counted, so
                        // it can be neither the header nor a data row; the header is the first
                        // line whose first field is non-empty.
                        if (StrLine[0] == "") continue;

                        idx = idx + 1;
                        // The first counted line becomes the header, and every later counted line
                        // is treated as data.
                        if (idx == 1)
                        {
                            StrMidashi = StrLine;

                            //*** 見出し順にチェックボックス
                            for (int i = 0; i < StrMidashi.Length; i++)
                            {
                                DataRow Dr2 = DtMidasi.NewRow();
                                Dr2[0] = 1;
                                Dr2[1] = StrMidashi[i]; 
                                DtMidasi.Rows.Add(Dr2);
                            }
                        }
                        if (idx > 1)
                        {
                            strCheck = "";
                            DataRow Dr1 = DtSeito.NewRow();
                            
                            // Every column is preset to an empty string, so a title missing from
                            // the header leaves "" rather than DBNull, and the SortKey built below
                            // always has strings to pad.
                            for (int i = 0; i < DtSeito.Columns.Count; i++ )
                            {
                                Dr1[i] = "";
                            }

                            // Fields are matched by exact header title, so the CSV columns may
                            // come in any order. If a title appears twice, the later column wins.
                            // A data line with fewer fields than the header throws here, and the
                            // outer catch ends the load.
                            for (int i = 0; i < StrMidashi.Length; i++)
                            {
                                if (StrMidashi[i] == "生徒コード")
                                {
                                    Dr1[0] = StrLine[i].ToString().Trim();
                                }
                                if (StrMidashi[i] == "学籍番号")
                                {
                                    Dr1[1] = StrLine[i].ToString().Trim();
                                }
                                if (StrMidashi[i] == "学年")
                                {
                                    Dr1[2] = StrLine[i].ToString().Trim();
                                }
                                if (StrMidashi[i] == "クラス")
                                {
                                    Dr1[3] = StrLine[i].ToString().Trim();
                                }
                                if (StrMidashi[i] == "出席番号")
                                {
                                    Dr1[4] = StrLine[i].ToString().Trim();
                                }
                                if (StrMidashi[i] == "氏名")
                                {
                                    Dr1[5] = StrLine[i].ToString().Trim();
                                }
                                if (StrMidashi[i] == "ふりがな")
                                {
                                    Dr1[6] = StrLine[i].ToString().Trim();
                                }
                                if (StrMidashi[i] == "学科")
                                {
                                    Dr1[9] = StrLine[i].ToString().Trim();
                                }
                            }
                            // Grade and class are each padded to five characters by prefixing
                            // "00000" and keeping the last five characters. For example, grade "1"
                            // gives "000001".Substring(1,5) = "00001" and class "2" gives "00002",
                            // so the key is "0000100002". An empty value gives "00000".
                            Dr1[7] = ("00000" + Dr1[2].ToString().Trim()).Substring(Dr1[2].ToString().Trim().Length, 5) + ("00000" + Dr1[3].ToString().Trim()).Substring(Dr1[3].ToString().Trim().Length, 5);
                            
                            if (String.IsNullOrEmpty(StrLine[0])) strCheck = "生徒番号未登録";
                            Dr1[8] = strCheck;   //エラーチェック

                            DtSeito.Rows.Add(Dr1);

                            // A group row is added only when grade or class differs from the
                            // previous data line. A class split into two separate runs therefore
                            // gets two group rows with the same SortKey. A first line with empty
                            // grade and class gets no group row, because both trackers also start
                            // empty.
                            if (strGakunen != Dr1[2].ToString().Trim() || strClass != Dr1[3].ToString().Trim())
                            {
                                DataRow Dr2 = DtSeitoGrp.NewRow();
                                Dr2[0] = Dr1[2].ToString().Trim();
                                Dr2[1] = Dr1[3].ToString().Trim();
                                Dr2[2] = ("00000" + Dr1[2].ToString().Trim()).Substring(Dr1[2].ToString().Trim().Length, 5) + ("00000" + Dr1[3].ToString().Trim()).Substring(Dr1[3].ToString().Trim().Length, 5);

                                Dr2[2] = Dr1[7];    //ソートキー
                                DtSeitoGrp.Rows.Add(Dr2);
                            }

                            strGakunen = Dr1[2].ToString().Trim();
                            strClass = Dr1[3].ToString().Trim();

                        }
                    }
                    sr.Close();

                    // Sorting by the zero-padded key orders groups by grade and then class, since
                    // padded strings of equal length compare like the numbers. The up and down
                    // buttons step through this order.
                    DvSeitoGrp = new DataView(DtSeitoGrp);
                    DvSeitoGrp.Sort = "SortKey ASC";
                    // Opens on the first sorted group; RetGrpIdx also writes that group's grade
                    // and class into Lbl01Gakka. With no data lines, DvSeitoGrp[0] throws and the
                    // catch shows the message.
                    Lbl90Idx.Text = RetGrpIdx(DvSeitoGrp[0]["SortKey"].ToString()).ToString();

                    DvSeito = new DataView(DtSeito);

                    // The RowFilter limits the grid to the rows of a single group; the navigation
                    // handlers swap this filter rather than rebuilding the view.
                    DvSeito.RowFilter = "SortKey='" + DvSeitoGrp[0]["SortKey"].ToString() + "'";

                    // The grid shows all ten DtSeito columns; only the first seven get Japanese
                    // headings, and SortKey, Check and Gakka keep their column names.
                    Dgv1.DataSource = DvSeito;
                    Dgv1.Columns[0].HeaderText = "生徒コード";
                    Dgv1.Columns[1].HeaderText = "学籍番号";
                    Dgv1.Columns[2].HeaderText = "学年";
                    Dgv1.Columns[3].HeaderText = "クラス";
                    Dgv1.Columns[4].HeaderText = "出席番号";
                    Dgv1.Columns[5].HeaderText = "氏名";
                    Dgv1.Columns[6].HeaderText = "ふりがな";

                    for (int k = 0; k < Dgv1.Columns.Count; k++)
                    {
                        // Columns 5 and 6 hold the name and its kana reading, so they get double
                        // width.
                        if(k==5 || k==6){
                            Dgv1.Columns[k].Width = 200;
                        }
                        else{
                            Dgv1.Columns[k].Width = 100;
                        }
                        // Header-click sorting is disabled, so the grid keeps the file's row order
                        // within the group.
                        Dgv1.Columns[k].SortMode = DataGridViewColumnSortMode.NotSortable;
                    }
                }
            }
            catch(Exception ex)
            {
                // Any exception during the load, including a missing group or a short data line,
                // ends up in this single message box.
                MessageBox.Show(ex.Message, "データ読込エラー");
            }
        }

        /// <summary>
        /// クラス指定ボタン
        /// </summary>
        private void BtnClassSelect_Click(object sender, EventArgs e)
        {
            // The guard leaves the button inert until a file with at least one group has been
            // loaded.
            if (DtSeitoGrp.Rows.Count > 0)
            {
                FormGakkaSel FrmG2 = new FormGakkaSel();
                // The selection dialog receives the group table itself; PpKeyCode comes back empty
                // when nothing was chosen, and the current group is then left unchanged.
                FrmG2.PpGakkaTbl = DtSeitoGrp;
                FrmG2.ShowDialog();

                if (!String.IsNullOrEmpty(FrmG2.PpKeyCode))
                {
                    Lbl90SortKey.Text = FrmG2.PpKeyCode;
                    // The index is recomputed from the chosen key, so the up and down buttons
                    // continue from the group picked in the dialog.
                    Lbl90Idx.Text = RetGrpIdx(Lbl90SortKey.Text).ToString();

                    DvSeito.RowFilter = "SortKey='" + Lbl90SortKey.Text.Trim() + "'";
                }
            }
        }
        /// <summary>
        /// DVGrp読込：自データ行取得
        /// </summary>
        private Int32 RetGrpIdx(string PSortKey)
        {
            // This linear search over the sorted view returns the position of the first group
            // whose SortKey matches, so with duplicate keys it always returns the earlier one. The
            // loop bound uses the table count, which equals the view count because DvSeitoGrp is
            // never filtered. On a match it writes a label such as "  1 年  2 組".
            for (int i = 0; i < DvSeitoGrp.Table.Rows.Count; i++ )
            {
                if (DvSeitoGrp[i]["SortKey"].ToString() == PSortKey)
                {
                    Lbl01Gakka.Text = Lbl01Gakka.Text = "  " + DvSeitoGrp[i]["Gakunen"].ToString() + " 年" + "  " + DvSeitoGrp[i]["Class"].ToString() + " 組";
                    return i;
                }
            }
            Lbl01Gakka.Text = "";
            // 5000 is the not-found sentinel; the up and down handlers refuse to move from it.
            return 5000;
        }

        /// <summary>
        /// UPボタン
        /// </summary>
        private void BtnUP_Click(object sender, EventArgs e)
        {
            // Up moves one group back in sorted order. Because the current position is parsed from
            // the Lbl90Idx label, that label must already hold a number.
            if (DtSeitoGrp.Rows.Count > 0)
            {
                Int32 iGrpIdx = int.Parse(Lbl90Idx.Text);
                // Returns at the first group (index 0) or on the 5000 sentinel; the braced block
                // after it runs whenever this return is not taken.
                if (0 >= iGrpIdx || iGrpIdx >= 5000) return;
                {
                    Lbl90SortKey.Text = DvSeitoGrp[iGrpIdx - 1]["SortKey"].ToString();
                    // The index is recomputed from the key rather than decremented. With duplicate
                    // SortKeys it can therefore land on the first duplicate instead of the
                    // position just visited.
                    Lbl90Idx.Text = RetGrpIdx(Lbl90SortKey.Text).ToString();

                    DvSeito.RowFilter = "SortKey='" + Lbl90SortKey.Text.Trim() + "'";
                }
            }
        }

        /// <summary>
        /// DOWNボタン
        /// </summary>
        private void BtnDOWN_Click(object sender, EventArgs e)
        {
            if (DtSeitoGrp.Rows.Count > 0)
            {
                Int32 iGrpIdx = int.Parse(Lbl90Idx.Text);
                // Returns when the current index is the last group or beyond it, which also covers
                // the 5000 sentinel whenever there are no more than 5001 groups.
                if (DvSeitoGrp.Table.Rows.Count - 1 <= iGrpIdx) return;
                {
                    // Takes the SortKey of the next group in sorted order and refilters the grid
                    // to it, the same way the up button does.
                    Lbl90SortKey.Text = DvSeitoGrp[iGrpIdx + 1]["SortKey"].ToString();
                    Lbl90Idx.Text = RetGrpIdx(Lbl90SortKey.Text).ToString();

                    DvSeito.RowFilter = "SortKey='" + Lbl90SortKey.Text.Trim() + "'";
                }
            }

        }

        /// <summary>
        /// 戻るボタン
        /// </summary>
        private void CmdEND_Click(object sender, EventArgs e)
        {
            // Disposing the form closes it; nothing loaded is kept or written.
            this.Dispose();
        }

        /// <summary>
        /// 読込実行ボタン
        /// </summary>
        private void CmdEXE_Click(object sender, EventArgs e)
        {
            // The counters are reset on every run, so the final message reports only this run.
            IntKensuu = 0;     //総件数
            IntTourokuKensuu = 0;  //登録件数
            IntUpdKensuu = 0;      //更新件数

            try
            {
                if (DtSeito.Rows.Count > 0)
                {
                    // Every loaded row is processed, in every group, and not only the group shown
                    // in the grid.
                    for (int i = 0; i < DtSeito.Rows.Count; i++)
                    {
                        ClsTblSeito Tbs1 = new ClsTblSeito();
                        Tbs1.PpConStr = "Data Source = " + StaticDB.DBPathName;
                        Tbs1.Pp01SeitoCode = DtSeito.Rows[i]["SeitoCode"].ToString().Trim();
                        DataTable DtbW = new DataTable();
                        // DataSelect is the lookup by student code: no rows means the code is new,
                        // and any row means an existing record is updated instead.
                        DtbW = Tbs1.DataSelect();
                        if (DtbW.Rows.Count == 0)
                        {
                           //新規登録
                            Tbs1 = new ClsTblSeito();
                            Tbs1.PpConStr = "Data Source = " + StaticDB.DBPathName;
                            Tbs1.Pp01SeitoCode = DtSeito.Rows[i]["SeitoCode"].ToString();

                            // SubSelectCk returns "1" only for a header title whose Chk is 1. A
                            // title that is unchecked, or absent from the CSV, writes an empty
                            // value into the new record.
                            if (SubSelectCk("学籍番号") == "1")
                            {
                                Tbs1.Pp02GakusekiNo = DtSeito.Rows[i]["GakusekiNo"].ToString();
                            }
                            else
                            {
                                Tbs1.Pp02GakusekiNo = "";
                            }
                            Tbs1.Pp03Gakka = "";   //新規登録では入れない（読込CSVの学科は更新時のみ使う）

                            //学年
                            if (SubSelectCk("学年") == "1")
                            {
                                Tbs1.Pp04Gakunen = DtSeito.Rows[i]["Gakunen"].ToString();
                            }
                            else
                            {
                                Tbs1.Pp04Gakunen = "";
                            }
           
                            if (SubSelectCk("クラス") == "1")
                            {
                                Tbs1.Pp05Class = DtSeito.Rows[i]["Class"].ToString();
                            }
                            else
                            {
                                Tbs1.Pp05Class = "";
                            }
                             Tbs1.Pp06SakuinNo = "";     //読込CSVには無かった
                            
                            //出席番号
                            if (SubSelectCk("出席番号") == "1")
                            {
                                try
                                {
                                    // The attendance number is stored as a long; an empty or
                                    // non-numeric field throws in long.Parse and is stored as 0.
                                    Tbs1.Pp07SyssekiNoo = long.Parse(DtSeito.Rows[i].Field<string>("SyssekiNo"));
                                }
                                catch (Exception)
                                {
                                    Tbs1.Pp07SyssekiNoo = 0;
                                }
                            }
                            else
                            {
                                Tbs1.Pp07SyssekiNoo = 0;
                            }
                            
                            //氏名
                            if (SubSelectCk("氏名") == "1")
                            {
                                Tbs1.Pp08Name = DtSeito.Rows[i]["Name"].ToString();
                            }
                            else
                            {
                                Tbs1.Pp08Name = "";
                            }

                            //ふりがな
                            if (SubSelectCk("ふりがな") == "1")
                            {
                                Tbs1.Pp09NameKana = DtSeito.Rows[i]["NameKana"].ToString();
                            }
                            else
                            {
                                Tbs1.Pp09NameKana = "";
                            }

                            Tbs1.Pp10Seibetu = "";        //読込CSVには無かった
                            Tbs1.Pp11GengoBirthDay = "";
                            Tbs1.Pp11BirthDay = "";
                            Tbs1.Pp12Nenrei = "";     //読込CSVには無かった
                            // Every new record is given the in-school status "在学" regardless of
                            // the CSV.
                            Tbs1.Pp13ZaigakuCD = "在学";

                            Tbs1.Pp14NyugakuNenGengo = "";        //読込CSVには無かった
                            Tbs1.Pp14NyugakuNen = "";
                            Tbs1.Pp15SotugyoGengo = "";        //読込CSVには無かった
                            Tbs1.Pp16SotugyoNen = "";
                            Tbs1.Pp17Syussinkou = "";        //読込CSVには無かった
                            Tbs1.Pp18BrotherCD = "";        //読込CSVには無かった
                            Tbs1.Pp19TugakuType = "";     //読込CSVには無かった
                            Tbs1.Pp20BycicleNo = "";     //読込CSVには無かった
                            Tbs1.Pp21ParentName = "";        //読込CSVには無かった
                            Tbs1.Pp22ParentNamekana = "";        //読込CSVには無かった
                            Tbs1.Pp23PostNo = "";        //読込CSVには無かった
                            Tbs1.Pp24ParentAddress = "";        //読込CSVには無かった
                            Tbs1.Pp25Tel = "";        //読込CSVには無かった
                            Tbs1.Pp26Place = "";        //読込CSVには無かった
                            Tbs1.Pp27GesyukuPostNo = "";        //読込CSVには無かった
                            Tbs1.Pp28GesyukuAddress = "";        //読込CSVには無かった
                            Tbs1.Pp29GesyukuTel = "";     //読込CSVには無かった
                            Tbs1.Pp29KumiNo = "";     //読込CSVには無かった
                            Tbs1.Pp30Tekiyo = "";        //読込CSVには無かった
                            Tbs1.Pp31TentaiWareki = "";        //読込CSVには無かった
                            Tbs1.Pp31TentaiYMD = "";        //読込CSVには無かった
                            Tbs1.Pp32TentaiNendoWareki = "";        //読込CSVには無かった
                            Tbs1.Pp32TentaiNendo = "";        //読込CSVには無かった
                            Tbs1.Pp33SyusyokuSingakuSaki = "";        //読込CSVには無かった
                            Tbs1.Pp34SyosyoNo = 0;        //読込CSVには無かった
                            
                            Tbs1.Pp40No = "";        //読込CSVには無かった
                            //以下は任意なので読込みはしないけど・・・
                            Tbs1.Pp47SogyoKo = "";        //読込CSVには無かった
                            Tbs1.Pp53SeirekiTentaiYMD = "";        //読込CSVには無かった
                            Tbs1.Pp54SeirekiTentaiNendo = "";        //読込CSVには無かった
                            Tbs1.Pp35NewClass = "";        //読込CSVには無かった
                            Tbs1.Pp36Tannin = "";        //読込CSVには無かった
                            Tbs1.Pp37MeihyoHead = "";        //読込CSVには無かった
                            Tbs1.Pp38NenKumi = "";        //読込CSVには無かった
                            Tbs1.Pp41Flag = "";        //読込CSVには無かった
                            Tbs1.Pp42Dot = "";        //読込CSVには無かった
                            Tbs1.Pp43Gengo2 = "";        //読込CSVには無かった
                            Tbs1.Pp44GakkaCD = "";        //読込CSVには無かった
                            Tbs1.Pp45ClassCD = "";        //読込CSVには無かった
                            Tbs1.Pp46SexCD = "";        //読込CSVには無かった            
                            Tbs1.Pp49GengoSotugyo = "";        //読込CSVには無かった
                            Tbs1.Pp50SeirekiBirthday = "";        //読込CSVには無かった
                            Tbs1.Pp51SeirekiSotugyoYear = "";        //読込CSVには無かった
                            Tbs1.Pp52SeirekiNyugakuNen = "";        //読込CSVには無かった

                            // DataUpdate receives the fully populated object. The insert count
                            // rises once per new code, even when most of its fields are blank.
                            Tbs1.DataUpdate();
                            IntTourokuKensuu = IntTourokuKensuu + 1;
                        }
                        else
                        {
                            // 最新のデータを更新する
                            using (SQLiteConnection Cn1 = new SQLiteConnection())
                            {
                                // The connection string points at the same database path used for
                                // the lookup above.
                                Cn1.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                                DataTable DtnEdit = new DataTable();

                                // Single quotes in the code are doubled so that a code containing
                                // a quote stays inside the SQL string literal.
                                StrSql = "select * from SeitoDaicyo where SeitoCode='" + DtSeito.Rows[i]["SeitoCode"].ToString().Trim().Replace("'", "''") + "'";

                                DtnEdit = DtbW.Copy();
                                // This local ClsDbSql2 reads the student rows for this code into
                                // pTable; only Rows[0] is changed, and the branch is reached only
                                // when DataSelect found the code.
                                ClsDbSql2 CDbW = new ClsDbSql2(StrSql);
                                CDbW.pConn = Cn1;
                                CDbW.read();


                                 //学籍番号
                                if (SubSelectCk("学籍番号") == "1")
                                {
                                    CDbW.pTable.Rows[0]["GakusekiNo"] = DtSeito.Rows[i]["GakusekiNo"].ToString();
                                }

                                // Gakka from the CSV is written only here, for existing students,
                                // and only when its title is checked.
                                if (SubSelectCk("学科") == "1")
                                {
                                    CDbW.pTable.Rows[0]["Gakka"] = DtSeito.Rows[i]["Gakka"].ToString();
                                }
                                //学年
                                if (SubSelectCk("学年") == "1")
                                {
                                    CDbW.pTable.Rows[0]["Gakunen"] = DtSeito.Rows[i]["Gakunen"].ToString();
                                }
                                if (SubSelectCk("クラス") == "1")
                                {
                                    CDbW.pTable.Rows[0]["Class"] = DtSeito.Rows[i]["Class"].ToString();
                                }
                                //出席番号
                                if (SubSelectCk("出席番号") == "1")
                                {
                                    try
                                    {
                                        // This uses the same parsing rule as for new records: a
                                        // value long.Parse rejects is stored as 0.
                                        CDbW.pTable.Rows[0]["SyssekiNo"] = long.Parse(DtSeito.Rows[i].Field<string>("SyssekiNo"));
                                    }
                                    catch (Exception)
                                    {
                                        CDbW.pTable.Rows[0]["SyssekiNo"] = 0;
                                    }
                                }

                                //氏名
                                if (SubSelectCk("氏名") == "1")
                                {
                                    CDbW.pTable.Rows[0]["Name"] = DtSeito.Rows[i]["Name"].ToString();
                                }
                                //ふりがな
                                if (SubSelectCk("ふりがな") == "1")
                                {
                                    CDbW.pTable.Rows[0]["NameKana"] = DtSeito.Rows[i]["NameKana"].ToString();
                                }

                                // mUpdate writes pTable back. The update count rises for every
                                // existing code, even when no column was checked or changed.
                                CDbW.mUpdate();
                                IntUpdKensuu = IntUpdKensuu + 1;
                            }
                        }
                    }

                    // result message
                    if (IntUpdKensuu + IntTourokuKensuu > 0)
                    {
                        // The format "####0" prints at least one digit, so a zero count shows as
                        // "0".
                        MessageBox.Show("(登録)：　" + IntTourokuKensuu.ToString("####0") + "  (更新)：　" + IntUpdKensuu.ToString("####0"), "終了");
                    }
                    else
                    {
                        MessageBox.Show("更新データはありませんでした。", "終了");
                    }
                }
            }
            catch(Exception ex)
            {
                // An exception stops the loop midway. Rows already written stay in the database,
                // and no count message is shown.
                MessageBox.Show(ex.Message, "データ更新エラー");
            }
        }
        /// <summary>
        /// Returns the Chk value of the first DtMidasi row whose title equals PKoumoku, as text
        /// ("1" or "0" for the loaded table), or "" when no row has that title. The "Title" lookup
        /// matches the "TiTle" column because DataRow column names are resolved case-insensitively
        /// when unambiguous.
        /// </summary>
        private string SubSelectCk(string PKoumoku)
        {
            for (int i = 0; i < DtMidasi.Rows.Count; i++)
            {
                if (DtMidasi.Rows[i]["Title"].ToString() == PKoumoku)
                {
                    return DtMidasi.Rows[i]["Chk"].ToString();
                }
            }
            return "";
        }
        /// <summary>
        /// Maps a Japanese field title to a column name. It then returns the CSV value for row iRow
        /// when the title has any Chk entry in DtMidasi, even 0. Otherwise it returns the value
        /// from the first row of PSelSeitoTbl, or "" when that table is empty. An empty title
        /// returns "" straight away.
        /// </summary>
        private string SubKoumokuUP(string PDbKoumoku, DataTable PSelSeitoTbl, int iRow)
        {
            string RetKoumoku = "";
            if (PDbKoumoku == "学籍番号")
            {
                RetKoumoku = "GakusekiNo";
            }
            if (PDbKoumoku == "入学年")
            {
                RetKoumoku = "NyugakuNen";
            }
            if (PDbKoumoku == "学科")
            {
                RetKoumoku = "Gakka";
            }
            if (PDbKoumoku == "学年")
            {
                RetKoumoku = "Gakunen";
            }
            if (PDbKoumoku == "クラス")
            {
                RetKoumoku = "Class";
            }
            if (PDbKoumoku == "出席番号")
            {
                RetKoumoku = "SyssekiNo";
            }
            if (PDbKoumoku == "氏名")
            {
                RetKoumoku = "Name";
            }
            if (PDbKoumoku == "ふりがな")
            {
                RetKoumoku = "NameKana";
            }
            if (PDbKoumoku == "性別")
            {
                RetKoumoku = "Sex";
            }
            if (PDbKoumoku == "生年月日")
            {
                RetKoumoku = "BirthDay";
            }
            if (PDbKoumoku == "出身校")
            {
                RetKoumoku = "Syussinkou";
            }
            if (PDbKoumoku == "保護者氏名")
            {
                RetKoumoku = "ParentName";
            }
            if (PDbKoumoku == "保護者ふりがな")
            {
                RetKoumoku = "ParentNamekana";
            }
            if (PDbKoumoku == "郵便番号")
            {
                RetKoumoku = "PostNo";
            }
            if (PDbKoumoku == "保護者住所")
            {
                RetKoumoku = "ParentAddress";
            }
            if (PDbKoumoku == "電話番号")
            {
                RetKoumoku = "Tel";
            }

            // The column name is resolved from every title above before this check, so a title
            // that matches none of them leaves RetKoumoku empty.
            if (PDbKoumoku == "")
            {
                return "";
            }
            else
            {
                // The test is only for a non-empty Chk, not for "1", so a title that is present
                // but unchecked still takes the CSV value.
                if (SubSelectCk(PDbKoumoku) != "")
                {
                    return DtSeito.Rows[iRow][RetKoumoku].ToString();
                }
                else
                {
                    if (PSelSeitoTbl.Rows.Count == 0)
                    {
                        return "";
                    }
                    else
                    {
                        return PSelSeitoTbl.Rows[0][RetKoumoku].ToString();
                    }

                }

            }

        }


        /// <summary>
        /// Hands the current header-flag table to FormMSettei and, after the dialog closes,
        /// replaces DtMidasi with a copy of whatever PpSetteiTbl then holds. CmdEXE therefore sees
        /// the edited Chk flags. Loading a new file afterwards resets every flag to 1.
        /// </summary>
        private void CmdSettei_Click(object sender, EventArgs e)
        {
            FormMSettei FrmM = new FormMSettei();
            FrmM.PpSetteiTbl = DtMidasi;
            FrmM.ShowDialog();
            DtMidasi = FrmM.PpSetteiTbl.Copy();
        }
        #region コード

        /// <summary>
        /// 後始末
        /// </summary>
        /// <param name="disposing">リソースを破棄する場合は true。リソースを破棄しない場合は false</param>
        protected override void Dispose(bool disposing)
        {
            // The components container is released only on an explicit dispose; base.Dispose then
            // releases the form and its child controls.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// デザイナー サポート  メソッド - このメソッドの内容を
        /// コード エディターで変更しないでください。
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormSeitoTorikomi2));
            this.Lbl01Gakka = new System.Windows.Forms.Label();
            this.Lbl02Gakunen = new System.Windows.Forms.Label();
            this.Lbl03Class = new System.Windows.Forms.Label();
            this.BtnUP = new System.Windows.Forms.Button();
            this.BtnDOWN = new System.Windows.Forms.Button();
            this.BtnClassSelect = new System.Windows.Forms.Button();
            this.Lbl05File = new System.Windows.Forms.Label();
            this.BtnFileSelect = new System.Windows.Forms.Button();
            this.label1 = new System.Windows.Forms.Label();
            this.Dgv1 = new PrjStudent.Ctl.DataGridViewEx();
            this.Lbl90SortKey = new System.Windows.Forms.Label();
            this.Lbl90Idx = new System.Windows.Forms.Label();
            this.CmdEXE = new System.Windows.Forms.Button();
            this.CmdEND = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.label22 = new System.Windows.Forms.Label();
            this.CmdSettei = new System.Windows.Forms.Button();
            this.label2 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).BeginInit();
            this.SuspendLayout();
            // 
            // Lbl01Gakka
            // 
            this.Lbl01Gakka.BackColor = System.Drawing.Color.White;
            this.Lbl01Gakka.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lbl01Gakka.Location = new System.Drawing.Point(42, 33);
            this.Lbl01Gakka.Name = "Lbl01Gakka";
            this.Lbl01Gakka.Size = new System.Drawing.Size(283, 20);
            this.Lbl01Gakka.TabIndex = 0;
            this.Lbl01Gakka.Text = "普通";
            this.Lbl01Gakka.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Lbl02Gakunen
            // 
            this.Lbl02Gakunen.BackColor = System.Drawing.Color.White;
            this.Lbl02Gakunen.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lbl02Gakunen.Location = new System.Drawing.Point(224, 9);
            this.Lbl02Gakunen.Name = "Lbl02Gakunen";
            this.Lbl02Gakunen.Size = new System.Drawing.Size(19, 20);
            this.Lbl02Gakunen.TabIndex = 1;
            this.Lbl02Gakunen.Text = "1";
            this.Lbl02Gakunen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Lbl02Gakunen.Visible = false;
            // 
            // Lbl03Class
            // 
            this.Lbl03Class.BackColor = System.Drawing.Color.White;
            this.Lbl03Class.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lbl03Class.Location = new System.Drawing.Point(259, 9);
            this.Lbl03Class.Name = "Lbl03Class";
            this.Lbl03Class.Size = new System.Drawing.Size(20, 20);
            this.Lbl03Class.TabIndex = 3;
            this.Lbl03Class.Text = "2";
            this.Lbl03Class.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Lbl03Class.Visible = false;
            // 
            // BtnUP
            // 
            this.BtnUP.Location = new System.Drawing.Point(330, 33);
            this.BtnUP.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.BtnUP.Name = "BtnUP";
            this.BtnUP.Size = new System.Drawing.Size(24, 24);
            this.BtnUP.TabIndex = 4;
            this.BtnUP.Text = "▲";
            this.BtnUP.UseVisualStyleBackColor = true;
            this.BtnUP.Click += new System.EventHandler(this.BtnUP_Click);
            // 
            // BtnDOWN
            // 
            this.BtnDOWN.Location = new System.Drawing.Point(355, 33);
            this.BtnDOWN.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.BtnDOWN.Name = "BtnDOWN";
            this.BtnDOWN.Size = new System.Drawing.Size(24, 24);
            this.BtnDOWN.TabIndex = 5;
            this.BtnDOWN.Text = "▼";
            this.BtnDOWN.UseVisualStyleBackColor = true;
            this.BtnDOWN.Click += new System.EventHandler(this.BtnDOWN_Click);
            // 
            // BtnClassSelect
            // 
            this.BtnClassSelect.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.BtnClassSelect.Location = new System.Drawing.Point(387, 33);
            this.BtnClassSelect.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.BtnClassSelect.Name = "BtnClassSelect";
            this.BtnClassSelect.Size = new System.Drawing.Size(111, 24);
            this.BtnClassSelect.TabIndex = 6;
            this.BtnClassSelect.Text = "クラス指定";
            this.BtnClassSelect.UseVisualStyleBackColor = true;
            this.BtnClassSelect.Click += new System.EventHandler(this.BtnClassSelect_Click);
            // 
            // Lbl05File
            // 
            this.Lbl05File.BackColor = System.Drawing.Color.White;
            this.Lbl05File.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lbl05File.Location = new System.Drawing.Point(512, 36);
            this.Lbl05File.Name = "Lbl05File";
            this.Lbl05File.Size = new System.Drawing.Size(411, 20);
            this.Lbl05File.TabIndex = 7;
            this.Lbl05File.Text = "ファイル";
            this.Lbl05File.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // BtnFileSelect
            // 
            this.BtnFileSelect.Font = new System.Drawing.Font("MS UI Gothic", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.BtnFileSelect.Location = new System.Drawing.Point(926, 33);
            this.BtnFileSelect.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.BtnFileSelect.Name = "BtnFileSelect";
            this.BtnFileSelect.Size = new System.Drawing.Size(23, 24);
            this.BtnFileSelect.TabIndex = 8;
            this.BtnFileSelect.Text = "...";
            this.BtnFileSelect.UseVisualStyleBackColor = true;
            this.BtnFileSelect.Click += new System.EventHandler(this.BtnFileSelect_Click);
            // 
            // label1
            // 
            this.label1.BackColor = System.Drawing.SystemColors.Control;
            this.label1.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.label1.Location = new System.Drawing.Point(327, 59);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(752, 20);
            this.label1.TabIndex = 9;
            this.label1.Text = "[▲]、[▼]ボタンまたは[クラス指定]ボタンで各クラスのデータを確認してください。";
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // Dgv1
            // 
            this.Dgv1.AllowUserToAddRows = false;
            this.Dgv1.AllowUserToDeleteRows = false;
            this.Dgv1.AllowUserToResizeColumns = false;
            this.Dgv1.AllowUserToResizeRows = false;
            this.Dgv1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.Dgv1.Location = new System.Drawing.Point(45, 83);
            this.Dgv1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Dgv1.MultiSelect = false;
            this.Dgv1.Name = "Dgv1";
            this.Dgv1.ReadOnly = true;
            this.Dgv1.RowTemplate.Height = 21;
            this.Dgv1.Size = new System.Drawing.Size(904, 459);
            this.Dgv1.TabIndex = 10;
            // 
            // Lbl90SortKey
            // 
            this.Lbl90SortKey.BackColor = System.Drawing.Color.White;
            this.Lbl90SortKey.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lbl90SortKey.Location = new System.Drawing.Point(12, 9);
            this.Lbl90SortKey.Name = "Lbl90SortKey";
            this.Lbl90SortKey.Size = new System.Drawing.Size(149, 20);
            this.Lbl90SortKey.TabIndex = 11;
            this.Lbl90SortKey.Text = "1";
            this.Lbl90SortKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Lbl90SortKey.Visible = false;
            // 
            // Lbl90Idx
            // 
            this.Lbl90Idx.BackColor = System.Drawing.Color.White;
            this.Lbl90Idx.Font = new System.Drawing.Font("ＭＳ ゴシック", 11.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.Lbl90Idx.Location = new System.Drawing.Point(167, 9);
            this.Lbl90Idx.Name = "Lbl90Idx";
            this.Lbl90Idx.Size = new System.Drawing.Size(38, 20);
            this.Lbl90Idx.TabIndex = 12;
            this.Lbl90Idx.Text = "1";
            this.Lbl90Idx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.Lbl90Idx.Visible = false;
            // 
            // CmdEXE
            // 
            this.CmdEXE.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdEXE.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdEXE.Location = new System.Drawing.Point(603, 566);
            this.CmdEXE.Name = "CmdEXE";
            this.CmdEXE.Size = new System.Drawing.Size(160, 35);
            this.CmdEXE.TabIndex = 83;
            this.CmdEXE.Text = "読込実行";
            this.CmdEXE.UseVisualStyleBackColor = true;
            this.CmdEXE.Click += new System.EventHandler(this.CmdEXE_Click);
            // 
            // CmdEND
            // 
            this.CmdEND.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(255)))), ((int)(((byte)(128)))), ((int)(((byte)(128)))));
            this.CmdEND.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdEND.Location = new System.Drawing.Point(788, 566);
            this.CmdEND.Name = "CmdEND";
            this.CmdEND.Size = new System.Drawing.Size(160, 35);
            this.CmdEND.TabIndex = 82;
            this.CmdEND.Text = "戻　る";
            this.CmdEND.UseVisualStyleBackColor = true;
            this.CmdEND.Click += new System.EventHandler(this.CmdEND_Click);
            // 
            // label21
            // 
            this.label21.BackColor = System.Drawing.Color.CornflowerBlue;
            this.label21.Location = new System.Drawing.Point(606, 563);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(160, 35);
            this.label21.TabIndex = 84;
            // 
            // label22
            // 
            this.label22.BackColor = System.Drawing.Color.Salmon;
            this.label22.Location = new System.Drawing.Point(789, 563);
            this.label22.Name = "label22";
            this.label22.Size = new System.Drawing.Size(160, 35);
            this.label22.TabIndex = 85;
            // 
            // CmdSettei
            // 
            this.CmdSettei.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(128)))), ((int)(((byte)(255)))), ((int)(((byte)(128)))));
            this.CmdSettei.Font = new System.Drawing.Font("MS UI Gothic", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.CmdSettei.Location = new System.Drawing.Point(170, 566);
            this.CmdSettei.Name = "CmdSettei";
            this.CmdSettei.Size = new System.Drawing.Size(160, 35);
            this.CmdSettei.TabIndex = 86;
            this.CmdSettei.Text = "読込項目設定";
            this.CmdSettei.UseVisualStyleBackColor = true;
            this.CmdSettei.Click += new System.EventHandler(this.CmdSettei_Click);
            // 
            // label2
            // 
            this.label2.BackColor = System.Drawing.Color.MediumSeaGreen;
            this.label2.Location = new System.Drawing.Point(173, 563);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(160, 35);
            this.label2.TabIndex = 87;
            // 
            // FormSeitoTorikomi2
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(994, 613);
            this.Controls.Add(this.CmdSettei);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.CmdEXE);
            this.Controls.Add(this.CmdEND);
            this.Controls.Add(this.label21);
            this.Controls.Add(this.label22);
            this.Controls.Add(this.Lbl90Idx);
            this.Controls.Add(this.Lbl90SortKey);
            this.Controls.Add(this.Dgv1);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.BtnFileSelect);
            this.Controls.Add(this.Lbl05File);
            this.Controls.Add(this.BtnClassSelect);
            this.Controls.Add(this.BtnDOWN);
            this.Controls.Add(this.BtnUP);
            this.Controls.Add(this.Lbl03Class);
            this.Controls.Add(this.Lbl02Gakunen);
            this.Controls.Add(this.Lbl01Gakka);
            this.Font = new System.Drawing.Font("ＭＳ ゴシック", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(128)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "FormSeitoTorikomi2";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "取込設定";
            ((System.ComponentModel.ISupportInitialize)(this.Dgv1)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
