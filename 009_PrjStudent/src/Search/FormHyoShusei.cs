/*
 * Loads one register table from the SQLite database into an editable grid, lets the user change
 * its rows, and writes the changes back after confirmation. Before showing the form, the caller
 * sets the table kind (PpDataType), an optional SQL condition, the era and year used by the 異動
 * tables, and the lookup tables. Load calls DataDisp, which builds the select, reads it into
 * CDbSeito.pTable, binds that table to Dgv1 through _bindingSource and lays out the columns. While
 * the user edits, the CellEnter, CellValueChanged, RowValidated and CellValidated handlers open
 * pickers, normalize dates, fill derived 西暦 columns and keep 組 and 組名 in step. CmdEXE hands the
 * table to CDbSeito.mUpdate on a fresh connection and then closes the form. Every one of these
 * handlers finds a field by its column position, so the order of the select list is a contract
 * they all share.
 */
using PrjStudent.Ctl;
using PrjStudent.Ini;
using PrjStudent.Lib;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SQLite;
using System.Drawing;
using System.Windows.Forms;

namespace PrjStudent.Search
{
    public partial class FormHyoShusei : Form
    {
        /// <summary>
        /// Instance helper used for date formatting, 年度 conversion, age calculation and the era
        /// text placed in the 異動 queries. Other conversions in this form go through static
        /// ClsUtility methods instead.
        /// </summary>
        private readonly ClsUtility cUtil = new ClsUtility();

        /// <summary>
        /// After a confirmed update, CmdEXE sets this to the grid index of the current row so the
        /// caller can find that row again. If the user answers No, the field keeps whatever value
        /// it had.
        /// </summary>
        public int PpGyoPos;

        /// <summary>
        /// Selects the table, the column layout and the per-column edit rules in every handler
        /// below. Values 1 to 7 build a query. 6 reads the same table as 3, but no layout, picker,
        /// casing or derived-column branch tests for 6.
        /// </summary>
        private int _IntDataType = 0;
        /// <summary>
        /// Raw SQL predicate text. For types 1, 2, 5 and 7 it follows "where"; for 3, 4 and 6 it
        /// follows "and", after the fixed year filter. Load clears it when the filtered read
        /// returns no rows.
        /// </summary>
        private string _StrCond = "";

        public int Pp00DataKbn = 0;

        /// <summary>
        /// Lookup tables supplied by the caller through the Pp properties. DataDisp passes each
        /// reference on to foSel. The setters store the caller's own objects, so any column
        /// DataDisp removes is also gone from the caller's table.
        /// </summary>
        private DataTable _DtSeibetu;
        private DataTable _DtZaigaku;
        private DataTable _DtBrother;
        private DataTable _DtTsugaku;
        private DataTable _DtGakka;
        private DataTable _DtShussinko;
        private DataTable _DtPta;
        private DataTable _DtKatei;
        private DataTable _DtKahi;
        /// <summary>
        /// Class list used by CellValidated. Its column 0 is compared with 組 values and its column
        /// 1 with 組名 values, so both columns must still be present when that handler runs.
        /// </summary>
        private DataTable _DtClassNm;
        /// <summary>
        /// Copy of _DtClassNm given to foSel for the 組名 picker. When the list has two columns, its
        /// first column is dropped from the copy only. It stays null unless the course is 通信制 and a
        /// class list was supplied, and the 組名 picker in CellEnter checks for that.
        /// </summary>
        private DataTable _DtClassNmSv;

        /// <summary>
        /// Shared query text. DataDisp rebuilds it on every call, and the 組名一括更新 handler overwrites
        /// it with its own ClassMaster query, so it does not reliably hold the register query after
        /// that button is used.
        /// </summary>
        private string StrSql = "";

        /// <summary>
        /// One picker dialog reused for every code column. Before each ShowDialog the handler sets
        /// Pp00DataKbn to choose the list and puts the cell value in PpKekka; after the dialog
        /// closes, PpKekka is written back into the cell.
        /// </summary>
        private FormSelect foSel = new FormSelect();

        /// <summary>
        /// Holds the register query and its result table pTable, which is the grid's data source.
        /// DataDisp replaces it on each call. CmdEXE reuses the same object with a new connection
        /// to write the edits.
        /// </summary>
        private ClsDbSql2 CDbSeito;

        /// <summary>
        /// Sits between pTable and Dgv1. Its Position and Count drive the row counter label, and
        /// its Move methods back the four navigation buttons.
        /// </summary>
        private readonly BindingSource _bindingSource = new BindingSource();

        /// <summary>
        /// Reader for the ClassMaster table, used only by the 組名一括更新 handler.
        /// </summary>
        private ClsDbSql2 CDbWk;

        // 卒業台帳でSeqが取れない時用
        private long LngSotuSaibankaisuu = 0;

        /// <summary>
        /// Only builds the controls. No data is read until Load, so the Pp properties can be set at
        /// any point between construction and ShowDialog.
        /// </summary>
        public FormHyoShusei()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Must be set before the form loads, because DataDisp reads the backing field once per
        /// call to choose the query and the layout.
        /// </summary>
        public int PpDataType
        {
            get => _IntDataType;
            set => _IntDataType = value;
        }

        /// <summary>
        /// The text is inserted into the query unchanged. For example, with type 1, "Gakunen = 1"
        /// and no sort key, the query ends "from SeitoDaicyo where Gakunen = 1 order by SeitoCode".
        /// </summary>
        public string PpSqlCond
        {
            get => _StrCond;
            set => _StrCond = value;
        }

        /// <summary>
        /// Used only by types 3, 4 and 6. It passes through cUtil.FncAddCortStr and is compared
        /// with NendoWareki in the fixed part of the where clause.
        /// </summary>
        public string PpIdoGengo { get; set; }

        /// <summary>
        /// Used only by types 3, 4 and 6. It is appended unquoted after "NendoKubun =", so it must
        /// be text the database accepts as a value in that position.
        /// </summary>
        public string PpIdoNendo { get; set; }

        /// <summary>
        /// Like the other lookup-table properties below, this only stores or returns the reference.
        /// Nothing is copied until DataDisp hands the table to foSel.
        /// </summary>
        public DataTable PpDtSeibetu
        {
            get => _DtSeibetu;
            set => _DtSeibetu = value;
        }

        public DataTable PpDtZaigaku
        {
            get => _DtZaigaku;
            set => _DtZaigaku = value;
        }

        public DataTable PpDtBrother
        {
            get => _DtBrother;
            set => _DtBrother = value;
        }

        public DataTable PpDtTsugaku
        {
            get => _DtTsugaku;
            set => _DtTsugaku = value;
        }

        public DataTable PpDtGakka
        {
            get => _DtGakka;
            set => _DtGakka = value;
        }

        public DataTable PpDtShussinko
        {
            get => _DtShussinko;
            set => _DtShussinko = value;
        }

        public DataTable PpDtPta
        {
            get => _DtPta;
            set => _DtPta = value;
        }

        public DataTable PpDtKatei
        {
            get => _DtKatei;
            set => _DtKatei = value;
        }

        public DataTable PpDtKahi
        {
            get => _DtKahi;
            set => _DtKahi = value;
        }

        /// <summary>
        /// Only read when the course is 通信制. DataDisp then copies it into _DtClassNmSv for the 組名
        /// picker, and CellValidated reads it directly to map 組 to 組名 and back.
        /// </summary>
        public DataTable PpDtClassNm
        {
            get => _DtClassNm;
            set => _DtClassNm = value;
        }

        /// <summary>
        /// Loads the data the first time the form is shown.
        /// </summary>
        private void FormHyoShusei_Load(object sender, EventArgs e)
        {
            DataDisp();
            // If the caller's condition matched no rows, the condition is dropped and the whole
            // table is read again, so the user sees every row instead of an empty grid. A
            // condition that already matches rows is kept.
            if (CDbSeito.pTable.Rows.Count == 0 && _StrCond != "")
            {
                _StrCond = "";
                DataDisp();
            }

            // The 組名一括更新 button is shown only for the 通信制 course; its click handler repeats the
            // same course check.
            if (ClsGlobalVar._course == "通信制")
                button1.Visible = true;
            else
                button1.Visible = false;
        }

