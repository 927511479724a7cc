/*
 * Keeps one student's record in private fields behind get/set properties, and writes, deletes or
 * reads it in the SeitoDaicyo table of a SQLite database whose connection string is set through
 * PpConStr. Each operation opens its own connection, builds SQL text keyed on _SeitoCode, and runs
 * it through a new ClsDbSql2 object that gets the open connection through pConn. DataUpdate
 * inserts or updates: it makes sure a row with the code exists, then overwrites every column from
 * the fields, deriving GakkaCD, SexCD and the western-calendar columns along the way. DataSelect
 * returns the matching rows as a DataTable and DataDelete removes them, so the caller must set the
 * student code before calling any of them.
 */
using System;
using System.Data;
using System.Data.SQLite;

namespace PrjStudent.Lib
{
    /// <summary>
    /// One instance stands for one student row; the fields hold whatever the caller last set, and
    /// nothing in this class loads them from the database, so DataSelect only hands back a table
    /// and leaves the properties untouched.
    /// </summary>
    class ClsTblSeito
    {
        #region クラス内Function

        /// <summary>
        /// 接続文字列のプロパティ
        /// </summary>
        public String PpConStr  { get { return _Conn ; } set { _Conn  = value; } }

        /// <summary>
        /// 正データの生徒コードのプロパティ
        /// </summary>
        public String  Pp01SeitoCode   { get {return _SeitoCode   ; } set { _SeitoCode    = value; } }

        /// <summary>
        /// 正データの学籍Noのプロパティ
        /// </summary>
        public String  Pp02GakusekiNo   { get {return _GakusekiNo   ; } set { _GakusekiNo    = value; } }

        /// <summary>
        /// 正データの学科のプロパティ
        /// </summary>
        public String  Pp03Gakka       { get {return _Gakka        ; } set { _Gakka         = value; } }

        /// <summary>
        /// 正データの学年のプロパティ
        /// </summary>
        public String  Pp04Gakunen      { get {return _Gakunen       ; } set { _Gakunen        = value; } }

        /// <summary>
        /// 正データのクラスのプロパティ
        /// </summary>
        public String  Pp05Class       { get {return _Class        ; } set { _Class         = value; } }

        /// <summary>
        /// 正データの索引Noのプロパティ
        /// </summary>
        public String Pp06SakuinNo     { get {return _SakuinNo      ; } set { _SakuinNo       = value; } }

        /// <summary>
        /// 正データの出席Noのプロパティ
        /// </summary>
        public long Pp07SyssekiNoo     { get {return _SyssekiNo      ; } set { _SyssekiNo       = value; } }

        /// <summary>
        /// 正データの氏名のプロパティ
        /// </summary>
        public String  Pp08Name         { get {return _Name         ; } set { _Name          = value; } }

        /// <summary>
        /// 正データのフリガナのプロパティ
        /// </summary>
        public String  Pp09NameKana     { get {return _NameKana     ; } set { _NameKana      = value; } }

        /// <summary>
        /// 正データの性別のプロパティ
        /// </summary>
        public String  Pp10Seibetu      { get {return _Seibetu      ; } set { _Seibetu       = value; } }

        /// <summary>
        /// 正データの元号生年月日のプロパティ
        /// </summary>
        public String  Pp11GengoBirthDay{ get {return _GengoBirthDay; } set { _GengoBirthDay = value; } }

        /// <summary>
        /// 正データの生年月日のプロパティ
        /// </summary>
        public String Pp11BirthDay     { get {return _BirthDay   ; } set { _BirthDay    = value; } }

        /// <summary>
        /// 正データの年令のプロパティ
        /// </summary>
        public String Pp12Nenrei       { get {return _Nenrei     ; } set { _Nenrei       = value; } }

        /// <summary>
        /// 正データの在学区分のプロパティ
        /// </summary>
        public String Pp13ZaigakuCD       { get {return _ZaigakuCD     ; } set { _ZaigakuCD       = value; } }

