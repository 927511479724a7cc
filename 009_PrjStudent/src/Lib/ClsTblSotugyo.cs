/*
 * Holds one row of the Sotugyo table as settable properties and saves, deletes, reads or numbers
 * it through ClsDbSql2 over SQLite. Callers set PpConStr and the Pp properties, then call
 * DataUpdate, DataDelete or DataSelect, and each of these finds its row by the Seq column taken
 * from _Seq. DataUpdate draws a new Seq as max(Seq)+1 when _Seq has none, inserts a key-only row
 * if that Seq is absent, then rewrites all other columns in one update and returns the Seq it
 * used. The parameterless DataUpdate and DataDelete open their own connection from _Conn and hand
 * it to overloads that work on any connection the caller has already opened. The nendo and seireki
 * columns are derived from wareki date pairs during the update, not copied from properties.
 */
using System;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Data.SQLite;


namespace PrjStudent.Lib
{
    class ClsTblSotugyo
    {
        /// <summary>
        /// Connection string read by every method that opens its own SQLiteConnection; set it
        /// through PpConStr before calling them.
        /// </summary>
        private string _Conn = "";
        /// <summary>
        /// Scratch buffer for the statement being built; each method overwrites it, so after a call
        /// it holds the last SQL that method built.
        /// </summary>
        private string _StrSql = "";

        /// <summary>
        /// Key of the Sotugyo row, kept as text and turned into a SQL number by FncSqlNum;
        /// DataUpdate fills it in when FncNullRepStr gives "0" for it, so after a save it holds the
        /// key that was used.
        /// </summary>
        private string _Seq;
        private string _SeitoCode;
        private string _GakusekiNo;
        private string _SotugyoWareki;
        private string _SotugyoYMD;
        private string _NendoWareki;
        private string _Nendo;
        /// <summary>
        /// Written unquoted into the update through ToString, so the default 0 is stored when it is
        /// never set.
        /// </summary>
        private long _SyosyoNo;
        private string _Gakka;
        private string _Gakunen;
        private string _Class;
        /// <summary>
        /// Unlike _SyosyoNo, this long goes through FncAddCortStr when it is written in the update.
        /// </summary>
        private long _SyussekiNo;
        private string _Name;
        private string _NameKana;
        private string _Seibetu;
        private string _BirthWareki;
        private string _BirthYMD;
        private string _Yuubin;
        private string _RenrakuSaki;
        private string _Tel;
        private string _ShushokuSingaku;
        private string _Name2;
        private string _Flg;
        private string _SotugyoKyou;
        /// <summary>
        /// These back Pp22 to Pp24, but DataUpdate writes the matching columns from values it
        /// derives from the wareki pairs, not from these fields.
        /// </summary>
        private string _SeirekiSotugyoYMD;
        private string _SeirekiBirthday;
        private string _SeirekiNendo;

        /// <summary>
        /// Shared by DataUpdate and GetMaxNo; after either call it holds the most recent max+1, or
        /// 1 when the table had no Seq.
        /// </summary>
        private decimal _MaxSeiriNo;
        /// <summary>
        /// Replaced with a new ClsDbSql2 for each statement; pConn must be set on it before read or
        /// ExecNone runs.
        /// </summary>
        private ClsDbSql2 _cDbW;

        ClsUtility cUtil = new ClsUtility();

        /// <summary>
        /// Formats a numeric key with the invariant culture, so the current culture's decimal
        /// separator cannot change the SQL text. Example: " 12 " and "+12" both become "12", while
        /// "1,000" or "abc" throws FormatException and null throws ArgumentNullException, in each
        /// case before the statement is built.
        /// </summary>
        private static string FncSqlNum(string value)
        {
            return decimal.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
        }

        public ClsTblSotugyo() { }

