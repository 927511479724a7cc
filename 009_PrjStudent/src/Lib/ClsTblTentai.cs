/*
 * Keeps one TentaiDaicyo record in private fields behind get/set properties, and writes, deletes
 * or reads it keyed by the numeric Seq column. DataUpdate and DataDelete each come in two forms:
 * one opens a connection from PpConStr, and the other takes an already open SQLiteConnection, so
 * several statements can share one connection. DataUpdate gives a record with an empty Seq the
 * next number, inserts a bare row when none exists, then rewrites every column along with the
 * western-calendar columns derived from the era fields. FncSeqValue normalizes _Seq before it is
 * placed unquoted in the SQL, so every operation other than numbering a new record needs _Seq to
 * hold integer text.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Globalization;

namespace PrjStudent.Lib
{
    /// <summary>
    /// Here the key is numbered by the class itself; once DataUpdate assigns it, the instance keeps
    /// that Seq, so a second DataUpdate changes the same row instead of creating another.
    /// </summary>
    class ClsTblTentai
    {
        #region クラス内Function

        /// <summary>
        /// 接続文字列のプロパティ
        /// </summary>
        public String PpConStr  { get { return _Conn ; } set { _Conn  = value; } }

        /// <summary>
        /// 正データの連番のプロパティ
        /// </summary>
        public String  Pp01Seq   { get {return _Seq   ; } set { _Seq    = value; } }

        /// <summary>
        /// 正データの生徒コードのプロパティ
        /// </summary>
        public String  Pp02SeitoCode   { get {return _SeitoCode   ; } set { _SeitoCode    = value; } }

        /// <summary>
        /// 正データの学籍Noのプロパティ
        /// </summary>
        public String  Pp03GasekiNo       { get {return _GakusekiNo        ; } set { _GakusekiNo         = value; } }

        /// <summary>
        /// 正データの学科のプロパティ
        /// </summary>
        public String  Pp04Gakka       { get {return _Gakka        ; } set { _Gakka         = value; } }

        /// <summary>
        /// 正データの学年のプロパティ
        /// </summary>
        public String  Pp05Gakunen      { get {return _Gakunen       ; } set { _Gakunen        = value; } }

        /// <summary>
        /// 正データのクラスのプロパティ
        /// </summary>
        public String  Pp06Class       { get {return _Class        ; } set { _Class         = value; } }

        /// <summary>
        /// 正データの氏名のプロパティ
        /// </summary>
        public String  Pp07Name         { get {return _Name         ; } set { _Name          = value; } }

        /// <summary>
        /// 正データのフリガナのプロパティ
        /// </summary>
        public String  Pp08NameKana     { get {return _NameKana     ; } set { _NameKana      = value; } }

        /// <summary>
        /// 正データの性別のプロパティ
        /// </summary>
        public String  Pp09Sex      { get {return _Sex      ; } set { _Sex       = value; } }

        /// <summary>
        /// 正データの誕生日の元号のプロパティ
        /// </summary>
        public String  Pp10BirthdayWareki{ get {return _BirthdayWareki; } set { _BirthdayWareki = value; } }

        /// <summary>
        /// 正データの誕生日のプロパティ
        /// </summary>
        public String Pp11Birthday     { get {return _Birthday   ; } set { _Birthday    = value; } }

        /// <summary>
        /// 正データの在学区分のプロパティ
        /// </summary>
        public String Pp12ZaigakuCD       { get {return _ZaigakuCD     ; } set { _ZaigakuCD       = value; } }

        /// <summary>
        /// 正データの保護者のプロパティ
        /// </summary>
        public String Pp13ParentName     { get {return _ParentName  ; } set { _ParentName   = value; } }


        /// <summary>
        /// 正データの保護者郵便番号のプロパティ
        /// </summary>
        public String Pp14PostNo { get { return _PostNo; } set { _PostNo = value; } }

        /// <summary>
        /// 正データの保護者住所のプロパティ
        /// </summary>
        public String Pp15ParentAddress { get { return _ParentAddress; } set { _ParentAddress = value; } }

        /// <summary>
        /// 正データの保護者電話番号のプロパティ
        /// </summary>
        public String Pp16Tel { get { return _Tel; } set { _Tel = value; } }

        /// <summary>
        /// 正データの摘要のプロパティ
        /// </summary>
        public String Pp17Tekiyo { get { return _Tekiyo; } set { _Tekiyo = value; } }

        /// <summary>
        /// 正データの転退　元号のプロパティ
        /// </summary>
        public String Pp18TentaiWareki { get { return _TentaiWareki; } set { _TentaiWareki = value; } }

        /// <summary>
        /// 正データの転退　月日のプロパティ
        /// </summary>
        public String Pp19TentaiYMD { get { return _TentaiYMD; } set { _TentaiYMD = value; } }

        /// <summary>
        /// 正データの転退　年度元号のプロパティ
        /// </summary>
        public String Pp20TentaiNendoWareki { get { return _TentaiNendoWareki; } set { _TentaiNendoWareki = value; } }

        /// <summary>
        /// 正データの転退　年度のプロパティ
        /// </summary>
        public String Pp21TentaiNendo { get { return _TentaiNendo; } set { _TentaiNendo = value; } }

        /// <summary>
        /// 正データのフラグのプロパティ
        /// </summary>
        public String Pp22Flag { get { return _Flag; } set { _Flag = value; } }

        /// <summary>
        /// 正データの転退　西暦年月日のプロパティ
        /// </summary>
        public String Pp23TentaiSeireki { get { return _TentaiSeireki; } set { _TentaiSeireki = value; } }

        /// <summary>
        /// 正データの転退　西暦年度のプロパティ
        /// </summary>
        public String Pp24TentaiNendoSeireki { get { return _TentaiNendoSeireki; } set { _TentaiNendoSeireki = value; } }

        /// <summary>
        /// 正データの誕生日の西暦年月日のプロパティ
        /// </summary>
        public String Pp25BirthdaySeireki { get { return _BirthdaySeireki; } set { _BirthdaySeireki = value; } }




        #endregion

        #region クラス内定数
        /// <summary>
        /// Backing fields, with strings starting as null; _Seq is both the key for every statement
        /// and, when empty, the sign that the record is new.
        /// </summary>
        String _Seq;
        String _SeitoCode;
        String _GakusekiNo;
        string _Gakka;
        String _Gakunen;
        String _Class;
        String _Name;
        String _NameKana;
        String _Sex;
        String _BirthdayWareki;
        String _Birthday;
        String _ZaigakuCD;
        String _ParentName;
        String _PostNo;
        String _ParentAddress;
        String _Tel;
        String _Tekiyo;
        String _TentaiWareki;
        String _TentaiYMD;
        String _TentaiNendoWareki;
        String _TentaiNendo;
        String _Flag;
        String _TentaiSeireki;
        String _TentaiNendoSeireki;
        String _BirthdaySeireki;

        /// <summary>
        /// Holds the newly numbered Seq; decimal represents the Int64 maximum plus one exactly
        /// before it is turned into text.
        /// </summary>
        decimal _MaxSeiriNo = 0;
      

        /// <summary>
        /// Stays empty until PpConStr is set; only the overloads without a connection parameter and
        /// Select use it.
        /// </summary>
        String _Conn = "";
        String _StrSql = "";
        ClsUtility cUtil = new ClsUtility();
        ClsDbSql2 _cDbW;

        #endregion
        #region 更新
        /// <summary>
        /// 更新処理
        /// </summary>
        public void DataUpdate()
        {

            // The connection opened here belongs to this call and is closed after the overload
            // below has run all its statements on it.
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();
                DataUpdate(cnn);
            }
        }

        /// <summary>
        /// 更新処理
        /// </summary>
        public void DataUpdate(SQLiteConnection cnn)
        {

            //新規の場合、Seqを採番する
            if (cUtil.FncNullRepStr(_Seq, "") == "")
            {
                // Numbering a new record starts from the largest Seq in the table; this branch
                // runs only when cUtil.FncNullRepStr gives back an empty string for _Seq.
                _StrSql = "select max(Seq) as mm from TentaiDaicyo";
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();
                // On an empty table, max() still returns one row, whose value is DBNull, so the
                // first record gets 1.
                if (_cDbW.pTable.Rows[0]["mm"] == DBNull.Value)
                {
                    _MaxSeiriNo = 1;
                }
                else
                {
                    // Otherwise the next number is max plus 1, so a largest Seq of 41 gives 42;
                    // Field<Int64> expects a 64-bit integer value and throws InvalidCastException
                    // for any other type.
                    _MaxSeiriNo = _cDbW.pTable.Rows[0].Field<Int64>("mm") + 1;
                }


                // Storing the number in _Seq makes the lookup, insert and update below all use it,
                // and keeps it for later calls on this instance.
                _Seq  = _MaxSeiriNo.ToString() ;
            }

            //あるかどうか捜す
            _StrSql = "select * from TentaiDaicyo where Seq=" + FncSeqValue();
            _cDbW = new ClsDbSql2(_StrSql);
            _cDbW.pConn = cnn;
            _cDbW.read();

            // A Seq supplied by the caller may not exist yet, so a row holding only Seq is
            // inserted first and the update below always has a row to change.
            if (_cDbW.pTable.Rows.Count == 0)
            {
                _StrSql = "insert into TentaiDaicyo(Seq) values(" + FncSeqValue() + ")";
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.ExecNone("");
            }

            // Every column, including SeitoCode, is overwritten from the fields, so fields that
            // were never set are passed to cUtil.FncAddCortStr as null.
            _StrSql =               "update TentaiDaicyo set";
            _StrSql = _StrSql + " SeitoCode =" + cUtil.FncAddCortStr(_SeitoCode);
            // The student number goes to a column named GasekiNo in this table.
            _StrSql = _StrSql + ",GasekiNo =" + cUtil.FncAddCortStr(_GakusekiNo);
            _StrSql = _StrSql + ",Gakka" + " =" + cUtil.FncAddCortStr(_Gakka);
            _StrSql = _StrSql + ",Gakunen" + "     =" + cUtil.FncAddCortStr(_Gakunen);
            _StrSql = _StrSql + ",Class" + "       =" + cUtil.FncAddCortStr(_Class);
            _StrSql = _StrSql + ",Name" + "        =" + cUtil.FncAddCortStr(_Name);
            _StrSql = _StrSql + ",NameKana" + "    =" + cUtil.FncAddCortStr(_NameKana);
            _StrSql = _StrSql + ",Sex" + "         =" + cUtil.FncAddCortStr(_Sex);
            _StrSql = _StrSql + ",BirthdayWareki" + "=" + cUtil.FncAddCortStr(_BirthdayWareki);
            _StrSql = _StrSql + ",Birthday" + "  =" + cUtil.FncAddCortStr(_Birthday);
            _StrSql = _StrSql + ",ZaigakuCD" + "       =" + cUtil.FncAddCortStr(_ZaigakuCD);
            _StrSql = _StrSql + ",ParentName" + "  =" + cUtil.FncAddCortStr(_ParentName);
            _StrSql = _StrSql + ",PostNo" + "  =" + cUtil.FncAddCortStr(_PostNo);
            _StrSql = _StrSql + ",ParentAddress" + "  =" + cUtil.FncAddCortStr(_ParentAddress);
            _StrSql = _StrSql + ",Tel" + "  =" + cUtil.FncAddCortStr(_Tel);
            _StrSql = _StrSql + ",Tekiyo" + "  =" + cUtil.FncAddCortStr(_Tekiyo);
            _StrSql = _StrSql + ",TentaiWareki" + "  =" + cUtil.FncAddCortStr(_TentaiWareki);
            _StrSql = _StrSql + ",TentaiYMD" + "  =" + cUtil.FncAddCortStr(_TentaiYMD);
            _StrSql = _StrSql + ",TentaiNendoWareki" + "  =" + cUtil.FncAddCortStr(_TentaiNendoWareki);
            _StrSql = _StrSql + ",TentaiNendo" + "  =" + cUtil.FncAddCortStr(_TentaiNendo);
            _StrSql = _StrSql + ",Flag" + "  =" + cUtil.FncAddCortStr(_Flag);
            // The Seireki columns are derived from the era fields on every update, and values set
            // through Pp23 to Pp25 are never read; the Nendo is padded to April 1 (a Nendo of "5"
            // becomes "5/04/01") before FncWaToSe600 and FncSeirekiNendo run.
            _StrSql = _StrSql + ",TentaiSeireki" + "  =" + 
                cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_TentaiWareki, _TentaiYMD));
            _StrSql = _StrSql + ",TentaiNendoSeireki" + "  =" +
                cUtil.FncAddCortStr(cUtil.FncSeirekiNendo(
                ClsUtility.FncWaToSe600(_TentaiNendoWareki, _TentaiNendo + "/04/01")));
            _StrSql = _StrSql + ",BirthdaySeireki" + "  =" +
                cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_BirthdayWareki, _Birthday));

            // Seq is written unquoted as normalized digits, the same text used by the lookup and
            // the insert.
            _StrSql = _StrSql + " where Seq =" + FncSeqValue();

            _cDbW = new ClsDbSql2(_StrSql);
            _cDbW.pConn = cnn;
            _cDbW.ExecNone("");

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
                DataDelete(cnn);
            }
        }
        /// <summary>
        /// 削除処理
        /// </summary>
        public void DataDelete(SQLiteConnection cnn)
        {
            // Deletes the rows with this Seq on the caller's connection; a null or non-numeric
            // _Seq throws inside FncSeqValue before any SQL runs.
            _StrSql = "delete from TentaiDaicyo";
            _StrSql = _StrSql + " where Seq =" + FncSeqValue();

            _cDbW = new ClsDbSql2(_StrSql);
            _cDbW.pConn = cnn;
            _cDbW.ExecNone("");
        }

        /// <summary>
        /// 連番を数値の文字列にする
        /// </summary>
        private string FncSeqValue()
        {
            // Trims _Seq, parses it as a 64-bit integer with the invariant culture and prints it
            // back, so " 007 " becomes "7"; a null value throws on Trim, and non-integer text
            // makes long.Parse throw FormatException.
            return long.Parse(_Seq.Trim(), CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
        }
        #endregion

        #region 読込
        /// <summary>
        /// 読み込み
        /// </summary>
        /// <returns></returns>
        public DataTable Select()
        {
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                // Reads the rows for this Seq and returns them as a DataTable without copying
                // anything into the fields; the connection is disposed as the method returns.
                _StrSql = "select * from TentaiDaicyo";
                _StrSql = _StrSql + " where Seq =" + FncSeqValue();
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();

                return _cDbW.pTable;
            }
        }
        #endregion
   }
}