        /// <summary>
        /// 正データの入学年の元号のプロパティ
        /// </summary>
        public String  Pp14NyugakuNenGengo{ get {return _NyugakuNenGengo; } set { _NyugakuNenGengo = value; } }

        /// <summary>
        /// 正データの入学年のプロパティ
        /// </summary>
        public String  Pp14NyugakuNen    { get {return _NyugakuNen    ; } set { _NyugakuNen    = value; } }

        /// <summary>
        /// 正データの卒業年の元号のプロパティ
        /// </summary>
        public String  Pp15SotugyoGengo{ get {return _SotugyoGengo; } set { _SotugyoGengo = value; } }

        /// <summary>
        /// 正データの卒業年のプロパティ
        /// </summary>
        public String  Pp16SotugyoNen    { get {return _SotugyoNen    ; } set { _SotugyoNen    = value; } }

        /// <summary>
        /// 正データの出身校のプロパティ
        /// </summary>
        public String  Pp17Syussinkou   { get {return _Syussinkou   ; } set { _Syussinkou    = value; } }

        /// <summary>
        /// 正データの同胞番号のプロパティ
        /// </summary>
        public String  Pp18BrotherCD    { get {return _BrotherCD    ; } set { _BrotherCD     = value; } }

        /// <summary>
        /// 正データの通学種別のプロパティ
        /// </summary>
        public String  Pp19TugakuType   { get {return _TugakuType   ; } set { _TugakuType    = value; } }

        /// <summary>
        /// 正データの自転車番号のプロパティ
        /// </summary>
        public String Pp20BycicleNo    { get {return _BycicleNo ; } set { _BycicleNo = value; } }

        /// <summary>
        /// 正データの保護者のプロパティ
        /// </summary>
        public String Pp21ParentName     { get {return _ParentName  ; } set { _ParentName   = value; } }

        /// <summary>
        /// 正データの保護者のフリガナのプロパティ
        /// </summary>
        public String Pp22ParentNamekana { get { return _ParentNamekana; } set { _ParentNamekana = value; } }

        /// <summary>
        /// 正データの保護者郵便番号のプロパティ
        /// </summary>
        public String Pp23PostNo { get { return _PostNo; } set { _PostNo = value; } }

        /// <summary>
        /// 正データの保護者住所のプロパティ
        /// </summary>
        public String Pp24ParentAddress { get { return _ParentAddress; } set { _ParentAddress = value; } }

        /// <summary>
        /// 正データの保護者電話番号のプロパティ
        /// </summary>
        public String Pp25Tel { get { return _Tel; } set { _Tel = value; } }

        /// <summary>
        /// 正データのPlaceのプロパティ
        /// </summary>
        public String Pp26Place { get { return _Place; } set { _Place = value; } }

        /// <summary>
        /// 正データの下宿先郵便番号のプロパティ
        /// </summary>
        public String Pp27GesyukuPostNo { get { return _GesyukuPostNo; } set { _GesyukuPostNo = value; } }

        /// <summary>
        /// 正データの下宿先住所のプロパティ
        /// </summary>
        public String Pp28GesyukuAddress { get { return _GesyukuAddress; } set { _GesyukuAddress = value; } }

        /// <summary>
        /// 正データの下宿先電話番号のプロパティ
        /// </summary>
        public String Pp29GesyukuTel { get { return _GesyukuTel; } set { _GesyukuTel = value; } }

        /// <summary>
        /// 正データの摘要のプロパティ
        /// </summary>
        public String Pp30Tekiyo { get { return _Tekiyo; } set { _Tekiyo = value; } }

        /// <summary>
        /// 正データの転退　元号のプロパティ
        /// </summary>
        public String Pp31TentaiWareki { get { return _TentaiWareki; } set { _TentaiWareki = value; } }

        /// <summary>
        /// 正データの転退　月日のプロパティ
        /// </summary>
        public String Pp31TentaiYMD { get { return _TentaiYMD; } set { _TentaiYMD = value; } }