        // データ表示
        private void DataDisp()
        {
            // Type 1 selects 57 columns, numbered 0 to 56, in a fixed order. Position 4 is 性別, 8
            // is 学科, 12 is 在学区分, 17 is 出身校, 26 is ＰＴＡ地区 and 56 is 旧姓. The layout, picker, casing
            // and date handlers all use these positions.
            if (_IntDataType == 1) // 生徒台帳
            {
                StrSql = "select SeitoCode as 生徒CD,GakusekiNo as 学籍CD,Name as 氏名,NameKana as ふりがな";
                StrSql = StrSql + ",Sex as 性別,GengoBirthday as 生元号,BirthDay as 生年月日,Nenrei as 年齢";
                StrSql = StrSql + ",Gakka as 学科,Gakunen as 学年,Class as 組,SyssekiNo as 出席番号";
                StrSql = StrSql + ",ZaigakuCD as 在学区分,NyugakuNenGengo as 入学元号,NyugakuNen as 入学年度";
                StrSql = StrSql + ",SotugyoGengo as 卒業元号,SotugyoNen as 卒業年度,Syussinkou as 出身校";
                StrSql = StrSql + ",BrotherCD as 兄弟,TugakuType as 通学方法,BycicleNo as 自転車番号";
                StrSql = StrSql + ",ParentName as 保護者氏名,ParentNamekana as 保護者ふりがな";
                StrSql = StrSql + ",PostNo as 〒,ParentAddress as 住所,Tel as 電話番号";
                StrSql = StrSql + ",Place as ＰＴＡ地区,GesyukuPostNo as 下宿　〒";
                StrSql = StrSql + ",GesyukuAddress as 下宿住所,GesyukuTel as 下宿電話";
                StrSql = StrSql + ",Tekiyo,TentaiWareki,TentaiYMD,TentaiNendoWareki,TentaiNendo";
                StrSql = StrSql + ",SyusyokuSingakuSaki,SyosyoNo,NewClass,Tannin,MeihyoHead,NenKumi";
                StrSql = StrSql + ",KumiNo,No,Flag,Dot,Gengo2,ClassCD";
                StrSql = StrSql + ",SexCD,SogyoKo";
                StrSql = StrSql + ",SeirekiBirthDay,SeirekiSotugyoYear,SeirekiNyugakuNen";
                StrSql = StrSql + ",TentaiYMDSeireki,TentaiNendoSeireki";
                StrSql = StrSql + ",SakuinNo,GakkaCD";
                StrSql = StrSql + ",OldName as 旧姓";
                StrSql = StrSql + " from SeitoDaicyo";

                //--- 2014/06/21 Update Start for テキスト抽出で降順指定対応
                if (!string.IsNullOrEmpty(_StrCond))
                    StrSql = StrSql + " where " + _StrCond;

                // A non-empty global sort key is appended exactly as stored, with no space or
                // "order by" added, so it must carry its own leading " order by ..." text.
                if (string.IsNullOrEmpty(ClsGlobalVar._sortSqlKey))
                    StrSql = StrSql + " order by SeitoCode";
                else
                    StrSql = StrSql + ClsGlobalVar._sortSqlKey;
                //--- 2014/06/21 Update End

                LblDataName.Text = "生徒台帳(整列条件マスタ順)";
            }

            // Type 2 columns: 0 卒業元号, 1 卒業年月日, 3 学科, 4 氏名, 6 性別, 7 生年元号 and 8 生年月日. Columns from
            // position 15 onward are not shown but are filled by RowValidated. Seq comes last.
            if (_IntDataType == 2) // 卒業台帳
            {
                StrSql = "select SotugyoWareki as 卒業元号,SotugyoYMD as 卒業年月日,SyosyoNo as 卒業証書No,Gakka as 学科,Name as 氏名";
                StrSql = StrSql + ",NameKana as 氏名ふりがな,Sex as 性別,BirthdayWareki as 生年元号";
                StrSql = StrSql + ",Birthday as 生年月日,PostNo as 〒,RenrakuSaki as 卒業後の連絡先";
                StrSql = StrSql + ",Tel as 電話番号,SyusyokuSingakuSaki as 就職進学先,OldName as 旧姓名,Sotugyoko as 卒業校";
                StrSql = StrSql + ",SotugyoYMDSeireki,BirthdaySeireki";
                StrSql = StrSql + ",SeitoCode,GakusekiNo,SotugyoNendoWa,SotugyoNendo,Gakunen,Class,SyussekiNo,Flag,SotugyoNendoSeireki,Seq";
                StrSql = StrSql + " from Sotugyo";
                if (!string.IsNullOrEmpty(_StrCond)) StrSql = StrSql + " where " + _StrCond;
                // The sort is fixed here; the global sort key used by the student registers is not
                // applied to this table.
                StrSql = StrSql + " order by SotugyoNendoSeireki,SyosyoNo";

                LblDataName.Text = "卒業生台帳(卒業年度、卒業証書No順)";
            }

            // Type 3 always filters on the caller's year and era first, then ANDs any extra
            // condition. Era columns sit at 0, 4, 15, 17, 19 and 21, and date columns at 5, 16,
            // 18, 20 and 22.
            if (_IntDataType == 3) // 退学休学台帳
            {
                StrSql = "select NendoWareki as 年度元号,NendoKubun as 年度区分,SeiriNo as 整理番号,Kubun as 区分";
                StrSql = StrSql + ",UketukeWareki as 受付元号,UketukeYMD as 受付年月日,SeitoCode as 生徒CD,GakusekiNO as 学籍番号";
                StrSql = StrSql + ",Name as 氏名,Katei as 課程,Gakka as 学科,Gakunen as 学年,Class as クラス";
                StrSql = StrSql + ",Riyu as 理由,Kahi as 可否,KyugakuStWareki as 休学開始元号,KyugakuStYMD as 休学開始年月日";
                StrSql = StrSql + ",KyugakuEdWareki as 休学終了元号,KyugakuEdYMD as 休学終了年月日,KyokaWareki as 許可元号,KyokaYMD as 許可年月日";
                StrSql = StrSql + ",IdoWareki as 異動元号,IdoYMD as 異動年月日,Bikou as 備考";
                StrSql = StrSql + ",UketukeSeireki,KyugakuStSeireki,KyugakuEdSeireki,KyokaSeireki,IdoSeireki,NendoSeireki";
                StrSql = StrSql + " from TaigakuKyugaku";

                // PpIdoNendo is concatenated unquoted, while the era on the next line is wrapped
                // by cUtil.FncAddCortStr.
                StrSql = StrSql + " where NendoKubun = " + PpIdoNendo;
                StrSql = StrSql + " and NendoWareki = " + cUtil.FncAddCortStr(PpIdoGengo);

                if (!string.IsNullOrEmpty(_StrCond))
                    StrSql = StrSql + " and " + _StrCond;

                StrSql = StrSql + " order by NendoSeireki,SeiriNo";
                LblDataName.Text = "退学休学台帳(年度、整理番号順)";
            }

            // Same first 13 columns as type 3. Position 14 is the 課程 of the school asked about a
            // transfer, 18 is 可否, and 19 to 22 hold the 許可 and 異動 era and date.
            if (_IntDataType == 4) // 転入転出台帳
            {
                StrSql = "select NendoWareki as 年度元号,NendoKubun as 年度区分,SeiriNo as 整理番号,Kubun as 区分";
                StrSql = StrSql + ",UketukeWareki as 受付元号,UketukeYMD as 受付年月日,SeitoCode as 生徒CD,GakusekiNO as 学籍番号";
                StrSql = StrSql + ",Name as 氏名,Katei as 課程,Gakka as 学科,Gakunen as 学年,Class as クラス";
                StrSql = StrSql + ",TengakuSyokaiko as 転学照会校,TengakuSyokaikoKatei as 転学照会校課程";
                StrSql = StrSql + ",TengakuSyokaikoGakka as 転学照会校学科,TengakuSyokaikoGakunen as 転学照会校学年,SyokaiNo as 照会番号";
                StrSql = StrSql + ",Kahi as 可否,KyokaWareki as 許可元号,KyokaYMD as 許可年月日";
                StrSql = StrSql + ",IdoWareki as 異動元号,IdoYMD as 異動年月日";
                StrSql = StrSql + ",SeirekiUketuke,SeirekiKyoka,SeirekiIdo,NendoSeireki";
                StrSql = StrSql + " from TennyuTensyutu";

                StrSql = StrSql + " where NendoKubun = " + PpIdoNendo;
                StrSql = StrSql + " and NendoWareki = " + cUtil.FncAddCortStr(PpIdoGengo);

                if (!string.IsNullOrEmpty(_StrCond))
                    StrSql = StrSql + " and " + _StrCond;

                StrSql = StrSql + " order by NendoSeireki,SeiriNo";
                LblDataName.Text = "転入転出台帳(年度、整理番号順)";
            }

            // Same as type 1, except that KumiNo as 組名 is added at position 11 and 旧姓 is not
            // selected. Every later column therefore sits one position higher: 在学区分 moves to 13,
            // 出身校 to 18 and ＰＴＡ地区 to 27.
            if (_IntDataType == 5) // 生徒台帳
            {
                StrSql = "select SeitoCode as 生徒CD,GakusekiNo as 学籍CD,Name as 氏名,NameKana as ふりがな";
                StrSql = StrSql + ",Sex as 性別,GengoBirthday as 生元号,BirthDay as 生年月日,Nenrei as 年齢";
                StrSql = StrSql + ",Gakka as 学科,Gakunen as 学年,Class as 組,KumiNo as 組名,SyssekiNo as 出席番号";
                StrSql = StrSql + ",ZaigakuCD as 在学区分,NyugakuNenGengo as 入学元号,NyugakuNen as 入学年度";
                StrSql = StrSql + ",SotugyoGengo as 卒業元号,SotugyoNen as 卒業年度,Syussinkou as 出身校";
                StrSql = StrSql + ",BrotherCD as 兄弟,TugakuType as 通学方法,BycicleNo as 自転車番号";
                StrSql = StrSql + ",ParentName as 保護者氏名,ParentNamekana as 保護者ふりがな";
                StrSql = StrSql + ",PostNo as 〒,ParentAddress as 住所,Tel as 電話番号";
                StrSql = StrSql + ",Place as ＰＴＡ地区,GesyukuPostNo as 下宿　〒";
                StrSql = StrSql + ",GesyukuAddress as 下宿住所,GesyukuTel as 下宿電話";
                StrSql = StrSql + ",Tekiyo,TentaiWareki,TentaiYMD,TentaiNendoWareki,TentaiNendo";
                StrSql = StrSql + ",SyusyokuSingakuSaki,SyosyoNo,NewClass,Tannin,MeihyoHead,NenKumi";
                StrSql = StrSql + ",KumiNo,No,Flag,Dot,Gengo2,ClassCD";
                StrSql = StrSql + ",SexCD,SogyoKo";
                StrSql = StrSql + ",SeirekiBirthDay,SeirekiSotugyoYear,SeirekiNyugakuNen";
                StrSql = StrSql + ",TentaiYMDSeireki,TentaiNendoSeireki";
                StrSql = StrSql + ",SakuinNo,GakkaCD";
                StrSql = StrSql + " from SeitoDaicyo";

                //--- 2014/06/21 Update Start for テキスト抽出で降順指定対応
                if (!string.IsNullOrEmpty(_StrCond))
                    StrSql = StrSql + " where " + _StrCond;

                if (string.IsNullOrEmpty(ClsGlobalVar._sortSqlKey))
                    StrSql = StrSql + " order by SeitoCode";
                else
                    StrSql = StrSql + ClsGlobalVar._sortSqlKey;
                //--- 2014/06/21 Update End

                LblDataName.Text = "生徒台帳(整列条件マスタ順)";
            }

            // Reads the same columns, filter and order as type 3. No layout, picker, casing or
            // derived-column branch is keyed to 6.
            if (_IntDataType == 6) // 退学休学台帳
            {
                StrSql = "select NendoWareki as 年度元号,NendoKubun as 年度区分,SeiriNo as 整理番号,Kubun as 区分";
                StrSql = StrSql + ",UketukeWareki as 受付元号,UketukeYMD as 受付年月日,SeitoCode as 生徒CD,GakusekiNO as 学籍番号";
                StrSql = StrSql + ",Name as 氏名,Katei as 課程,Gakka as 学科,Gakunen as 学年,Class as クラス";
                StrSql = StrSql + ",Riyu as 理由,Kahi as 可否,KyugakuStWareki as 休学開始元号,KyugakuStYMD as 休学開始年月日";
                StrSql = StrSql + ",KyugakuEdWareki as 休学終了元号,KyugakuEdYMD as 休学終了年月日,KyokaWareki as 許可元号,KyokaYMD as 許可年月日";
                StrSql = StrSql + ",IdoWareki as 異動元号,IdoYMD as 異動年月日,Bikou as 備考";
                StrSql = StrSql + ",UketukeSeireki,KyugakuStSeireki,KyugakuEdSeireki,KyokaSeireki,IdoSeireki,NendoSeireki";
                StrSql = StrSql + " from TaigakuKyugaku";

                StrSql = StrSql + " where NendoKubun = " + PpIdoNendo;
                StrSql = StrSql + " and NendoWareki = " + cUtil.FncAddCortStr(PpIdoGengo);

                if (!string.IsNullOrEmpty(_StrCond))
                    StrSql = StrSql + " and " + _StrCond;

                StrSql = StrSql + " order by NendoSeireki,SeiriNo";
                LblDataName.Text = "退学休学台帳(年度、整理番号順)";
            }

            // -----> 2007/10/10
            if (_IntDataType == 7) // 転退台帳
            {
                // Type 7 starts with Seq, so column 0 is Seq rather than a code. That matters for
                // the read-only rule in CellEnter. 性別 is at 5, 学科 at 8, 在学区分 at 11, and the era
                // columns are at 6, 12 and 14.
                StrSql = "select Seq,SeitoCode as 生徒CD,GasekiNo as 学籍CD,Name as 氏名,NameKana as ふりがな";
                StrSql = StrSql + ",Sex as 性別,BirthdayWareki as 生元号,BirthDay as 生年月日";
                StrSql = StrSql + ",Gakka as 学科,Gakunen as 学年,Class as 組";
                StrSql = StrSql + ",ZaigakuCD as 在学区分,TentaiWareki as 転退元号,TentaiYMD as 転退年月日";
                StrSql = StrSql + ",TentaiNendoWareki as 転年元号,TentaiNendo as 転退年度";
                StrSql = StrSql + ",ParentName as 保護者氏名";
                StrSql = StrSql + ",PostNo as 〒,ParentAddress as 住所,Tel as 電話番号,Tekiyo as 摘要";
                StrSql = StrSql + ",Flag,TentaiSeireki,TentaiNendoSeireki,BirthdaySeireki";
                StrSql = StrSql + " from TentaiDaicyo";

                if (!string.IsNullOrEmpty(_StrCond))
                    StrSql = StrSql + " where " + _StrCond;

                StrSql = StrSql + " order by Seq";

                LblDataName.Text = "転退台帳(入力順)";
            }
            // <----- 2007/10/10

            using (var cn = new SQLiteConnection())
            {
                // The connection is opened only for the read and disposed at the end of the using
                // block. pTable stays bound to the grid after that, so the write in CmdEXE has to
                // attach a new connection.
                cn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                cn.Open();

                // A new reader replaces the previous one each time DataDisp runs, so a second call
                // from Load rebinds the grid to a fresh table.
                CDbSeito = new ClsDbSql2(StrSql);
                CDbSeito.pConn = cn;
                CDbSeito.read();

                // The grid builds its columns from pTable. Their order follows the select list,
                // which is what makes the position numbers in this file line up with fields.
                _bindingSource.DataSource = CDbSeito.pTable;

                Dgv1.DataSource = _bindingSource;

                // Every column gets the same font and has sorting turned off. With sorting off,
                // grid row i is always pTable row i, which RowValidated and CellValidated rely on
                // when they index pTable.Rows with e.RowIndex.
                for (var i = 0; i <= Dgv1.Columns.Count - 1; i++)
                {
                    Dgv1.Columns[i].DefaultCellStyle.Font = new Font("ＭＳ ゴシック", 10F);
                    Dgv1.Columns[i].SortMode = DataGridViewColumnSortMode.NotSortable;

                    if (_IntDataType == 1) // 生徒台帳
                    {
                        // Freezing column 2 also freezes the columns to its left, so 生徒CD, 学籍CD
                        // and 氏名 stay in view while scrolling. The property is set again on every
                        // pass of the loop, with the same result.
                        Dgv1.Columns[2].Frozen = true;

                        // Columns 0 to 29 stay visible. Column 56, 旧姓, is made visible again just
                        // below, after this rule has hidden it.
                        if (i > 29)
                            Dgv1.Columns[i].Visible = false;

                        // Width by position: names, addresses and other long text get 130 or 200,
                        // single-character codes such as 性別 and 学年 get 40, and everything else
                        // gets 70.
                        switch (i)
                        {
                            case 2:
                            case 3:
                            case 8:
                            case 12:
                            case 17:
                            case 21:
                            case 22:
                            case 25:
                            case 26:
                            case 29:
                                Dgv1.Columns[i].Width = 130;
                                break;

                            case 24:
                            case 28:
                                Dgv1.Columns[i].Width = 200;
                                break;

                            case 4:
                            case 5:
                            case 7:
                            case 9:
                            case 10:
                            case 11:
                                Dgv1.Columns[i].Width = 40;
                                break;

                            default:
                                Dgv1.Columns[i].Width = 70;
                                break;
                        }

                        // 旧姓を表示
                        if (i == 56)
                            Dgv1.Columns[i].Visible = true;
                    }

                    // Freezing column 4 keeps the columns from 卒業元号 through 氏名 in view.
                    if (_IntDataType == 2) // 卒業台帳
                    {
                        Dgv1.Columns[4].Frozen = true;

                        // Only columns 0 to 14 are visible. The 西暦 columns, SeitoCode, Seq and the
                        // rest stay hidden, but RowValidated still fills them.
                        if (i > 14)
                            Dgv1.Columns[i].Visible = false;

                        switch (i)
                        {
                            case 3:
                            case 4:
                            case 5:
                            case 11:
                            case 13:
                                Dgv1.Columns[i].Width = 150;
                                break;

                            case 10:
                            case 12:
                            case 14:
                                Dgv1.Columns[i].Width = 250;
                                break;

                            case 1:
                                Dgv1.Columns[i].Width = 80;
                                break;

                            default:
                                Dgv1.Columns[i].Width = 80;
                                break;
                        }
                    }

                    // No column is frozen for this table, and columns after 23 (備考) are hidden.
                    if (_IntDataType == 3) // 退学休学台帳
                    {
                        if (i > 23)
                            Dgv1.Columns[i].Visible = false;

                        switch (i)
                        {
                            case 8:
                            case 9:
                            case 10:
                                Dgv1.Columns[i].Width = 150;
                                break;

                            case 13:
                            case 23:
                                Dgv1.Columns[i].Width = 250;
                                break;

                            case 0:
                            case 1:
                                Dgv1.Columns[i].Width = 80;
                                break;

                            default:
                                Dgv1.Columns[i].Width = 80;
                                break;
                        }
                    }

                    // Columns after 22 (異動年月日) are hidden; those hidden 西暦 columns are filled in
                    // RowValidated.
                    if (_IntDataType == 4) // 転入台帳・転出台帳
                    {
                        if (i > 22)
                            Dgv1.Columns[i].Visible = false;

                        switch (i)
                        {
                            case 8:
                            case 10:
                            case 15:
                                Dgv1.Columns[i].Width = 150;
                                break;

                            case 13:
                            case 17:
                                Dgv1.Columns[i].Width = 250;
                                break;

                            case 0:
                            case 1:
                                Dgv1.Columns[i].Width = 80;
                                break;

                            default:
                                Dgv1.Columns[i].Width = 80;
                                break;
                        }
                    }

                    // Visible range and widths are shifted one place from type 1 because of the
                    // added 組名 column. Column 10 (組) gets 50 so that it sits next to 組名.
                    if (_IntDataType == 5) // 生徒台帳（組別）
                    {
                        Dgv1.Columns[2].Frozen = true;

                        if (i > 30)
                            Dgv1.Columns[i].Visible = false;

                        switch (i)
                        {
                            case 2:
                            case 3:
                            case 8:
                            case 11:
                            case 13:
                            case 18:
                            case 22:
                            case 23:
                            case 26:
                            case 27:
                            case 30:
                                Dgv1.Columns[i].Width = 130;
                                break;

                            case 25:
                            case 29:
                                Dgv1.Columns[i].Width = 200;
                                break;

                            case 4:
                            case 5:
                            case 7:
                            case 9:
                            case 12:
                                Dgv1.Columns[i].Width = 40;
                                break;

                            case 10:
                                Dgv1.Columns[i].Width = 50;
                                break;

                            default:
                                Dgv1.Columns[i].Width = 70;
                                break;
                        }
                    }

                    // -----> 2007/10/10
                    if (_IntDataType == 7) // 転退台帳
                    {
                        // Freezing column 3 keeps Seq, 生徒CD, 学籍CD and 氏名 in view.
                        Dgv1.Columns[3].Frozen = true;

                        if (i > 20)
                            Dgv1.Columns[i].Visible = false;

                        switch (i)
                        {
                            case 3:
                            case 4:
                            case 16:
                                Dgv1.Columns[i].Width = 150;
                                break;

                            case 19:
                                Dgv1.Columns[i].Width = 110;
                                break;

                            case 18:
                            case 20:
                                Dgv1.Columns[i].Width = 250;
                                break;

                            case 0:
                            case 5:
                            case 6:
                            case 9:
                            case 10:
                            case 11:
                            case 12:
                            case 14:
                            case 15:
                                Dgv1.Columns[i].Width = 60;
                                break;

                            default:
                                Dgv1.Columns[i].Width = 80;
                                break;
                        }
                    }

                    // <----- 2007/10/10
                }
            } // End Using

            // The first column of the 学科, PTA and 出身校 tables is removed only while the 学科 table
            // still has exactly two columns. That condition keeps a second DataDisp call from Load
            // from removing yet another column, because after the first removal the count is 1.
            if (_DtGakka?.Columns.Count == 2)
            {
                _DtGakka?.Columns.RemoveAt(0);

                _DtPta?.Columns.RemoveAt(0);

                _DtShussinko?.Columns.RemoveAt(0);
            }

            // 2014/04/15 組情報（_DtClassNm）は無条件には削除しない
            if (ClsGlobalVar._course == "通信制" && _DtClassNm != null)
            {
                // The copy leaves _DtClassNm with both columns, which CellValidated still needs,
                // while the picker receives only the second column.
                _DtClassNmSv = _DtClassNm.Copy();
                if (_DtClassNm.Columns.Count == 2)
                    _DtClassNmSv?.Columns.RemoveAt(0);
            }

            // The picker gets the current lookup tables on every DataDisp call.
            foSel.PpDtBrother = _DtBrother;
            foSel.PpDtGakka = _DtGakka;
            foSel.PpDtPta = _DtPta;
            foSel.PpDtSeibetu = _DtSeibetu;
            foSel.PpDtShussinko = _DtShussinko;
            foSel.PpDtTsugaku = _DtTsugaku;
            foSel.PpDtZaigaku = _DtZaigaku;
            foSel.PpDtKatei = _DtKatei;
            foSel.PpDtKahi = _DtKahi;
            // 2014/04/15 組情報（_DtClassNm）は無条件には削除しない
            if (ClsGlobalVar._course == "通信制" && _DtClassNm != null)
                foSel.PpDtClassNm = _DtClassNmSv.Copy();

            // "001/999"の形式でカレントレコードの何行目かを表示する。
            _bindingSource.CurrentChanged += BindingSource_CurrentChanged;
            // Shows the counter once straight away, because CurrentChanged fires only on later
            // moves.
            DisplayCnt();
        }