        /// <summary>
        /// 接続
        /// </summary>
        public string PpConStr
        {
            get
            {
                return _Conn;
            }
            set
            {
                _Conn = value;
            }
        }
        /// <summary>
        /// 生徒コード
        /// </summary>
        public string Pp01SeitoCode
        {
            get
            {
                return _SeitoCode;
            }
            set
            {
                _SeitoCode = value;
            }
        }
        /// <summary>
        /// 学籍番号
        /// </summary>
        public string Pp02GakusekiNo
        {
            get
            {
                return _GakusekiNo;
            }
            set
            {
                _GakusekiNo = value;
            }
        }
        /// <summary>
        /// 卒業和暦
        /// </summary>
        public string Pp03SotugyoWareki
        {
            get
            {
                return _SotugyoWareki;
            }
            set
            {
                _SotugyoWareki=value;
            }
        }
        /// <summary>
        /// 卒業年月日
        /// </summary>
        public string Pp03SotugyoYMD
        {
            get
            {
                return _SotugyoYMD;
            }
            set
            {
                _SotugyoYMD=value;
            }
        }
        /// <summary>
        /// 卒業年度の和暦
        /// </summary>
        public string Pp04SotugyoNendoWareki
        {
            get
            {
                return _NendoWareki;
            }
            set
            {
                _NendoWareki=value;
            }
        }
        /// <summary>
        /// 卒業年度
        /// </summary>
        public string Pp04SotugyoNendo
        {
            get
            {
                return _Nendo;
            }
            set
            {
                _Nendo=value;
            }
        }
        /// <summary>
        /// 書類番号
        /// </summary>
        public long Pp05SyosyoNo
        {
            get
            {
                return _SyosyoNo;
            }
            set
            {
                _SyosyoNo=value;
            }
        }
        /// <summary>
        /// 学科
        /// </summary>
        public string Pp06Gakka
        {
            get
            {
                return _Gakka;
            }
            set
            {
                _Gakka = value;
            }
        }
        /// <summary>
        /// 学年
        /// </summary>
        public string Pp07Gakunen
        {
            get
            {
                return _Gakunen;
            }
            set
            {
                _Gakunen=value;
            }
        }
        /// <summary>
        /// クラス
        /// </summary>
        public string Pp08Class
        {
            get
            {
                return _Class;
            }
            set
            {
                _Class=value;
            }
        }
        /// <summary>
        /// 出席
        /// </summary>
        public long Pp09SyussekiNo
        {
            get
            {
                return _SyussekiNo;
            }
            set
            {
                _SyussekiNo = value;
            }
        }
        /// <summary>
        /// 氏名
        /// </summary>
        public string Pp10Name
        {
            get
            {
                return _Name;
            }
            set
            {
                _Name = value;
            }
        }
        /// <summary>
        /// 氏名フリガナ
        /// </summary>
        public string Pp11NameKana
        {
            get
            {
                return _NameKana;
            }
            set
            {
                _NameKana = value;
            }
        }
        /// <summary>
        /// 性別
        /// </summary>
        public string Pp12Sex
        {
            get
            {
                return _Seibetu;
            }
            set
            {
                _Seibetu = value;
            }
        }
        /// <summary>
        /// 生年月日和暦
        /// </summary>
        public string Pp13BirthdayWareki
        {
            get
            {
                return _BirthWareki;
            }
            set
            {
                _BirthWareki = value;
            }
        }
        /// <summary>
        /// 生年月日
        /// </summary>
        public string Pp13Birthday
        {
            get
            {
                return _BirthYMD;
            }
            set
            {
                _BirthYMD = value;
            }
        }
        /// <summary>
        /// 郵便番号
        /// </summary>
        public string Pp14PostNo
        {
            get
            {
                return _Yuubin;
            }
            set
            {
                _Yuubin = value;
            }
        }
        /// <summary>
        /// 連絡先
        /// </summary>
        public string Pp15RenrakuSaki
        {
            get
            {
                return _RenrakuSaki;
            }
            set
            {
                _RenrakuSaki = value;
            }
        }
        /// <summary>
        /// 電話番号
        /// </summary>
        public string Pp16Tel
        {
            get
            {
                return _Tel;
            }
            set
            {
                _Tel = value;
            }
        }
        /// <summary>
        /// 就職等進学先
        /// </summary>
        public string Pp17SyusyokuSingakuSaki
        {
            get
            {
                return _ShushokuSingaku;
            }
            set
            {
                _ShushokuSingaku = value;
            }
        }
        /// <summary>
        /// 氏名変更前氏名
        /// </summary>
        public string Pp18OldName
        {
            get
            {
                return _Name2;
            }
            set
            {
                _Name2 = value;
            }
        }
        /// <summary>
        /// フラグ
        /// </summary>
        public string Pp19Flag
        {
            get
            {
                return _Flg;
            }
            set
            {
                _Flg = value;
            }
        }
        /// <summary>
        /// 卒業考査
        /// </summary>
        public string Pp20Sotugyoko
        {
            get
            {
                return _SotugyoKyou;
            }
            set
            {
                _SotugyoKyou = value;
            }
        }
        /// <summary>
        /// 連番
        /// </summary>
        public string Pp21Seq
        {
            // Reading this after DataUpdate gives the key it used; setting it chooses the row for
            // DataDelete and DataSelect.
            get
            {
                return _Seq;
            }
            set
            {
                _Seq = value;
            }
        }
        /// <summary>
        /// 西暦卒業年月日
        /// </summary>
        public string Pp22SeirekiSotugyo
        {
            get
            {
                return _SeirekiSotugyoYMD;
            }
            set
            {
                _SeirekiSotugyoYMD = value;
            }
        }
        /// <summary>
        /// 西暦生年月日
        /// </summary>
        public string Pp23SeirekiBirthday
        {
            get
            {
                return _SeirekiBirthday;
            }
            set
            {
                _SeirekiBirthday = value;
            }
        }
        /// <summary>
        /// 西暦卒業年度
        /// </summary>
        public string Pp24SeirekiNendo
        {
            get
            {
                return _SeirekiNendo;
            }
            set
            {
                _SeirekiNendo = value;
            }
        }