        /// <summary>
        /// 正データの転退　年度元号のプロパティ
        /// </summary>
        public String Pp32TentaiNendoWareki { get { return _TentaiNendoWareki; } set { _TentaiNendoWareki = value; } }

        /// <summary>
        /// 正データの転退　年度のプロパティ
        /// </summary>
        public String Pp32TentaiNendo { get { return _TentaiNendo; } set { _TentaiNendo = value; } }

        /// <summary>
        /// 正データの就職・進学先のプロパティ
        /// </summary>
        public String Pp33SyusyokuSingakuSaki { get { return _SyusyokuSingakuSaki; } set { _SyusyokuSingakuSaki = value; } }

        /// <summary>
        /// 正データの証書番号のプロパティ
        /// </summary>
        public long Pp34SyosyoNo { get { return _SyosyoNo; } set { _SyosyoNo = value; } }

        /// <summary>
        /// 正データの新クラスのプロパティ
        /// </summary>
        public String Pp35NewClass { get { return _NewClass; } set { _NewClass = value; } }

        /// <summary>
        /// 正データの担任のプロパティ
        /// </summary>
        public String Pp36Tannin { get { return _Tannin; } set { _Tannin = value; } }

        /// <summary>
        /// 正データの名票前のプロパティ
        /// </summary>
        public String Pp37MeihyoHead { get { return _MeihyoHead; } set { _MeihyoHead = value; } }

        /// <summary>
        /// 正データの年組のプロパティ
        /// </summary>
        public String Pp38NenKumi { get { return _NenKumi; } set { _NenKumi = value; } }

        /// <summary>
        /// 正データの組番号のプロパティ
        /// </summary>
        public String Pp29KumiNo { get { return _KumiNo; } set { _KumiNo = value; } }

        /// <summary>
        /// 正データのNoのプロパティ
        /// </summary>
        public String Pp40No { get { return _No; } set { _No = value; } }

        /// <summary>
        /// 正データのフラグのプロパティ
        /// </summary>
        public String Pp41Flag { get { return _Flag; } set { _Flag = value; } }

        /// <summary>
        /// 正データのDotのプロパティ
        /// </summary>
        public String Pp42Dot { get { return _Dot; } set { _Dot = value; } }

        /// <summary>
        /// 正データの元号2のプロパティ
        /// </summary>
        public String Pp43Gengo2 { get { return _Gengo2; } set { _Gengo2 = value; } }

        /// <summary>
        /// 正データの学科CDのプロパティ
        /// </summary>
        public String Pp44GakkaCD { get { return _GakkaCD; } set { _GakkaCD = value; } }

        /// <summary>
        /// 正データのクラスCDのプロパティ
        /// </summary>
        public String Pp45ClassCD { get { return _ClassCD; } set { _ClassCD = value; } }

        /// <summary>
        /// 正データの性別CDのプロパティ
        /// </summary>
        public String Pp46SexCD { get { return _SexCD; } set { _SexCD = value; } }

        /// <summary>
        /// 正データの卒業校のプロパティ
        /// </summary>
        public String Pp47SogyoKo { get { return _SogyoKo; } set { _SogyoKo = value; } }

        /// <summary>
        /// 正データの卒業元号のプロパティ
        /// </summary>
        public String Pp49GengoSotugyo { get { return _GengoSotugyo; } set { _GengoSotugyo = value; } }

        /// <summary>
        /// 正データの西暦生年月日のプロパティ
        /// </summary>
        public String Pp50SeirekiBirthday { get { return _SeirekiBirthday; } set { _SeirekiBirthday = value; } }

        /// <summary>
        /// 正データの西暦卒業年のプロパティ
        /// </summary>
        public String Pp51SeirekiSotugyoYear { get { return _SeirekiSotugyoYear; } set { _SeirekiSotugyoYear = value; } }

        /// <summary>
        /// 正データの西暦入学年のプロパティ
        /// </summary>
        public String Pp52SeirekiNyugakuNen { get { return _SeirekiNyugakuNen; } set { _SeirekiNyugakuNen = value; } }