        // キー移動レコード数

        private void DisplayCnt()
        {
            // Puts the current position into lblCnt as a count. For example, position 0 of 125
            // rows shows "1/125", and position 1233 of 5000 shows "1,234/5,000".
            var str = string.Empty;
            // An empty result, or no current item, shows 新規 instead of a count.
            if (CDbSeito.pTable.Rows.Count == 0 || _bindingSource.Current == null)
            {
                str = "新規";
                lblCnt.Text = str;
                return;
            }

            var currRow = (DataRowView)_bindingSource.Current;
            // The grid's new row is a detached DataRow until it is committed, so while the cursor
            // is on it the label shows 新規 rather than a position.
            if (currRow.Row.RowState == DataRowState.Detached)
            {
                str = "新規";
                lblCnt.Text = str;
            }
            else
            {
                str = (_bindingSource.Position + 1).ToString("#,###") + "/" + _bindingSource.Count.ToString("#,###");
                lblCnt.Text = str;
            }
        }

        // 行移動
        private void BindingSource_CurrentChanged(object sender, EventArgs e)
        {
            // Fires on every move, whether it comes from the grid, the navigation buttons or a
            // rebind.
            DisplayCnt();
        }

        // マスタ参照ボタン
        private void button1_Click(object sender, EventArgs e)
        {
        }

