/*
 * Holds one row of the TennyuTensyutu table as settable properties and saves, deletes or reads it
 * through ClsDbSql2 over SQLite. A row is found by three values together: NendoKubun from _Nendo,
 * NendoWareki from the trimmed _NendoWareki, and SeiriNo from _SeiriNo. DataUpdate opens its own
 * connection from _Conn, numbers SeiriNo as max+1 within the same NendoKubun and NendoWareki when
 * none is set, inserts a key-only row if it is absent and then updates all other columns.
 * DataDelete and Select use the same three-part key, so _Nendo, _NendoWareki and _SeiriNo must all
 * be set before calling them.
 */
using System;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using System.Data.SQLite;


namespace PrjStudent.Lib
{
    /// <summary>
    /// 転入出テーブル
    /// </summary>
    class ClsTblTennyusyutu
    {
        /// <summary>
        /// Connection string used by each method to open its own SQLiteConnection; set it through
        /// PpConStr first.
        /// </summary>
        private string _Conn = "";
        /// <summary>
        /// Scratch buffer overwritten by each statement; it holds the last SQL built.
        /// </summary>
        private string _StrSql = "";

        /// <summary>
        /// Year key as text; FncSqlNum turns it into a SQL number, and it is also the year part of
        /// the date built for NendoSeireki.
        /// </summary>
        private string _Nendo;
        /// <summary>
        /// Number within one year; DataUpdate fills it in when it is empty, so the caller can read
        /// the new number back through Pp02SeiriNo.
        /// </summary>
        private string _SeiriNo;
        private string _Kubun;
        private string _UketukeWareki;
        private string _Uketukebi;
        private string _SeitoCode;
        private string _GakusekiNo;
        private string _Name;
        private string _Katei;
        private string _Gakka;
        private string _Gakunen;
        private string _Class;
        private string _ShoukaiKou;
        private string _ShoukaiNo;
        private string _Kahi;
        private string _KyokaWareki;
        private string _KyokaYMD;
        private string _IdoWareki;
        private string _IdoYMD;
        private string _ShoukaiKatei;
        private string _ShoukaiGakka;
        private string _ShoukaiGakunen;
        /// <summary>
        /// These back Pp20 to Pp22 and Pp24, but DataUpdate stores values it derives from the
        /// wareki pairs instead of reading them.
        /// </summary>
        private string _SeirekiUketuke;
        private string _SeirekiKyoka;
        private string _SeirekiIdo;
        /// <summary>
        /// Trimmed wherever it forms part of the key; a null value throws NullReferenceException at
        /// the Trim calls in DataUpdate, DataDelete and Select.
        /// </summary>
        private string _NendoWareki;
        private string _NendoSeireki;
        /// <summary>
        /// Scratch for the max+1 computation; it keeps its value after DataUpdate.
        /// </summary>
        private decimal _MaxSeiriNo;
        /// <summary>
        /// Rebuilt for every statement, with pConn set before the statement runs.
        /// </summary>
        private ClsDbSql2 _cDbW;

        ClsUtility cUtil = new ClsUtility();