        /// <summary>
        /// 正データの西暦転退年月日のプロパティ
        /// </summary>
        public String Pp53SeirekiTentaiYMD { get { return _SeirekiTentaiYMD; } set { _SeirekiTentaiYMD = value; } }

        /// <summary>
        /// 正データの西暦転退年度のプロパティ
        /// </summary>
        public String Pp54SeirekiTentaiNendo { get { return _SeirekiTentaiNendo; } set { _SeirekiTentaiNendo = value; } }
        
        /// <summary>
        /// 正データの旧氏名のプロパティ
        /// </summary>
        public string Pp55OldName { get; set; }


        #endregion

        #region クラス内定数
        /// <summary>
        /// Backing fields for the properties above; the string fields start as null, so any
        /// property the caller never sets reaches cUtil.FncAddCortStr in DataUpdate as null.
        /// </summary>
        String _SeitoCode;
        String _GakusekiNo;
        string _Gakka;
        String _Gakunen;
        String _Class;
        String _SakuinNo;
        /// <summary>
        /// Numeric columns are written into the SQL unquoted and start at 0, so an attendance
        /// number that was never set is stored as 0.
        /// </summary>
        long _SyssekiNo = 0;
        String _Name;
        String _NameKana;
        String _Seibetu;
        String _GengoBirthDay;
        String _BirthDay;
        String _Nenrei;
        String _ZaigakuCD;
        String _NyugakuNenGengo;
        String _NyugakuNen;
        String _SotugyoGengo;
        String _SotugyoNen;
        String _Syussinkou;
        String _BrotherCD;
        String _TugakuType;
        string _BycicleNo;
        String _ParentName;
        String _ParentNamekana;
        String _PostNo;
        String _ParentAddress;
        String _Tel;
        String _Place;
        String _GesyukuPostNo;
        String _GesyukuAddress;
        String _GesyukuTel;
        String _Tekiyo;
        String _TentaiWareki;
        String _TentaiYMD;
        String _TentaiNendoWareki;
        String _TentaiNendo;
        String _SyusyokuSingakuSaki;
        /// <summary>
        /// Written unquoted like _SyssekiNo; a certificate number that was never set stores 0.
        /// </summary>
        long _SyosyoNo = 0;
        String _NewClass;
        String _Tannin;
        String _MeihyoHead;
        String _NenKumi;
        String _KumiNo;
        String _No;
        String _Flag;
        String _Dot;
        String _Gengo2;
        /// <summary>
        /// DataUpdate overwrites this with a lookup based on _Gakka, so a value set through
        /// Pp44GakkaCD is never what gets stored.
        /// </summary>
        String _GakkaCD;
        String _ClassCD;
        String _SexCD;
        String _SogyoKo;
        String _GengoSotugyo;
        /// <summary>
        /// DataUpdate does not read these western-calendar fields; it recomputes the matching
        /// columns from the era fields on every call.
        /// </summary>
        String _SeirekiBirthday;
        string _SeirekiSotugyoYear;
        string _SeirekiNyugakuNen;
        string _SeirekiTentaiYMD;
        string _SeirekiTentaiNendo;

        /// <summary>
        /// Stays empty until PpConStr is set; each operation assigns it to a new SQLiteConnection
        /// before Open.
        /// </summary>
        String _Conn = "";
        /// <summary>
        /// Shared buffer for the statement being built; every operation overwrites it, so it only
        /// ever reflects the last SQL built.
        /// </summary>
        String _StrSql = "";
        ClsUtility cUtil = new ClsUtility();
        /// <summary>
        /// Replaced by a new ClsDbSql2 for every statement; after DataSelect it still refers to the
        /// object whose pTable was returned.
        /// </summary>
        ClsDbSql2 _cDbW;