        // 文字入力状態準備
        private void Dgv1_CellEnter(object sender, DataGridViewCellEventArgs e)
        {
            // Column 0 holds the row key: the code for types 1 and 5, the 元号 for types 2 to 4, and
            // Seq for type 7. While a row's column 0 is DBNull, the whole grid is read-only, so
            // the key has to be entered first.
            if (e.ColumnIndex != 0)
            {
                if (Dgv1.Rows[e.RowIndex].Cells[0].Value == DBNull.Value)
                    Dgv1.ReadOnly = true;
                else
                {
                    Dgv1.ReadOnly = false;
                    // Clears any read-only flag on the entered column once the row has a key.
                    Dgv1.Columns[e.ColumnIndex].ReadOnly = false;
                }
            }
            else
                Dgv1.ReadOnly = !Dgv1.Rows[e.RowIndex].IsNewRow;

            #region "生徒台帳"

            // IME is switched on for columns that take Japanese text (names, readings, addresses,
            // code names, 旧姓) and disabled for numeric and date columns.
            if (_IntDataType == 1) // 生徒台帳
            {
                switch (e.ColumnIndex)
                {
                    case 2:
                    case 3:
                    case 4:
                    case 8:
                    case 12:
                    case 17:
                    case 18:
                    case 19:
                    case 21:
                    case 22:
                    case 24:
                    case 26:
                    case 28:
                    case 56:
                        Dgv1.ImeMode = ImeMode.On;
                        break;
                    default:
                        Dgv1.ImeMode = ImeMode.Disable;
                        break;
                }

                // 性別
                if (e.ColumnIndex == 4)
                {
                    // Entering a read-only cell returns before the picker opens. The return also
                    // skips the EditMode choice at the end of this block, so EditMode keeps its
                    // previous value.
                    if (Dgv1.ReadOnly) return;

                    // Mode 1 is the 性別 list, according to the comments in this file. Its other
                    // numbers are 2 在学区分/区分, 3 兄弟, 4 通学方法, 5 学科, 6 出身校, 7 ＰＴＡ地区, 8 課程, 9 可否 and 10
                    // 組名.
                    foSel.Pp00DataKbn = 1;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    // Whatever PpKekka holds after the dialog closes becomes the cell value.
                    // Assigning it raises CellValueChanged for this cell.
                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 学科
                if (e.ColumnIndex == 8)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 5;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 在学区分
                if (e.ColumnIndex == 12)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 2;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 出身校
                if (e.ColumnIndex == 17)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 6;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 兄弟
                if (e.ColumnIndex == 18)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 3;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 通学方法
                if (e.ColumnIndex == 19)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 4;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // ＰＴＡ地区
                if (e.ColumnIndex == 26)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 7;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }

                // On the new row, typing does not open the editor until F2 is pressed. On existing
                // rows, the editor opens as soon as a cell is entered.
                if (Dgv1.Rows[e.RowIndex].IsNewRow)
                    Dgv1.EditMode = DataGridViewEditMode.EditOnF2;
                else
                    Dgv1.EditMode = DataGridViewEditMode.EditOnEnter;
            }

            #endregion

            #region "卒業生台帳"

            // IME is on for 学科, 氏名, ふりがな, 性別, 連絡先, 就職進学先, 旧姓名 and 卒業校.
            if (_IntDataType == 2) // 卒業台帳
            {
                switch (e.ColumnIndex)
                {
                    case 3:
                    case 4:
                    case 5:
                    case 6:
                    case 10:
                    case 12:
                    case 13:
                    case 14:
                        Dgv1.ImeMode = ImeMode.On;
                        break;
                    default:
                        Dgv1.ImeMode = ImeMode.Disable;
                        break;
                }

                // Entering 学科 opens the picker in mode 5; entering 性別, below, opens it in mode 1.
                if (e.ColumnIndex == 3)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 5; // 学科
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }

                if (e.ColumnIndex == 6)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 1; // 性別
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }

                if (Dgv1.Rows[e.RowIndex].IsNewRow)
                    Dgv1.EditMode = DataGridViewEditMode.EditOnF2;
                else
                    Dgv1.EditMode = DataGridViewEditMode.EditOnEnter;
            }

            #endregion

            #region "退学休学台帳"

            // 区分 uses mode 2, 課程 uses 8, 学科 uses 5 and 可否 uses 9.
            if (_IntDataType == 3) // 退学休学台帳
            {
                switch (e.ColumnIndex)
                {
                    case 3:
                    case 8:
                    case 9:
                    case 10:
                    case 13:
                    case 14:
                        Dgv1.ImeMode = ImeMode.On;
                        break;
                    default:
                        Dgv1.ImeMode = ImeMode.Disable;
                        break;
                }

                // 区分
                if (e.ColumnIndex == 3)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 2;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 課程
                if (e.ColumnIndex == 9)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 8;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 学科
                if (e.ColumnIndex == 10)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 5;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 可否
                if (e.ColumnIndex == 14)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 9;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }

                if (Dgv1.Rows[e.RowIndex].IsNewRow)
                    Dgv1.EditMode = DataGridViewEditMode.EditOnF2;
                else
                    Dgv1.EditMode = DataGridViewEditMode.EditOnEnter;
            }

            #endregion

            #region "転入台帳・転出台帳"

            // Both the student's 課程 (column 9) and the 課程 of the school asked about a transfer
            // (column 14) use the same mode-8 picker.
            if (_IntDataType == 4) // 転入台帳・転出台帳
            {
                switch (e.ColumnIndex)
                {
                    case 3:
                    case 8:
                    case 9:
                    case 10:
                    case 13:
                    case 14:
                    case 15:
                    case 17:
                    case 18:
                        Dgv1.ImeMode = ImeMode.On;
                        break;
                    default:
                        Dgv1.ImeMode = ImeMode.Disable;
                        break;
                }

                // 区分
                if (e.ColumnIndex == 3)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 2;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 課程
                if (e.ColumnIndex == 9 || e.ColumnIndex == 14)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 8;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 学科
                if (e.ColumnIndex == 10)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 5;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 可否
                if (e.ColumnIndex == 18)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 9;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }

                if (Dgv1.Rows[e.RowIndex].IsNewRow)
                    Dgv1.EditMode = DataGridViewEditMode.EditOnF2;
                else
                    Dgv1.EditMode = DataGridViewEditMode.EditOnEnter;
            }

            #endregion

            #region "生徒台帳（組別）"

            // The positions match the type 5 select, where everything after 組 is shifted by one.
            // For example, 在学区分 is picked at 13 and ＰＴＡ地区 at 27.
            if (_IntDataType == 5) // 生徒台帳（組別）
            {
                switch (e.ColumnIndex)
                {
                    case 2:
                    case 3:
                    case 4:
                    case 8:
                    case 11:
                    case 13:
                    case 18:
                    case 19:
                    case 20:
                    case 22:
                    case 23:
                    case 25:
                    case 27:
                    case 29:
                        Dgv1.ImeMode = ImeMode.On;
                        break;
                    default:
                        Dgv1.ImeMode = ImeMode.Disable;
                        break;
                }

                // 性別
                if (e.ColumnIndex == 4)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 1;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 学科
                if (e.ColumnIndex == 8)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 5;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 組名
                if (e.ColumnIndex == 11)
                {
                    // Without a class list the 組名 cell is typed as plain text and no picker opens.
                    // The list exists only for the 通信制 course and only when the caller supplied
                    // one.
                    if (_DtClassNmSv == null || _DtClassNmSv.Rows.Count == 0)
                        return;
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 10;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 在学区分
                if (e.ColumnIndex == 13)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 2;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 出身校
                if (e.ColumnIndex == 18)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 6;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 兄弟
                if (e.ColumnIndex == 19)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 3;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 通学方法
                if (e.ColumnIndex == 20)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 4;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // ＰＴＡ地区
                if (e.ColumnIndex == 27)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 7;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }

                if (Dgv1.Rows[e.RowIndex].IsNewRow)
                    Dgv1.EditMode = DataGridViewEditMode.EditOnF2;
                else
                    Dgv1.EditMode = DataGridViewEditMode.EditOnEnter;
            }

            #endregion

            #region "転退台帳"

            // Type 7 has pickers only for 性別, 学科 and 在学区分; its era columns take typed text, which
            // is forced to upper case when edited.
            if (_IntDataType == 7) //転退台帳
            {
                switch (e.ColumnIndex)
                {
                    case 3:
                    case 4:
                    case 5:
                    case 8:
                    case 11:
                    case 16:
                    case 18:
                    case 20:
                        Dgv1.ImeMode = ImeMode.On;
                        break;
                    default:
                        Dgv1.ImeMode = ImeMode.Disable;
                        break;
                }

                // 学科
                if (e.ColumnIndex == 8)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 5;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 性別
                if (e.ColumnIndex == 5)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 1;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }
                // 在学区分
                if (e.ColumnIndex == 11)
                {
                    if (Dgv1.ReadOnly) return;

                    foSel.Pp00DataKbn = 2;
                    foSel.PpKekka = Dgv1.CurrentCell.Value.ToString();

                    foSel.ShowDialog();

                    Dgv1.CurrentCell.Value = foSel.PpKekka;
                }

                if (Dgv1.Rows[e.RowIndex].IsNewRow)
                    Dgv1.EditMode = DataGridViewEditMode.EditOnF2;
                else
                    Dgv1.EditMode = DataGridViewEditMode.EditOnEnter;
            }

            #endregion
        }

        // 行離脱   
        private void Dgv1_RowHeaderMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
        }

        // OKボタン
        private void CmdEXE_Click(object sender, EventArgs e)
        {
            // Nothing is written unless the user answers Yes. Either way, the form is then closed
            // by the DialogResult assignment below.
            if (MessageBox.Show("データを更新しますか？", "確認", MessageBoxButtons.YesNo) == DialogResult.Yes)
            {
                // Runs validation on the control that has focus, so an edit still open in the grid
                // is validated before the table is written.
                Validate();

                // SQLite

                using (var cn = new SQLiteConnection())
                {
                    // A fresh connection replaces the one DataDisp disposed. It is assigned here
                    // without being opened.
                    cn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                    CDbSeito.pConn = cn;

                    // Every handled type makes the same two calls. A type with no branch here,
                    // such as 6, writes nothing and the form still closes.
                    if (_IntDataType == 1) //生徒台帳
                    {
                        CDbSeito.mUpdate();
                        // CurrentRow can be null when the grid has no rows; in that case PpGyoPos
                        // keeps its earlier value.
                        if (Dgv1.CurrentRow != null) PpGyoPos = Dgv1.CurrentRow.Index;
                    }

                    if (_IntDataType == 2) // 卒業台帳
                    {
                        CDbSeito.mUpdate();
                        if (Dgv1.CurrentRow != null) PpGyoPos = Dgv1.CurrentRow.Index;
                    }

                    if (_IntDataType == 3) //退学休学台帳
                    {
                        CDbSeito.mUpdate();
                        if (Dgv1.CurrentRow != null) PpGyoPos = Dgv1.CurrentRow.Index;
                    }

                    if (_IntDataType == 4) // 転入台帳・転出台帳
                    {
                        CDbSeito.mUpdate();
                        if (Dgv1.CurrentRow != null) PpGyoPos = Dgv1.CurrentRow.Index;
                    }

                    if (_IntDataType == 5) //生徒台帳（組別）
                    {
                        CDbSeito.mUpdate();
                        if (Dgv1.CurrentRow != null) PpGyoPos = Dgv1.CurrentRow.Index;
                    }

                    //--> 2007/10/10
                    if (_IntDataType == 7) // 転退台帳
                    {
                        CDbSeito.mUpdate();
                        if (Dgv1.CurrentRow != null) PpGyoPos = Dgv1.CurrentRow.Index;
                    }
                    //<-- 2007/10/10
                } // End Using
            }
            // The form is closed whether or not the user confirmed, so answering No closes it
            // without saving. PpGyoPos changes only on Yes. Not Dispose: Mono leaves the screen
            // that opened this one disabled after a Dispose. Not Close: Mono ignores it while the
            // window manager still has the opening screen active.
            DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Keeps 組 (column 10) and 組名 (column 11) in step after either one is edited in the type 5
        /// layout.
        /// </summary>
        private void Dgv1_CellValidated(object sender, DataGridViewCellEventArgs e)
        {
            // Skips the grid's trailing new row, which has no pTable row behind it yet.
            if (e.RowIndex >= CDbSeito.pTable.Rows.Count)
                return;

            // The 組/組名 mapping is done only for the 通信制 course, which is the only case in which a
            // class list is prepared, and only in the 組別 layout (5), the only one with 組名.
            if (ClsGlobalVar._course != "通信制" || _IntDataType != 5)
                return;

            // 2014/04/15 組情報（_DtClassNm）は無条件には削除しない
            if (e.ColumnIndex == 10)
            {
                // Scans the class list for a row whose first column equals the entered 組 and
                // copies that row's second column into 組名. For example, if the list has a row with
                // 3 and A, entering 3 sets 組名 to A. With no match 組名 is left as it was, and with
                // several matches the last one wins.
                if (_DtClassNm != null)
                {
                    for (var i = 0; i <= _DtClassNm.Rows.Count - 1; i++)
                    {
                        // The value is read from Dgv1.CurrentCell rather than from the cell named
                        // by e, so this relies on the validated cell still being current.
                        if (Dgv1.CurrentCell.Value.ToString() == _DtClassNm.Rows[i][0].ToString())
                            Dgv1.CurrentRow.Cells[11].Value = _DtClassNm.Rows[i][1].ToString();
                    }
                }
            }

            // 2014/04/15 組情報（_DtClassNm）は無条件には削除しない
            if (e.ColumnIndex == 11)
            {
                // The reverse mapping: an entered 組名 is looked up in the second column, and the
                // matching first column is written into 組.
                if (_DtClassNm != null)
                {
                    for (var i = 0; i <= _DtClassNm.Rows.Count - 1; i++)
                    {
                        if (Dgv1.CurrentCell.Value.ToString() == _DtClassNm.Rows[i][1].ToString())
                            Dgv1.CurrentRow.Cells[10].Value = _DtClassNm.Rows[i][0].ToString();
                    }
                }
            }
        }

        /// <summary>
        /// Handling this event stops the grid's default error dialog for every column. Only column
        /// 11 (出席番号 in the type 1 layout) shows a message; other conversion errors pass without
        /// one.
        /// </summary>
        private void Dgv1_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            // The same message also appears for column 11 in layouts where that position holds
            // another field, such as 組名 in type 5.
            if (e.ColumnIndex == 11)
                MessageBox.Show("数値を入力してください。", "チェック");
        }

        /// <summary>
        /// Fills the hidden 西暦 and 年度 columns of an edited row from its era and date columns, then
        /// replaces nulls, before the row is written.
        /// </summary>
        private void Dgv1_RowValidated(object sender, DataGridViewCellEventArgs e)
        {
            // With no rows there is no current cell, and e.RowIndex would not name a pTable row.
            if (Dgv1.CurrentCell == null) // テーブルが１件も無い場合
                return;

            if (!Dgv1.Rows[e.RowIndex].IsNewRow) // 空行は除く・同じ行は２回処理しないため
            {
                // Only rows the user has added or changed are touched. Writing to an unchanged row
                // would mark it Modified, so the state check keeps untouched rows unchanged.
                if (CDbSeito.pTable.Rows[e.RowIndex].RowState == DataRowState.Added
                    || CDbSeito.pTable.Rows[e.RowIndex].RowState == DataRowState.Modified)
                {
                    if (_IntDataType == 1) //生徒台帳
                    {
                        // The hidden columns use their database names, while the inputs use the
                        // Japanese aliases from the select, because pTable's columns carry the
                        // aliases.
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiBirthDay"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["生元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["生年月日"].ToString());
                        // A year-only field is turned into a date by appending "/04/01" before
                        // conversion. For example, 卒業年度 "05" becomes "05/04/01" with the 卒業元号 era,
                        // and FncSeirekiNendo then gives its 西暦 年度.
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiSotugyoYear"] =
                            cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["卒業元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["卒業年度"] + "/04/01"));
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiNyugakuNen"] =
                            cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["入学元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["入学年度"] + "/04/01"));
                    }

                    if (_IntDataType == 2) // 卒業台帳
                    {
                        CDbSeito.pTable.Rows[e.RowIndex]["SotugyoYMDSeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["卒業元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["卒業年月日"].ToString());

                        // When the graduation date does not convert, the three 年度 columns are set
                        // to "" instead of being derived from an empty date.
                        if (CDbSeito.pTable.Rows[e.RowIndex]["SotugyoYMDSeireki"].ToString() != "") // 2009/07/01 8606
                        {
                            // The start of the 年度 that contains the graduation date is the single
                            // source for the era short name, the 年度 number and the 西暦 年度 below.
                            var strDay = ClsUtility.GetNendoFirstDay600(CDbSeito.pTable.Rows[e.RowIndex]["SotugyoYMDSeireki"].ToString());

                            CDbSeito.pTable.Rows[e.RowIndex]["SotugyoNendoWa"] = ClsUtility.GetTodayGengoShortName(strDay);
                            CDbSeito.pTable.Rows[e.RowIndex]["SotugyoNendo"] = ClsUtility.GetNendo(strDay);
                            CDbSeito.pTable.Rows[e.RowIndex]["SotugyoNendoSeireki"] = cUtil.FncSeirekiNendo(strDay);
                        }
                        else
                        {
                            CDbSeito.pTable.Rows[e.RowIndex]["SotugyoNendoWa"] = "";
                            CDbSeito.pTable.Rows[e.RowIndex]["SotugyoNendo"] = "";
                            CDbSeito.pTable.Rows[e.RowIndex]["SotugyoNendoSeireki"] = ""; // 2009/07/01 8606
                        }

                        // 2006/01/08 卒業生Eメールプロジェクト
                        CDbSeito.pTable.Rows[e.RowIndex]["BirthdaySeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["生年元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["生年月日"].ToString());

                        // Seqが無かったら採番する
                        if (CDbSeito.pTable.Rows[e.RowIndex]["Seq"].ToString() == "")
                        {
                            // A new graduate row without Seq gets the value from
                            // ClsTblSotugyo.GetMaxNo plus the number of Seqs already assigned on
                            // this form. For example, if GetMaxNo returns 40, the first such row
                            // gets 40 and the second gets 41.
                            var cSotu = new ClsTblSotugyo();
                            cSotu.PpConStr = "Data Source = " + StaticDB.DBPathName;

                            CDbSeito.pTable.Rows[e.RowIndex]["Seq"] = cSotu.GetMaxNo() + LngSotuSaibankaisuu;
                            // The counter lives as long as the form and is never reset, including
                            // after CmdEXE writes.
                            LngSotuSaibankaisuu = LngSotuSaibankaisuu + 1;
                        }
                    }

                    if (_IntDataType == 3) // 退学休学台帳
                    {
                        var StrYuiDouble = "";
                        // 年度区分 plus "/04/01", read with the 年度 era, gives a date in that 年度. If
                        // the conversion result is empty, NendoSeireki is set to "" instead of
                        // calling FncSeirekiNendo.
                        StrYuiDouble = ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["年度元号"].ToString(), CDbSeito.pTable.Rows[e.RowIndex]["年度区分"].ToString() + "/04/01");
                        if (StrYuiDouble != "")
                            CDbSeito.pTable.Rows[e.RowIndex]["NendoSeireki"] = cUtil.FncSeirekiNendo(StrYuiDouble);
                        else
                            CDbSeito.pTable.Rows[e.RowIndex]["NendoSeireki"] = "";

                        // Each of the 受付, 休学開始, 休学終了, 許可 and 異動 pairs of era and date is stored
                        // again as a 西暦 value in its hidden column.
                        CDbSeito.pTable.Rows[e.RowIndex]["UketukeSeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["受付元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["受付年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["KyugakuStSeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["休学開始元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["休学開始年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["KyugakuEdSeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["休学終了元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["休学終了年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["KyokaSeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["許可元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["許可年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["IdoSeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["異動元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["異動年月日"].ToString());
                    }

                    if (_IntDataType == 4) // 転入転出台帳
                    {
                        var StrYuiDouble = "";
                        // Same 年度 rule as type 3. The 西暦 date columns of this table are named
                        // Seireki followed by the event (Uketuke, Kyoka, Ido).
                        StrYuiDouble = ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["年度元号"].ToString(), CDbSeito.pTable.Rows[e.RowIndex]["年度区分"].ToString() + "/04/01");
                        if (StrYuiDouble != "")
                            CDbSeito.pTable.Rows[e.RowIndex]["NendoSeireki"] = cUtil.FncSeirekiNendo(StrYuiDouble);
                        else
                            CDbSeito.pTable.Rows[e.RowIndex]["NendoSeireki"] = "";

                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiUketuke"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["受付元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["受付年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiKyoka"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["許可元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["許可年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiIdo"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["異動元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["異動年月日"].ToString());
                    }

                    if (_IntDataType == 5) //生徒台帳（組別）
                    {
                        // Same derivation as type 1. The type 5 aliases carry the same names, so
                        // the same column lookups work even though the positions differ.
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiBirthDay"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["生元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["生年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiSotugyoYear"] =
                            cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["卒業元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["卒業年度"] + "/04/01"));
                        CDbSeito.pTable.Rows[e.RowIndex]["SeirekiNyugakuNen"] =
                            cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["入学元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["入学年度"] + "/04/01"));
                    }

                    // -----> 2007/10/10
                    if (_IntDataType == 7) // 転退台帳
                    {
                        // 2011/12/12 "転退年度"の値が存在しない場合NULLを入れない
                        var StrYuiDouble = "";
                        // The 転退年度 goes through the same "/04/01" step as the other year-only
                        // fields.
                        StrYuiDouble = ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["転年元号"].ToString(), CDbSeito.pTable.Rows[e.RowIndex]["転退年度"].ToString() + "/04/01");
                        if (StrYuiDouble != "")
                            CDbSeito.pTable.Rows[e.RowIndex]["TentaiNendoSeireki"] = cUtil.FncSeirekiNendo(StrYuiDouble);
                        else
                            CDbSeito.pTable.Rows[e.RowIndex]["TentaiNendoSeireki"] = "";

                        CDbSeito.pTable.Rows[e.RowIndex]["BirthdaySeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["生元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["生年月日"].ToString());
                        CDbSeito.pTable.Rows[e.RowIndex]["TentaiSeireki"] =
                            ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[e.RowIndex]["転退元号"].ToString(),
                                CDbSeito.pTable.Rows[e.RowIndex]["転退年月日"].ToString());
                    }
                    // <----- 2007/10/10

                    // Dbの列を数値型の列に文字列を入れるのに入力時点で型を合わせ。
                    // そこを合わせておかないと登録時にエラーになる。

                    for (var i = 0; i <= CDbSeito.pTable.Columns.Count - 1; i++)
                    {
                        // This runs after the derived columns are set, so a derived value left
                        // empty or null is also covered. A null in an Int64 column becomes 0, and
                        // a null in any other column becomes "".
                        if (CDbSeito.pTable.Rows[e.RowIndex][i] == DBNull.Value)
                        {
                            if (CDbSeito.pTable.Columns[i].DataType.ToString() == "System.Int64")
                                CDbSeito.pTable.Rows[e.RowIndex][i] = 0;
                            else
                                CDbSeito.pTable.Rows[e.RowIndex][i] = "";
                        }
                    }
                }
            }
        }

        //--------------
        // 生徒台帳登録
        //--------------
        private void SubSeitoTouroku()
        {
            // Writes the student register row by row through ClsTblSeito. Added or modified rows
            // are copied field by field from the aliased columns and passed to DataUpdate; deleted
            // rows are passed to DataDelete using only their code.
            for (var i = 0; i <= CDbSeito.pTable.Rows.Count - 1; i++)
            {
                if (CDbSeito.pTable.Rows[i].RowState == DataRowState.Added ||
                    CDbSeito.pTable.Rows[i].RowState == DataRowState.Modified)
                {
                    var cD04 = new ClsTblSeito();

                    cD04.PpConStr = "Data Source = " + StaticDB.DBPathName;
                    
                    cD04.Pp01SeitoCode = CDbSeito.pTable.Rows[i]["生徒CD"].ToString();
                    cD04.Pp02GakusekiNo = CDbSeito.pTable.Rows[i]["学籍CD"].ToString();
                    cD04.Pp03Gakka = CDbSeito.pTable.Rows[i]["学科"].ToString();
                    cD04.Pp04Gakunen = CDbSeito.pTable.Rows[i]["学年"].ToString();
                    cD04.Pp05Class = CDbSeito.pTable.Rows[i]["組"].ToString();
                    cD04.Pp06SakuinNo = CDbSeito.pTable.Rows[i]["SakuinNo"].ToString();

                    //' 2010/08/13 数値でない場合は0を挿入するようにした。
                    // 20060222 #6956 ぶち込みのときにエラーが出ないように

                    try
                    {
                        // 出席番号 text that is not a whole number, empty text included, is stored as
                        // 0 instead of stopping the loop.
                        cD04.Pp07SyssekiNoo = long.Parse(CDbSeito.pTable.Rows[i]["出席番号"].ToString());
                    }
                    catch (Exception)
                    {
                        cD04.Pp07SyssekiNoo = 0;
                    }

                    cD04.Pp08Name = CDbSeito.pTable.Rows[i]["氏名"].ToString();
                    cD04.Pp09NameKana = CDbSeito.pTable.Rows[i]["ふりがな"].ToString();
                    cD04.Pp10Seibetu = CDbSeito.pTable.Rows[i]["性別"].ToString();
                    cD04.Pp11GengoBirthDay = CDbSeito.pTable.Rows[i]["生元号"].ToString();
                    // The birth date text goes through fncDateFmt before it is stored.
                    cD04.Pp11BirthDay = cUtil.fncDateFmt(CDbSeito.pTable.Rows[i]["生年月日"].ToString());
                        // 2010/08/09 生年月日を強制的に日付にする

                    string s1;
                    s1 = ClsUtility.FncWaToSe600(CDbSeito.pTable.Rows[i]["生元号"].ToString(),
                        cUtil.fncDateFmt(CDbSeito.pTable.Rows[i]["生年月日"].ToString())); // 2010/08/09

                    cD04.Pp12Nenrei = CDbSeito.pTable.Rows[i]["年齢"].ToString();
                    cD04.Pp13ZaigakuCD = CDbSeito.pTable.Rows[i]["在学区分"].ToString();
                    cD04.Pp14NyugakuNenGengo = CDbSeito.pTable.Rows[i]["入学元号"].ToString();
                    cD04.Pp14NyugakuNen = CDbSeito.pTable.Rows[i]["入学年度"].ToString();
                    cD04.Pp15SotugyoGengo = CDbSeito.pTable.Rows[i]["卒業元号"].ToString();
                    cD04.Pp16SotugyoNen = CDbSeito.pTable.Rows[i]["卒業年度"].ToString();
                    cD04.Pp17Syussinkou = CDbSeito.pTable.Rows[i]["出身校"].ToString();
                    cD04.Pp18BrotherCD = CDbSeito.pTable.Rows[i]["兄弟"].ToString();
                    cD04.Pp19TugakuType = CDbSeito.pTable.Rows[i]["通学方法"].ToString();
                    cD04.Pp20BycicleNo = CDbSeito.pTable.Rows[i]["自転車番号"].ToString();
                    cD04.Pp21ParentName = CDbSeito.pTable.Rows[i]["保護者氏名"].ToString();
                    cD04.Pp22ParentNamekana = CDbSeito.pTable.Rows[i]["保護者ふりがな"].ToString();
                    cD04.Pp23PostNo = CDbSeito.pTable.Rows[i]["〒"].ToString();
                    cD04.Pp24ParentAddress = CDbSeito.pTable.Rows[i]["住所"].ToString();
                    cD04.Pp25Tel = CDbSeito.pTable.Rows[i]["電話番号"].ToString();
                    cD04.Pp26Place = CDbSeito.pTable.Rows[i]["ＰＴＡ地区"].ToString();
                    cD04.Pp27GesyukuPostNo = CDbSeito.pTable.Rows[i]["下宿　〒"].ToString();
                    cD04.Pp28GesyukuAddress = CDbSeito.pTable.Rows[i]["下宿住所"].ToString();
                    cD04.Pp29GesyukuTel = CDbSeito.pTable.Rows[i]["下宿電話"].ToString();
                    cD04.Pp30Tekiyo = CDbSeito.pTable.Rows[i]["Tekiyo"].ToString();
                    cD04.Pp31TentaiWareki = CDbSeito.pTable.Rows[i]["TentaiWareki"].ToString();
                    cD04.Pp31TentaiYMD = CDbSeito.pTable.Rows[i]["TentaiYMD"].ToString();
                    cD04.Pp32TentaiNendoWareki = CDbSeito.pTable.Rows[i]["TentaiNendoWareki"].ToString();
                    cD04.Pp32TentaiNendo = CDbSeito.pTable.Rows[i]["TentaiNendo"].ToString();
                    cD04.Pp33SyusyokuSingakuSaki = CDbSeito.pTable.Rows[i]["SyusyokuSingakuSaki"].ToString();

                    try
                    {
                        // SyosyoNo follows the same rule: text that does not parse is stored as 0.
                        cD04.Pp34SyosyoNo = long.Parse(CDbSeito.pTable.Rows[i]["SyosyoNo"].ToString());
                    }
                    catch (Exception)
                    {
                        cD04.Pp34SyosyoNo = 0;
                    }

                    cD04.Pp47SogyoKo = CDbSeito.pTable.Rows[i]["SogyoKo"].ToString();
                    cD04.Pp53SeirekiTentaiYMD = CDbSeito.pTable.Rows[i]["TentaiYMDSeireki"].ToString();
                    cD04.Pp54SeirekiTentaiNendo = CDbSeito.pTable.Rows[i]["TentaiNendoSeireki"].ToString();

                    cD04.Pp35NewClass = CDbSeito.pTable.Rows[i]["NewClass"].ToString();
                    cD04.Pp36Tannin = CDbSeito.pTable.Rows[i]["Tannin"].ToString();
                    cD04.Pp37MeihyoHead = CDbSeito.pTable.Rows[i]["MeihyoHead"].ToString();
                    cD04.Pp38NenKumi = CDbSeito.pTable.Rows[i]["NenKumi"].ToString();
                    cD04.Pp29KumiNo = CDbSeito.pTable.Rows[i]["KumiNo"].ToString();
                    cD04.Pp40No = CDbSeito.pTable.Rows[i]["No"].ToString();
                    cD04.Pp41Flag = CDbSeito.pTable.Rows[i]["Flag"].ToString();
                    cD04.Pp42Dot = CDbSeito.pTable.Rows[i]["Dot"].ToString();
                    cD04.Pp43Gengo2 = CDbSeito.pTable.Rows[i]["Gengo2"].ToString();

                    var clsKBDB = new ClsKihonDB();
                    // The 学科 code is looked up from the 学科 name through ClsKihonDB, not read from
                    // the row's GakkaCD column.
                    cD04.Pp44GakkaCD = clsKBDB.RetGakkaCD(CDbSeito.pTable.Rows[i]["学科"].ToString());

                    cD04.Pp45ClassCD = CDbSeito.pTable.Rows[i]["ClassCD"].ToString();
                    // "男" gives sex code "1", "女" gives "2", and any other text gives "".
                    if (CDbSeito.pTable.Rows[i]["性別"].ToString() == "男")
                        cD04.Pp46SexCD = "1";
                    else if (CDbSeito.pTable.Rows[i]["性別"].ToString() == "女")
                        cD04.Pp46SexCD = "2";
                    else
                        cD04.Pp46SexCD = "";

                    cD04.Pp49GengoSotugyo = "";
                    cD04.Pp50SeirekiBirthday = "";
                    cD04.Pp51SeirekiSotugyoYear = "";
                    cD04.Pp52SeirekiNyugakuNen = "";

                    cD04.DataUpdate();
                }

                // A row can be in only one state, so at most one of the two blocks runs for it. A
                // deleted row still sits in Rows until its changes are accepted.
                if (CDbSeito.pTable.Rows[i].RowState == DataRowState.Deleted)
                {
                    var cD04 = new ClsTblSeito();

                    cD04.PpConStr = "Data Source = " + StaticDB.DBPathName;

                    // A deleted row's current values can no longer be read, so its key is taken
                    // from the Original version.
                    cD04.Pp01SeitoCode = CDbSeito.pTable.Rows[i]["生徒CD", DataRowVersion.Original].ToString();

                    cD04.DataDelete();
                }
            }
        }

        // DataGridViewが入力モードになった時
        private void Dgv1_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            // The grid reuses one text box for editing, so casing is set for every cell: Upper
            // only on the listed era columns and Normal elsewhere. Without the Normal branch,
            // Upper would carry over to later cells.
            if (e.Control is DataGridViewTextBoxEditingControl)
            {
                var Dgv = (DataGridView)sender;
                var tb = (DataGridViewTextBoxEditingControl)e.Control;

                // 入力文字を強制大文字入力に

                if (_IntDataType == 1) // 生徒台帳
                {
                    // 5, 13 and 15 are the birth, 入学 and 卒業 元号 columns of type 1.
                    if (Dgv.CurrentCell.OwningColumn.Index == 5 || Dgv.CurrentCell.OwningColumn.Index == 13 ||
                        Dgv.CurrentCell.OwningColumn.Index == 15)
                        tb.CharacterCasing = CharacterCasing.Upper;
                    else
                        tb.CharacterCasing = CharacterCasing.Normal;
                }

                if (_IntDataType == 2) // 卒業台帳
                {
                    // 0 and 7 are the 卒業元号 and 生年元号 columns of type 2.
                    if (Dgv.CurrentCell.OwningColumn.Index == 0 || Dgv.CurrentCell.OwningColumn.Index == 7)
                        tb.CharacterCasing = CharacterCasing.Upper;
                    else
                        tb.CharacterCasing = CharacterCasing.Normal;
                }

                if (_IntDataType == 3) // 退学休学台帳
                {
                    // Every 元号 column of type 3 (年度, 受付, 休学開始, 休学終了, 許可, 異動) is forced to upper
                    // case.
                    if (Dgv.CurrentCell.OwningColumn.Index == 0 || Dgv.CurrentCell.OwningColumn.Index == 4 ||
                        Dgv.CurrentCell.OwningColumn.Index == 15 || Dgv.CurrentCell.OwningColumn.Index == 17 ||
                        Dgv.CurrentCell.OwningColumn.Index == 19 || Dgv.CurrentCell.OwningColumn.Index == 21)
                        tb.CharacterCasing = CharacterCasing.Upper;
                    else
                        tb.CharacterCasing = CharacterCasing.Normal;
                }

                if (_IntDataType == 4) // 転入台帳・転出台帳
                {
                    // The 年度, 受付, 許可 and 異動 元号 columns of type 4.
                    if (Dgv.CurrentCell.OwningColumn.Index == 0 || Dgv.CurrentCell.OwningColumn.Index == 4 ||
                        Dgv.CurrentCell.OwningColumn.Index == 19 || Dgv.CurrentCell.OwningColumn.Index == 21)
                        tb.CharacterCasing = CharacterCasing.Upper;
                    else
                        tb.CharacterCasing = CharacterCasing.Normal;
                }

                if (_IntDataType == 5) // 生徒台帳
                {
                    // 5, 14 and 16 are the same three 元号 columns as in type 1, one place further
                    // right because of 組名.
                    if (Dgv.CurrentCell.OwningColumn.Index == 5 || Dgv.CurrentCell.OwningColumn.Index == 14 ||
                        Dgv.CurrentCell.OwningColumn.Index == 16)
                        tb.CharacterCasing = CharacterCasing.Upper;
                    else
                        tb.CharacterCasing = CharacterCasing.Normal;
                }

                // -----> 2007/10/10
                if (_IntDataType == 7) // 転退台帳
                {
                    // 6, 12 and 14 are the 生元号, 転退元号 and 転年元号 columns of type 7.
                    if (Dgv.CurrentCell.OwningColumn.Index == 6 || Dgv.CurrentCell.OwningColumn.Index == 12 ||
                        Dgv.CurrentCell.OwningColumn.Index == 14)
                        tb.CharacterCasing = CharacterCasing.Upper;
                    else
                        tb.CharacterCasing = CharacterCasing.Normal;
                }

                // <----- 2007/10/10
            }
        }

        // 列値が変更されたとき     
        private void Dgv1_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            // Normalizes typed values as soon as they change. Each assignment back into a cell
            // raises this event again for that cell.
            if (_IntDataType == 1) //生徒台帳
            {
                if (e.ColumnIndex == 6)
                { // 生年月日
                    // 生年月日 is rewritten in the form returned by fncDateFmt.
                    Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value =
                        cUtil.fncDateFmt(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString());
                }

                // When the era plus date text parses as a date, 年齢 (column 7) is set to the age as
                // of today from the converted birth date; otherwise 年齢 is set to 0.
                if (e.ColumnIndex == 5 || e.ColumnIndex == 6)
                {
                    // 生年月日
                    var Day = Dgv1.Rows[e.RowIndex].Cells[5].Value.ToString() + Dgv1.Rows[e.RowIndex].Cells[6].Value.ToString();
                    if (DateTime.TryParse(Day, out var FoO))
                        Dgv1.Rows[e.RowIndex].Cells[7].Value =
                            cUtil.fncNenreiCal(DateTime.Today.ToString("yyyy/MM/dd"),
                                ClsUtility.FncWaToSe600(Dgv1.Rows[e.RowIndex].Cells[5].Value.ToString(),
                                    Dgv1.Rows[e.RowIndex].Cells[6].Value.ToString()));
                    else
                        Dgv1.Rows[e.RowIndex].Cells[7].Value = 0;
                }

                // 入学年度 and 卒業年度 must be whole numbers. For example, "5" becomes "05", "123" stays
                // "123", and "abc" becomes "".
                if (e.ColumnIndex == 14 || e.ColumnIndex == 16)
                {
                    //入学年度や卒業年度に数値以外が入力された時に年度欄を空に設定する
                    if (!int.TryParse(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString(), out var FoO))
                        Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = "";
                    else
                        Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value = FoO.ToString("00");
                }
            }

            if (_IntDataType == 2) // 卒業台帳
            {
                // Null cells are skipped, so clearing a date leaves it null instead of formatting
                // empty text.
                if (e.ColumnIndex == 1 || e.ColumnIndex == 8)
                {
                    // 卒業年月日・生年月日
                    if (!(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == DBNull.Value))
                        Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value =
                            cUtil.fncDateFmt(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString());
                }
            }

            if (_IntDataType == 3) // 退学休学台帳
            {
                // Formats the 受付, 休学開始, 休学終了, 許可 and 異動 dates of type 3; the casing handler uses
                // the neighbouring columns for their 元号.
                if (e.ColumnIndex == 5 || e.ColumnIndex == 16 || e.ColumnIndex == 18 || e.ColumnIndex == 20 ||
                    e.ColumnIndex == 22)
                {
                    // 受付年月日 休学開始年月日 休学終了年月日 許可年月日 異動年月日
                    if (!(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == DBNull.Value))
                        Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value =
                            cUtil.fncDateFmt(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString());
                }
            }

            if (_IntDataType == 4) // 転入転出台帳
            {
                // Formats the 受付, 許可 and 異動 dates of type 4.
                if (e.ColumnIndex == 5 || e.ColumnIndex == 20 || e.ColumnIndex == 22)
                {
                    // 受付年月日 許可年月日 異動年月日
                    if (!(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value == DBNull.Value))
                        Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value =
                            cUtil.fncDateFmt(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString());
                }
            }

            // --> 2007/10/10
            if (_IntDataType == 7) // 転退台帳
                if (e.ColumnIndex == 7 || e.ColumnIndex == 13)
                    // 生年月日 転退年月日
                    Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value =
                        cUtil.fncDateFmt(Dgv1.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString()); // <--
        }

        // セル変更イベント
        // 修正日：2011/09/05
        // 修正理由：普通の表編集時も適応されてしまうのでrunningUpdateを参照しないよう修正
        private void Dgv1_CheckedChanged(object sender, EventArgs e)
        {
            // Fills a column: when more than one cell is selected, the current cell's value is
            // copied into every other selected text cell in the same column. For example, with 学年
            // selected on rows 2 to 5 and the current cell on row 2 holding 3, rows 3 to 5 get 3.
            if (Dgv1.SelectedCells.Count <= 1) //Ctrlを押してなかった時、選択セル数は１
                return;

            // Runs only when the current cell is a text cell; cells of any other kind, whether
            // current or selected, are never filled.
            if (!(Dgv1.CurrentCell is DataGridViewTextBoxCell)) return;

            Dgv1.CellValueChanged -= Dgv1_CheckedChanged;

            // The inner test keeps cells in the current column except the current cell itself.
            // Each assignment raises CellValueChanged, so the date and year normalization also
            // runs on every filled cell.
            foreach (DataGridViewCell c in Dgv1.SelectedCells)
                if (c is DataGridViewTextBoxCell)
                    if (c.ColumnIndex == Dgv1.CurrentCell.ColumnIndex) //同じ列選んだ時
                        if (c.ColumnIndex != Dgv1.CurrentCell.ColumnIndex ||
                            c.RowIndex != Dgv1.CurrentCell.RowIndex) //でも自分じゃない先とき
                            c.Value = Dgv1.CurrentCell.Value;

            Dgv1.CellValueChanged += Dgv1_CheckedChanged;
        }

        //--->2006/11/07 #6534
        // 組名一括更新ボタン
        private void button1_Click_1(object sender, EventArgs e)
        {
            // Refreshes 組名 from ClassMaster for every grid row by looking up each row's 組. This is
            // done only for the 通信制 course.
            if (ClsGlobalVar._course != "通信制")
            {
                return;
            }

            using (var cn = new SQLiteConnection())
            {
                cn.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                cn.Open();
                // StrSql is replaced here, so afterwards it holds the ClassMaster query rather
                // than the register query.
                StrSql = "select * from ClassMaster";
                CDbWk = new ClsDbSql2(StrSql);
                CDbWk.pConn = cn;
                CDbWk.read();

                var dtClassMst = CDbWk.pTable.Copy();
                // The map runs from ClassMaster ID to Class. Dictionary.Add throws on a repeated
                // ID, and this loop has no try around it.
                var clsMaster = new Dictionary<string, string>();
                for (var ie = 0; ie <= dtClassMst.Rows.Count - 1; ie++)
                    clsMaster.Add(dtClassMst.Rows[ie]["ID"].ToString(), dtClassMst.Rows[ie]["Class"].ToString());

                var IntRow = 0;

                // Dgvの行数分ループ
                while (IntRow < Dgv1.Rows.Count)
                {
                    // A 組 missing from the map, a null cell such as the trailing new row's, or a
                    // grid with no 組名 column (any layout but type 5) leads to the catch. It then
                    // tries to blank 組名 and ignores a second failure.
                    try
                    {
                        // For example, a ClassMaster row with ID 2 and Class B sets 組名 to B on
                        // every row whose 組 is 2.
                        Dgv1["組名", IntRow].Value = clsMaster[Dgv1.Rows[IntRow].Cells["組"].Value.ToString()];
                    }
                    catch (Exception)
                    {
                        try
                        {
                            Dgv1["組名", IntRow].Value = "";
                        }
                        catch (Exception)
                        {
                        }
                    }

                    IntRow = IntRow + 1;
                }

                // Clearing and restoring the current cell leaves it and enters it again, which
                // runs Dgv1_CellEnter for that cell once more, including any picker it opens.
                var cc = Dgv1.CurrentCell;
                Dgv1.CurrentCell = null;
                Dgv1.CurrentCell = cc;
            }
        }

        // 先頭行へ
        private void CmdFirstRow_Click(object sender, EventArgs e)
        {
            // With nothing bound there is no position to move from.
            if (_bindingSource.Current == null) return;

            var currRow = (DataRowView)_bindingSource.Current;
            // An uncommitted new row is cancelled before the move, so the blank row is discarded
            // instead of committed.
            if (currRow.Row.RowState == DataRowState.Detached)
            {
                _bindingSource.CancelEdit();
            }

            // Every move raises CurrentChanged, which refreshes the counter label.
            _bindingSource.MoveFirst();
        }

        // ←
        private void CmdPre_Click(object sender, EventArgs e)
        {
            if (_bindingSource.Current == null) return;

            var currRow = (DataRowView)_bindingSource.Current;
            if (currRow.Row.RowState == DataRowState.Detached)
            {
                _bindingSource.CancelEdit();
            }

            // At the first row the position does not change.
            _bindingSource.MovePrevious();
        }

        // →
        private void CmdNext_Click(object sender, EventArgs e)
        {
            if (_bindingSource.Current == null) return;

            var currRow = (DataRowView)_bindingSource.Current;
            if (currRow.Row.RowState == DataRowState.Detached)
            {
                _bindingSource.CancelEdit();
            }

            // At the last row the position does not change.
            _bindingSource.MoveNext();
        }

        // 最終行へ
        private void CmdLastRow_Click(object sender, EventArgs e)
        {
            if (_bindingSource.Current == null) return;

            var currRow = (DataRowView)_bindingSource.Current;
            if (currRow.Row.RowState == DataRowState.Detached)
            {
                _bindingSource.CancelEdit();
            }

            // Goes to the last data row; the grid's new row is not part of the binding source's
            // count.
            _bindingSource.MoveLast();
        }

        private void label1_Click(object sender, EventArgs e)
        {
        }
    }
}