        /// <summary>
        /// Formats _Nendo and _SeiriNo with the invariant culture: " 3 " becomes "3", and
        /// non-numeric or null text throws before the statement it belongs to is run.
        /// </summary>
        private static string FncSqlNum(string value)
        {
            return decimal.Parse(value, NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
        }

        public ClsTblTennyusyutu() { }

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
        /// 年度
        /// </summary>
        public string Pp01Nendo
        {
            get
            {
                return _Nendo;
            }
            set
            {
                _Nendo = value;
            }
        }

        /// <summary>
        /// 整理番号
        /// </summary>
        public string Pp02SeiriNo
        {
            get
            {
                return _SeiriNo;
            }
            // Leaving this empty makes DataUpdate allocate the next number; a set value updates or
            // creates that exact number.
            set
            {
                _SeiriNo = value;
            }
        }

        /// <summary>
        /// 区分
        /// </summary>
        public string Pp03Kubun
        {
            get
            {
                return _Kubun;
            }
            set
            {
                _Kubun=value;
            }
        }
        /// <summary>
        /// 受付年月日和暦
        /// </summary>
        public string Pp04UketukeWareki
        {
            get
            {
                return _UketukeWareki;
            }
            set
            {
                _UketukeWareki=value;
            }
        }
        /// <summary>
        /// 受付年月日
        /// </summary>
        public string Pp04Uketukebi
        {
            get
            { 
                return _Uketukebi; 
            }
            set
            {
                _Uketukebi = value;
            }
        }
        /// <summary>
        /// 生徒コード
        /// </summary>
        public string Pp05SeitoCode
        {
            get
            {
                return _SeitoCode;
            }
            set
            {
                _SeitoCode=value;
            }
        }

        /// <summary>
        /// 学籍番号
        /// </summary>
        public string Pp06GakusekiNo
        {
            get
            {
                return _GakusekiNo;
            }
            set
            {
                _GakusekiNo=value;
            }
        }
        /// <summary>
        /// 氏名
        /// </summary>
        public string Pp07Name
        {
            get
            {
                return _Name;
            }
            set
            {
                _Name=value;
            }
        }
        /// <summary>
        /// 課程
        /// </summary>
        public string Pp08Katei
        {
            get
            {
                return _Katei;
            }
            set
            {
                _Katei=value;
            }
        }
        /// <summary>
        /// 学科
        /// </summary>
        public string Pp09Gakka
        {
            get { return _Gakka; }
            set
            {
                _Gakka = value;
            }
        }
        /// <summary>
        /// 学年
        /// </summary>
        public string Pp10Gakunen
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
        public string Pp11Class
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
        /// 照会校
        /// </summary>
        public string Pp12ShoukaiKou
        {
            get
            {
                return _ShoukaiKou;
            }
            set
            {
                _ShoukaiKou=value;
            }
        }

        /// <summary>
        /// 照会番号
        /// </summary>
        public string Pp13ShoukaiNo
        {
            get
            {
                return _ShoukaiNo;
            }
            set
            {
                _ShoukaiNo=value;
            }
        }
        /// <summary>
        /// 可否
        /// </summary>
        public string Pp14Kahi
        {
            get
            {
                return _Kahi;
            }
            set
            {
                _Kahi=value;
            }
        }
        /// <summary>
        /// 許可年月日和暦
        /// </summary>
        public string Pp15KyokaWareki
        {
            get
            {
                return _KyokaWareki;
            }
            set
            {
                _KyokaWareki=value;
            }
        }
        /// <summary>
        /// 許可年月日
        /// </summary>
        public string Pp15KyokaYMD
        {
            get
            {
                return _KyokaYMD;
            }
            set
            {
                _KyokaYMD=value;
            }
        }
        /// <summary>
        /// 異動年月日和暦
        /// </summary>
        public string Pp16IdoWareki
        {
            get
            {
                return _IdoWareki;
            }
            set
            {
                _IdoWareki=value;
            }
        }
        /// <summary>
        /// 異動年月日
        /// </summary>
        public string Pp16IdoYMD
        {
            get
            {
                return _IdoYMD;
            }
            set
            {
                _IdoYMD=value;
            }
        }

        /// <summary>
        /// 照会校課程
        /// </summary>
        public string Pp17ShoukaiKatei
        {
            get
            {
                return _ShoukaiKatei;
            }
            set
            {
                _ShoukaiKatei=value;
            }
        }
        /// <summary>
        /// 照会校学科
        /// </summary>
        public string Pp18ShoukaiGakka
        {
            get
            { 
                return _ShoukaiGakka; 
            }
            set
            {
                _ShoukaiGakka = value;
            }
        }

        /// <summary>
        /// 照会校学年
        /// </summary>
        public string Pp19ShoukaiGakunen
        {
            get
            {
                return _ShoukaiGakunen;
            }
            set
            {
                _ShoukaiGakunen=value;
            }
        }
        /// <summary>
        /// 西暦受付年月日
        /// </summary>
        public string Pp20SeirekiUketuke
        {
            get
            {
                return _SeirekiUketuke;
            }
            set
            {
                _SeirekiUketuke=value;
            }
        }
        /// <summary>
        /// 西暦許可年月日
        /// </summary>
        public string Pp21SeirekiKyoka
        {
            get
            {
                return _SeirekiKyoka;
            }
            set
            {
                _SeirekiKyoka=value;
            }
        }
        /// <summary>
        /// 西暦異動年月日
        /// </summary>
        public string Pp22SeirekiIdo
        {
            get
            {
                return _SeirekiIdo;
            }
            set
            {
                _SeirekiIdo=value;
            }
        }
        /// <summary>
        /// 年度和暦
        /// </summary>
        public string Pp23NendoWareki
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
        /// 西暦年度
        /// </summary>
        public string Pp24NendoSeireki
        {
            get
            {
                return _NendoSeireki;
            }
            set
            {
                _NendoSeireki=value;
            }
        }
        /// <summary>
        /// Upserts the current properties under the three-part key on a connection it opens and
        /// closes itself. The steps run in a fixed order: allocate SeiriNo if needed, check for the
        /// row, insert the key columns if the row is missing, then write every other column in one
        /// update by the same key. Nothing is returned; the chosen number stays in _SeiriNo.
        /// </summary>
        public void DataUpdate()
        {
            
            //------------------------------------------------------
            //  新規登録
            //------------------------------------------------------

            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                // When FncNullRepStr gives "" for _SeiriNo, numbering runs per year: the max is
                // taken only over rows with the same NendoKubun and trimmed NendoWareki.
                if (cUtil.FncNullRepStr(_SeiriNo, "") == "")
                {
                    _StrSql = "select max(SeiriNo) as mm from TennyuTensyutu where NendoKubun=" + FncSqlNum(_Nendo);
                    // Here NendoWareki is trimmed, as the insert, update and delete below trim it.
                    _StrSql = _StrSql + " and NendoWareki=" + cUtil.FncAddCortStr( _NendoWareki.Trim());
                    _cDbW = new ClsDbSql2(_StrSql);
                    _cDbW.pConn = cnn;
                    _cDbW.read();

                    // Example: the first record for a year gives NULL and SeiriNo 1; if that
                    // year's largest SeiriNo is 5, the new one is 6, whatever the other years
                    // hold.
                    if (_cDbW.pTable.Rows[0]["mm"] == System.DBNull.Value )
                    {
                        _MaxSeiriNo = 1;
                    }
                    else
                    {
                        _MaxSeiriNo = _cDbW.pTable.Rows[0].Field<Int64>("mm") + 1;
                    }
                    // Written back so the existence check, the insert and the update all use this
                    // number.
                    _SeiriNo = _MaxSeiriNo.ToString();
                }


                //ﾚｺｰﾄﾞ存在確認
                _StrSql = "select * from TennyuTensyutu where NendoKubun=" + FncSqlNum(_Nendo);
                _StrSql = _StrSql + " and NendoWareki=" + cUtil.FncAddCortStr( _NendoWareki.Trim());
                _StrSql = _StrSql + " and SeiriNo=" + FncSqlNum(_SeiriNo);
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();

                //レコード挿入
                if (_cDbW.pTable.Rows.Count == 0)
                {
                    // The insert carries only the three key columns; the update right after fills
                    // the rest, so new and existing rows end in the same state.
                    _StrSql = "insert into TennyuTensyutu(NendoKubun,SeiriNo,NendoWareki) values(";
                    _StrSql = _StrSql + FncSqlNum(_Nendo) + ",";
                    _StrSql = _StrSql + FncSqlNum(_SeiriNo) + ",";
                    _StrSql = _StrSql + cUtil.FncAddCortStr(_NendoWareki.Trim()) + ")";

                    _cDbW = new ClsDbSql2(_StrSql);
                    _cDbW.pConn = cnn;
                    _cDbW.ExecNone("");
                }


                //ﾚｺｰﾄﾞ更新
                _StrSql = "update TennyuTensyutu set";
                // Text values go through FncAddCortStr; several column names differ from the field
                // names, such as TengakuSyokaiko for _ShoukaiKou and SyokaiNo for _ShoukaiNo, so
                // edits must follow the table's names.
                _StrSql = _StrSql + " Kubun =" + cUtil.FncAddCortStr(_Kubun);
                _StrSql = _StrSql + ",UketukeWareki =" + cUtil.FncAddCortStr(_UketukeWareki);
                _StrSql = _StrSql + ",UketukeYMD =" + cUtil.FncAddCortStr(_Uketukebi);
                _StrSql = _StrSql + ",SeitoCode =" + cUtil.FncAddCortStr(_SeitoCode);
                _StrSql = _StrSql + ",GakusekiNO =" + cUtil.FncAddCortStr(_GakusekiNo);
                _StrSql = _StrSql + ",Name =" + cUtil.FncAddCortStr(_Name);
                _StrSql = _StrSql + ",Katei =" + cUtil.FncAddCortStr(_Katei);
                _StrSql = _StrSql + ",Gakka =" + cUtil.FncAddCortStr(_Gakka);
                _StrSql = _StrSql + ",Gakunen=" + cUtil.FncAddCortStr(_Gakunen);
                _StrSql = _StrSql + ",Class =" + cUtil.FncAddCortStr(_Class);
                _StrSql = _StrSql + ",TengakuSyokaiko =" + cUtil.FncAddCortStr(_ShoukaiKou);
                _StrSql = _StrSql + ",SyokaiNo =" + cUtil.FncAddCortStr(_ShoukaiNo);
                _StrSql = _StrSql + ",Kahi =" + cUtil.FncAddCortStr(_Kahi);
                _StrSql = _StrSql + ",KyokaWareki =" + cUtil.FncAddCortStr(_KyokaWareki);
                _StrSql = _StrSql + ",KyokaYMD =" + cUtil.FncAddCortStr(_KyokaYMD);
                _StrSql = _StrSql + ",IdoWareki =" + cUtil.FncAddCortStr(_IdoWareki);
                _StrSql = _StrSql + ",IdoYMD =" + cUtil.FncAddCortStr(_IdoYMD);
                _StrSql = _StrSql + ",TengakuSyokaikoKatei =" + cUtil.FncAddCortStr(_ShoukaiKatei);
                _StrSql = _StrSql + ",TengakuSyokaikoGakka =" + cUtil.FncAddCortStr(_ShoukaiGakka);
                _StrSql = _StrSql + ",TengakuSyokaikoGakunen =" + cUtil.FncAddCortStr(_ShoukaiGakunen);
                // The seireki columns are recomputed from each wareki and date pair on every save
                // instead of being taken from Pp20 to Pp22.
                _StrSql = _StrSql + ",SeirekiUketuke =" + cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_UketukeWareki, _Uketukebi));
                _StrSql = _StrSql + ",SeirekiKyoka =" + cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_KyokaWareki, _KyokaYMD));
                _StrSql = _StrSql + ",SeirekiIdo =" + cUtil.FncAddCortStr(ClsUtility.FncWaToSe600(_IdoWareki, _IdoYMD));
                // The date is built by appending "/04/01" to _Nendo, so a Nendo of "5" is passed
                // as "5/04/01" together with _NendoWareki as it stands, not trimmed;
                // FncSeirekiNendo is then applied to the converted result.
                _StrSql = _StrSql + ",NendoSeireki =" + cUtil.FncAddCortStr(cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_NendoWareki, _Nendo + @"/04/01")));

                // Same three-part key as the existence check, so the update targets the row just
                // found or inserted.
                _StrSql = _StrSql + " where NendoKubun =" + FncSqlNum(_Nendo);
                _StrSql = _StrSql + " and NendoWareki=" + cUtil.FncAddCortStr(_NendoWareki.Trim());
                _StrSql = _StrSql + " and SeiriNo=" + FncSqlNum(_SeiriNo);

                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.ExecNone("");


        } //using (SQLiteConnection cnn = new SQLiteConnection())
        }


        /// <summary>
        /// Removes the rows matching NendoKubun, trimmed NendoWareki and SeiriNo on its own
        /// connection; when nothing matches, nothing is removed. No other column is consulted, so
        /// all three key values must be set.
        /// </summary>
        public void DataDelete()
        {
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();

                //ﾚｺｰﾄﾞ削除
                _StrSql = "delete from TennyuTensyutu";
                _StrSql = _StrSql + " where NendoKubun =" + FncSqlNum(_Nendo);
                _StrSql = _StrSql + " and NendoWareki=" + cUtil.FncAddCortStr(_NendoWareki.Trim());
                _StrSql = _StrSql + " and SeiriNo=" + FncSqlNum(_SeiriNo);

                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.ExecNone("");

            }//using (SQLiteConnection cnn = new SQLiteConnection())
        }  //public void DataDelete()


        /// <summary>
        /// Reads by the same three-part key; a key with no match returns a table with zero rows.
        /// </summary>
        public DataTable Select()
        {
            using (SQLiteConnection cnn = new SQLiteConnection())
            {
                cnn.ConnectionString = _Conn;
                cnn.Open();
                _StrSql = "select * from TennyuTensyutu";
                _StrSql = _StrSql + " where NendoKubun =" + FncSqlNum(_Nendo);
                _StrSql = _StrSql + " and NendoWareki=" + cUtil.FncAddCortStr(_NendoWareki.Trim());
                _StrSql = _StrSql + " and SeiriNo=" + FncSqlNum(_SeiriNo);
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = cnn;
                _cDbW.read();
                // Returning from inside the using block disposes the connection as the method
                // exits, and the table that was read is handed out as is.
                return _cDbW.pTable;
            }//using (SQLiteConnection cnn = new SQLiteConnection())
        }

    }

}