        #endregion
        #region 更新
        /// <summary>
        /// 更新処理
        /// </summary>
        public void DataUpdate()
        {
            // Only an exact empty string stops here; a null code is not equal to "" and goes on to
            // run the queries.
            if (_SeitoCode== "")
            {
                return ;
            }

            // The connection lives only for this call and is disposed when the block ends, even if
            // a statement throws.
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                // Looks up the row for this student code first, to decide whether an insert is
                // needed before the update.
                _StrSql = "select * from SeitoDaicyo where SeitoCode=" + cUtil.FncAddCortStr(_SeitoCode);
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();

                // When no row matches, a row holding only SeitoCode is inserted so the single
                // update below has a row to change; an update that matches zero rows is not an
                // error in SQL, so without this step a new student would simply not be stored.
                if (_cDbW.pTable.Rows.Count == 0)
                {
                    _StrSql = "insert into SeitoDaicyo(SeitoCode) values(" + cUtil.FncAddCortStr(_SeitoCode) + ")";
                    _cDbW = new ClsDbSql2(_StrSql);
                    _cDbW.pConn = cnn;
                    _cDbW.ExecNone("");
                }

                // One statement rewrites every column from the fields, so a field left null or
                // empty replaces whatever the row held; each string value goes through
                // cUtil.FncAddCortStr before it is joined into the text.
                _StrSql =               "update SeitoDaicyo set";
                _StrSql = _StrSql+ " GakusekiNo =" + cUtil.FncAddCortStr(_GakusekiNo);
                _StrSql = _StrSql + ",Gakka" + " =" + cUtil.FncAddCortStr(_Gakka);
                _StrSql = _StrSql + ",Gakunen" + "     =" + cUtil.FncAddCortStr(_Gakunen);
                _StrSql = _StrSql + ",Class" + "       =" + cUtil.FncAddCortStr(_Class);
                _StrSql = _StrSql + ",SakuinNo" + "    =" + cUtil.FncAddCortStr(_SakuinNo);
                try
                {
                    // The attendance number is appended as plain digits without FncAddCortStr, to
                    // suit a numeric column; for example 12 gives ",SyssekiNo    =12".
                    _StrSql = _StrSql + ",SyssekiNo" + "    =" + _SyssekiNo.ToString();
                }
                catch (Exception)
                {
                    _StrSql = _StrSql + ",SyssekiNo" + "    =0";
                }
                _StrSql = _StrSql + ",Name" + "        =" + cUtil.FncAddCortStr(_Name);
                _StrSql = _StrSql + ",NameKana" + "    =" + cUtil.FncAddCortStr(_NameKana);
                // The class keeps the sex value in _Seibetu, but the table column is named Sex.
                _StrSql = _StrSql + ",Sex" + "         =" + cUtil.FncAddCortStr(_Seibetu);
                _StrSql = _StrSql + ",GengoBirthDay" + " =" + cUtil.FncAddCortStr(_GengoBirthDay);
                _StrSql = _StrSql + ",BirthDay"+ "  =" + cUtil.FncAddCortStr(_BirthDay);
                _StrSql = _StrSql + ",Nenrei" + "  =" + cUtil.FncAddCortStr(_Nenrei);
                _StrSql = _StrSql + ",ZaigakuCD" + "       =" + cUtil.FncAddCortStr(_ZaigakuCD);
                _StrSql = _StrSql + ",NyugakuNenGengo" + "       =" + cUtil.FncAddCortStr(_NyugakuNenGengo);
                _StrSql = _StrSql + ",NyugakuNen" + "  =" + cUtil.FncAddCortStr(_NyugakuNen);
                _StrSql = _StrSql + ",SotugyoGengo" + "       =" + cUtil.FncAddCortStr(_SotugyoGengo);
                _StrSql = _StrSql + ",SotugyoNen" + "  =" + cUtil.FncAddCortStr(_SotugyoNen);
                _StrSql = _StrSql + ",Syussinkou" + "  =" + cUtil.FncAddCortStr(_Syussinkou);
                _StrSql = _StrSql + ",BrotherCD" + "   =" + cUtil.FncAddCortStr(_BrotherCD);
                _StrSql = _StrSql + ",TugakuType" + "  =" + cUtil.FncAddCortStr(_TugakuType);
                _StrSql = _StrSql + ",BycicleNo" + "       =" + cUtil.FncAddCortStr(_BycicleNo);
                _StrSql = _StrSql + ",ParentName" + "  =" + cUtil.FncAddCortStr(_ParentName);
                _StrSql = _StrSql + ",ParentNamekana" + "  =" + cUtil.FncAddCortStr(_ParentNamekana);
                _StrSql = _StrSql + ",PostNo" + "  =" + cUtil.FncAddCortStr(_PostNo);
                _StrSql = _StrSql + ",ParentAddress" + "  =" + cUtil.FncAddCortStr(_ParentAddress);
                _StrSql = _StrSql + ",Tel" + "  =" + cUtil.FncAddCortStr(_Tel);
                _StrSql = _StrSql + ",Place" + "  =" + cUtil.FncAddCortStr(_Place);
                _StrSql = _StrSql + ",GesyukuPostNo" + "  =" + cUtil.FncAddCortStr(_GesyukuPostNo);
                _StrSql = _StrSql + ",GesyukuAddress" + "  =" + cUtil.FncAddCortStr(_GesyukuAddress);
                _StrSql = _StrSql + ",GesyukuTel" + "  =" + cUtil.FncAddCortStr(_GesyukuTel);
                // OldName is the only column taken from an auto-property rather than from a
                // backing field.
                _StrSql = _StrSql + ",OldName" + "  =" + cUtil.FncAddCortStr(this.Pp55OldName);
                _StrSql = _StrSql + ",Tekiyo" + "  =" + cUtil.FncAddCortStr(_Tekiyo);
                _StrSql = _StrSql + ",TentaiWareki" + "  =" + cUtil.FncAddCortStr(_TentaiWareki);
                _StrSql = _StrSql + ",TentaiYMD" + "  =" + cUtil.FncAddCortStr(_TentaiYMD);
                _StrSql = _StrSql + ",TentaiNendoWareki" + "  =" + cUtil.FncAddCortStr(_TentaiNendoWareki);
                _StrSql = _StrSql + ",TentaiNendo" + "  =" + cUtil.FncAddCortStr(_TentaiNendo);
                _StrSql = _StrSql + ",SyusyokuSingakuSaki" + "  =" + cUtil.FncAddCortStr(_SyusyokuSingakuSaki);
                try
                {
                    // The certificate number is written unquoted, in the same way as SyssekiNo.
                    _StrSql = _StrSql + ",SyosyoNo" + "    =" + _SyosyoNo.ToString();
                }
                catch (Exception)
                {
                    _StrSql = _StrSql + ",SyosyoNo" + "    =0";
                }

                _StrSql = _StrSql + ",NewClass" + "  =" + cUtil.FncAddCortStr(_NewClass);
                _StrSql = _StrSql + ",Tannin" + "  =" + cUtil.FncAddCortStr(_Tannin);
                _StrSql = _StrSql + ",MeihyoHead" + "  =" + cUtil.FncAddCortStr(_MeihyoHead);
                _StrSql = _StrSql + ",NenKumi" + "  =" + cUtil.FncAddCortStr(_NenKumi);
                _StrSql = _StrSql + ",KumiNo" + "  =" + cUtil.FncAddCortStr(_KumiNo);
                _StrSql = _StrSql + ",No" + "  =" + cUtil.FncAddCortStr(_No);
                _StrSql = _StrSql + ",Flag" + "  =" + cUtil.FncAddCortStr(_Flag);
                _StrSql = _StrSql + ",Dot" + "  =" + cUtil.FncAddCortStr(_Dot);
                _StrSql = _StrSql + ",Gengo2" + "  =" + cUtil.FncAddCortStr(_Gengo2);

                //OB学科CD
                ClsKihonDB KD =new ClsKihonDB ();
                // The department code is looked up from the department name through ClsKihonDB on
                // every update, and the result is stored back into _GakkaCD before it is written.
                _GakkaCD = KD.RetGakkaCD(_Gakka );
                _StrSql = _StrSql + ",GakkaCD"+ "  =" + cUtil.FncAddCortStr(_GakkaCD);


                //OBクラスCD
                _StrSql = _StrSql + ",ClassCD" + "  =" + cUtil.FncAddCortStr(_ClassCD);

                //OB性別CD
                if (_Seibetu == "男")
                {
                    // SexCD is derived here and _SexCD is ignored: "男" stores "1", and any other
                    // value, including null or empty, stores "2".
                    _StrSql = _StrSql + ",SexCD" + "  =" + cUtil.FncAddCortStr("1");
                }
                else
                {
                    _StrSql = _StrSql + ",SexCD" + "  =" + cUtil.FncAddCortStr("2");
                }

                _StrSql = _StrSql + ",SogyoKo" + "  =" + cUtil.FncAddCortStr(_SogyoKo);
                // The birth date's era and date text are converted by ClsUtility.FncWaToSe600, and
                // the result is quoted like the other strings.
                _StrSql = _StrSql + ",SeirekiBirthDay" + "  =" + 
                    cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_GengoBirthDay, _BirthDay));
                // Graduation and entrance years hold only a year, so "/04/01" is appended to make
                // a full date before conversion (a year of "3" becomes "3/04/01"); FncSeirekiNendo
                // then turns the converted date into the value that is stored.
                _StrSql = _StrSql + ",SeirekiSotugyoYear" + "  =" +
                   cUtil.FncAddCortStr(cUtil.FncSeirekiNendo( 
                        ClsUtility.FncWaToSe600(_SotugyoGengo,_SotugyoNen + "/04/01")));
                _StrSql = _StrSql + ",SeirekiNyugakuNen" + "  =" + 
                    cUtil.FncAddCortStr(cUtil.FncSeirekiNendo( 
                    ClsUtility.FncWaToSe600(_NyugakuNenGengo, _NyugakuNen + "/04/01")));
                // The Tentai date is converted in the same way as the birth date; its Nendo just
                // below uses the same April 1 padding as the graduation year.
                _StrSql = _StrSql + ",TentaiYMDSeireki" + "  =" + 
                    cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_TentaiWareki, _TentaiYMD));
                _StrSql = _StrSql + ",TentaiNendoSeireki" + "  =" +
                    cUtil.FncAddCortStr(cUtil.FncSeirekiNendo(
                    ClsUtility.FncWaToSe600(_TentaiNendoWareki, _TentaiNendo + "/04/01")));


                // The where clause uses the same code as the existence check, so the update
                // changes the row that was found or just inserted.
                _StrSql = _StrSql + " where SeitoCode =" + cUtil.FncAddCortStr(_SeitoCode)  ;

                // The update runs on the same open connection as the check and the insert, and
                // ExecNone is given an empty string argument.
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.ExecNone("");

             }

        }
        #endregion

        #region 削除
        /// <summary>
        /// 削除処理
        /// </summary>
        public void DataDelete()
        {

            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                // Unlike DataUpdate, there is no guard for an empty code; every row whose
                // SeitoCode equals the current _SeitoCode is deleted.
                _StrSql = "delete from SeitoDaicyo where SeitoCode=" + cUtil.FncAddCortStr(_SeitoCode);
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.ExecNone("");

            }
        }
        #endregion

        #region 読込
        /// <summary>
        /// 読み込み
        /// </summary>
        /// <returns></returns>
        public DataTable DataSelect()
        {
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                // Same lookup as the existence check in DataUpdate; the result is not copied into
                // this instance's fields.
                _StrSql = "select * from SeitoDaicyo where SeitoCode=" + cUtil.FncAddCortStr(_SeitoCode);
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();

                // Returns the DataTable that read() filled; the connection is disposed as control
                // leaves the using block, so the caller gets the table as read() left it.
                return _cDbW.pTable;
            }
        }
        #endregion
    }
}