        /// <summary>
        /// Opens a connection from _Conn for this one call and returns the overload's Seq; the
        /// using block disposes the connection even when a statement throws.
        /// </summary>
        public string DataUpdate()
        {
            string FncRtn;

            //------------------------------------------------------
            //  新規登録
            //------------------------------------------------------

            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                FncRtn = DataUpdate(cnn);

            }  //using (SQLiteConnection cnn = new SQLiteConnection())

            return FncRtn;
        }

        /// <summary>
        /// Upserts the current property values on a connection the caller has opened, in three
        /// steps that must stay in this order: settle the key, make sure a row with that key
        /// exists, then update every column by that key. Because the insert sets only Seq, the
        /// single update is what fills the other columns for new and existing rows alike. Returns
        /// the Seq used, trimmed.
        /// </summary>
        public string DataUpdate(SQLiteConnection cnn)
        {
            //主キー無ければ取得
            if (cUtil.FncNullRepStr(_Seq, "0") == "0")
            {
                // An aggregate with no grouping returns exactly one row even on an empty table,
                // which is why Rows[0] is read without a count check.
                _StrSql = "select max(Seq) as mm from Sotugyo";
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();

                // Example: an empty table gives NULL in mm and Seq 1; a largest Seq of 7 gives 8.
                // Field<Int64> expects mm back as a 64-bit integer.
                if (_cDbW.pTable.Rows[0]["mm"] == System.DBNull.Value)
                {
                    _MaxSeiriNo = 1;
                }
                else
                {
                    _MaxSeiriNo = _cDbW.pTable.Rows[0].Field<Int64>("mm") + 1;
                }
                // Stored back into _Seq so the existence check, the update and the return value
                // all use the new key.
                _Seq = _MaxSeiriNo.ToString();
            }

            //ﾚｺｰﾄﾞ存在確認
            _StrSql = "select * from Sotugyo where Seq=" + FncSqlNum(_Seq);
            // A newly drawn Seq finds no row here, while a Seq set by the caller decides between
            // insert-then-update and a plain update.
            _cDbW = new ClsDbSql2(_StrSql);
            _cDbW.pConn = cnn;
            _cDbW.read();

            //レコード挿入
            if (_cDbW.pTable.Rows.Count == 0)
            {
                // Only the key is given, so every other column stays unset by this statement until
                // the update below fills it.
                _StrSql = "insert into Sotugyo(Seq) values(" + FncSqlNum(_Seq) + ")";
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.ExecNone("");
            }

            //ﾚｺｰﾄﾞ更新
            _StrSql = "update Sotugyo set";
            // Text values go through FncAddCortStr before they are concatenated into the
            // statement.
            _StrSql = _StrSql + " SeitoCode ="+ cUtil.FncAddCortStr(_SeitoCode);
            _StrSql = _StrSql + ",GakusekiNo ="+ cUtil.FncAddCortStr(_GakusekiNo);
            _StrSql = _StrSql + ",SotugyoWareki ="+ cUtil.FncAddCortStr(_SotugyoWareki);
            _StrSql = _StrSql + ",SotugyoYMD ="+ cUtil.FncAddCortStr(_SotugyoYMD);

            // FncWaToSe600 combines the graduation wareki and date; when it returns an empty
            // string, both nendo columns are written empty instead of being derived.
            string strDate = ClsUtility.FncWaToSe600(_SotugyoWareki, _SotugyoYMD);
            if (strDate == "")
            {
                _StrSql = _StrSql + ",SotugyoNendoWa =" + cUtil.FncAddCortStr("");
                _StrSql = _StrSql + ",SotugyoNendo =" + cUtil.FncAddCortStr("");
            }
            else
            {
                // Otherwise the converted date goes through GetNendoFirstDay600, and that one
                // result feeds both GetTodayGengoShortName and GetNendo, so SotugyoNendoWa and
                // SotugyoNendo come from the same date.
                strDate = ClsUtility.GetNendoFirstDay600(strDate);
                _StrSql = _StrSql + ",SotugyoNendoWa =" + cUtil.FncAddCortStr(ClsUtility.GetTodayGengoShortName(strDate));
                _StrSql = _StrSql + ",SotugyoNendo =" + cUtil.FncAddCortStr(ClsUtility.GetNendo(strDate));
            }

            // SyosyoNo is the one value written as a bare number rather than through
            // FncAddCortStr.
            _StrSql = _StrSql + ",SyosyoNo ="+ _SyosyoNo.ToString();
            _StrSql = _StrSql + ",Gakka ="+ cUtil.FncAddCortStr(_Gakka);
            _StrSql = _StrSql + ",Gakunen ="+ cUtil.FncAddCortStr(_Gakunen);
            _StrSql = _StrSql + ",Class="+ cUtil.FncAddCortStr(_Class);
            _StrSql = _StrSql + ",SyussekiNo ="+ cUtil.FncAddCortStr(_SyussekiNo);
            _StrSql = _StrSql + ",Name ="+ cUtil.FncAddCortStr(_Name);
            _StrSql = _StrSql + ",NameKana ="+ cUtil.FncAddCortStr(_NameKana);
            _StrSql = _StrSql + ",Sex ="+ cUtil.FncAddCortStr(_Seibetu);
            _StrSql = _StrSql + ",BirthdayWareki ="+ cUtil.FncAddCortStr(_BirthWareki);
            _StrSql = _StrSql + ",Birthday ="+ cUtil.FncAddCortStr(_BirthYMD);
            _StrSql = _StrSql + ",PostNo ="+ cUtil.FncAddCortStr(_Yuubin);
            _StrSql = _StrSql + ",RenrakuSaki ="+ cUtil.FncAddCortStr(_RenrakuSaki);
            _StrSql = _StrSql + ",Tel ="+ cUtil.FncAddCortStr(_Tel);
            _StrSql = _StrSql + ",SyusyokuSingakuSaki ="+ cUtil.FncAddCortStr(_ShushokuSingaku);
            _StrSql = _StrSql + ",OldName ="+ cUtil.FncAddCortStr(_Name2);
            _StrSql = _StrSql + ",Flag ="+ cUtil.FncAddCortStr(_Flg);
            _StrSql = _StrSql + ",Sotugyoko ="+ cUtil.FncAddCortStr(_SotugyoKyou);
            // These three seireki columns are recomputed from the wareki pairs on every save, so
            // values set through Pp22 to Pp24 are not what gets stored.
            _StrSql = _StrSql + ",SotugyoYMDSeireki ="+ cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_SotugyoWareki, _SotugyoYMD));
            _StrSql = _StrSql + ",BirthdaySeireki ="+ cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_BirthWareki, _BirthYMD));
            _StrSql = _StrSql + ",SotugyoNendoSeireki ="+ cUtil.FncAddCortStr(cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_SotugyoWareki, _SotugyoYMD)));

            // Uses the same FncSqlNum(_Seq) text as the existence check, so the update hits the
            // row just found or inserted.
            _StrSql = _StrSql + " where Seq =" + FncSqlNum(_Seq);
            _cDbW = new ClsDbSql2(_StrSql);
            _cDbW.pConn = cnn;
            _cDbW.ExecNone("");

            // Trim applies only to the returned copy; _Seq keeps any spaces a caller put around
            // it.
            return _Seq.Trim();
        }

        /// <summary>
        /// Opens its own connection from _Conn and removes the row whose Seq equals _Seq.
        /// </summary>
        public void DataDelete()
        {
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                DataDelete(cnn);
            }  //using (SQLiteConnection cnn = new SQLiteConnection())
        }

        /// <summary>
        /// Deletes by Seq alone on the caller's open connection; when no row matches, nothing is
        /// removed. _Seq must be numeric text, since FncSqlNum throws otherwise.
        /// </summary>
        public void DataDelete(SQLiteConnection cnn)
        {

            //ﾚｺｰﾄﾞ削除
            _StrSql = "delete from Sotugyo";

            _StrSql = _StrSql + " where Seq=" + FncSqlNum(_Seq);

            _cDbW = new ClsDbSql2(_StrSql);
            _cDbW.pConn = cnn;
            _cDbW.ExecNone("");
        }

        /// <summary>
        /// This filters on Seq, using the value of _Seq. The returned table is the
        /// read result and stays usable after the connection is closed.
        /// </summary>
        public DataTable DataSelect()
        {
            DataTable dt;

            // A Seq that matches nothing yields a table with zero rows rather than an error.
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();
                _StrSql = "select * from Sotugyo";
                _StrSql = _StrSql + " where Seq=" + FncSqlNum(_Seq);
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();
                dt = _cDbW.pTable;
            }  //using (SQLiteConnection cnn = new SQLiteConnection())

            return dt;
        }

        /// <summary>
        /// 次の連番
        /// </summary>
        /// <returns></returns>
        public decimal GetMaxNo()
        {
            // Computes the same max(Seq)+1 as DataUpdate but only returns it; _Seq is left
            // unchanged, so the number is not reserved and DataUpdate draws its own again at save
            // time.
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();


                _StrSql = "select max(Seq) as mm from Sotugyo";
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();

                // Example: no rows gives 1, and a largest Seq of 41 gives 42.
                if (_cDbW.pTable.Rows[0]["mm"] == System.DBNull.Value)
                {
                    _MaxSeiriNo = 1;
                }
                else
                {
                    _MaxSeiriNo = _cDbW.pTable.Rows[0].Field<Int64>("mm") + 1;
                }
            }  //using (SQLiteConnection cnn = new SQLiteConnection())


            // Returned after the using block has closed the connection; _MaxSeiriNo keeps the same
            // value.
            return _MaxSeiriNo;

        }

    }

}
