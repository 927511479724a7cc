/*
 * Stores, reads and deletes one record of the SQLite table TaigakuKyugaku, keyed by NendoKubun,
 * NendoWareki and SeiriNo, through the string fields set by the properties. DataUpdate works as an
 * upsert: it assigns the next SeiriNo when none is set, inserts a row holding only the key if none
 * exists yet, then overwrites every other column from the fields. DataDelete and DataSelect use
 * the same three-part key. Each public method opens and disposes its own connection from PpConStr,
 * and all statements are built through FncCommand, which binds the key parameters. PpConStr,
 * Pp01Nendo and Pp24NendoWareki must be set first, and Pp02SeiriNo too for delete and select,
 * because Trim on a null field throws NullReferenceException.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.Linq;

namespace PrjStudent.Lib
{
    class ClsTblTaiKyuGaku
    {
        /// <summary>
        /// Connection string used by every public method, which each open their own connection with
        /// it; empty until PpConStr is set, so a call before that fails at Open.
        /// </summary>
        string _Conn = "";
        string _Nendo;
        /// <summary>
        /// Scratch buffer for the SQL text; each method overwrites it, so it holds only the last
        /// statement built and carries nothing between calls.
        /// </summary>
        string _StrSql = "";
        /// <summary>
        /// Key part that DataUpdate fills in itself when it is null or empty, so after DataUpdate
        /// the caller can read the assigned number back through Pp02SeiriNo.
        /// </summary>
        string _SeiriNo;
        string _Kubun;
        string _UketukeWareki;
        string _Uketukebi;
        string _SeitoCode;
        string _GakusekiNo;
        string _Name;
        string _Katei;
        string _Gakka;
        string _Gakunen;
        string _Class;
        string _Riyu;
        string _Kahi;
        string _KyuugakuFrWareki;
        string _KyuugakuFr;
        string _KyuugakuToWareki;
        string _KyuugakuTo;
        string _kyokaWareki;
        string _KyokaYMD;
        string _IdoWareki;
        string _IdoYMD;
        string _Biko;
        string _SeirekiUketuke;
        string _SeirekiKyuugakuFr;
        string _SeirekiKyuugakuTo;
        string _SeirekiKyoka;
        string _SeirekiIdo;
        string _NendoWareki;
        string _NendoSeireki;

        /// <summary>
        /// Holds the number computed by DataUpdate before it is turned into text and stored in
        /// _SeiriNo.
        /// </summary>
        decimal _MaxSeiriNo;

        /// <summary>
        /// Instance helper used for FncNullRepStr and FncSeirekiNendo; the era conversion
        /// FncWaToSe600 is called statically on ClsUtility instead.
        /// </summary>
        ClsUtility cUtil = new ClsUtility();

        public ClsTblTaiKyuGaku()
        {
        }
        public string PpConStr
        {
            set { _Conn = value; }
            get { return _Conn; }
        }
        public string Pp01Nendo
        {
            set { _Nendo = value; }
            get { return _Nendo; }
        }
        public string Pp02SeiriNo
        {
            set { _SeiriNo = value; }
            get { return _SeiriNo; }
        }
        public string Pp03Kubun
        {
            set { _Kubun = value; }
            get { return _Kubun; }
        }
        public string Pp04UketukeWar
        {
            set { _UketukeWareki = value; }
            get { return _UketukeWareki; }
        }
        public string Pp04Uketukebi
        {
            set { _Uketukebi = value; }
            get { return _Uketukebi; }
        }
        public string Pp05SeitoCode
        {
            set { _SeitoCode = value; }
            get { return _SeitoCode; }
        }
        public string Pp06GakusekiNo
        {
            set { _GakusekiNo = value; }
            get { return _GakusekiNo; }
        }
        public string Pp07Name
        {
            set { _Name = value; }
            get { return _Name; }
        }
        public string Pp08Katei
        {
            set { _Katei = value; }
            get { return _Katei; }
        }
        public string Pp09Gakka
        {
            set { _Gakka = value; }
            get { return _Gakka; }
        }
        public string Pp10Gakunen
        {
            set { _Gakunen = value; }
            get { return _Gakunen; }
        }
        public string Pp11Class
        {
            set { _Class = value; }
            get { return _Class; }
        }
        public string Pp12Riyu
        {
            set { _Riyu = value; }
            get { return _Riyu; }
        }
        public string Pp13Kahi
        {
            set { _Kahi = value; }
            get { return _Kahi; }
        }
        public string Pp14KyuugakuFrWar
        {
            set { _KyuugakuFrWareki = value; }
            get { return _KyuugakuFrWareki; }
        }
        public string Pp14KyuugakuFr
        {
            set { _KyuugakuFr = value; }
            get { return _KyuugakuFr; }
        }
        public string Pp15KyuugakuToWa
        {
            set { _KyuugakuToWareki = value; }
            get { return _KyuugakuToWareki; }
        }
        public string Pp15KyuugakuTo
        {
            set { _KyuugakuTo = value; }
            get { return _KyuugakuTo; }
        }
        public string Pp16KyokaWar
        {
            set { _kyokaWareki = value; }
            get { return _kyokaWareki; }
        }
        public string Pp16KyokaYMD
        {
            set { _KyokaYMD = value; }
            get { return _KyokaYMD; }
        }
        public string Pp17IdoWar
        {
            set { _IdoWareki = value; }
            get { return _IdoWareki; }
        }
        public string Pp17IdoYMD
        {
            set { _IdoYMD = value; }
            get { return _IdoYMD; }
        }
        public string Pp18Biko
        {
            set { _Biko = value; }
            get { return _Biko; }
        }
        public string Pp19SeirekiUketuke
        {
            set { _SeirekiUketuke = value; }
            get { return _SeirekiUketuke; }
        }
        public string Pp20SeirekiKyuuFr
        {
            set { _SeirekiKyuugakuFr = value; }
            get { return _SeirekiKyuugakuFr; }
        }
        public string Pp21SeirekiKyuuTo
        {
            set { _SeirekiKyuugakuTo = value; }
            get { return _SeirekiKyuugakuTo; }
        }
        public string Pp22SeirekiKyoka
        {
            set { _SeirekiKyoka = value; }
            get { return _SeirekiKyoka; }
        }
        public string Pp23SeirekiIdo
        {
            set { _SeirekiIdo = value; }
            get { return _SeirekiIdo; }
        }
        public string Pp24NendoWareki
        {
            set { _NendoWareki = value; }
            get { return _NendoWareki; }
        }
        public string Pp25NendoSeireki
        {
            set { _NendoSeireki = value; }
            get { return _NendoSeireki; }
        }

        SQLiteCommand FncCommand(SQLiteConnection cn, string sql, string nendo, string nendoWareki, string seiriNo)
        {
            var cmd = new SQLiteCommand(sql, cn);
            cmd.Parameters.AddWithValue("@NendoKubun", nendo);
            cmd.Parameters.AddWithValue("@NendoWareki", nendoWareki);
            if (seiriNo != null)
            {
                cmd.Parameters.AddWithValue("@SeiriNo", seiriNo);
            }
            return cmd;
        }
        /// <summary>
        /// Runs a select through FncCommand and returns the result as a detached DataTable; the
        /// command and adapter are disposed here, but the connection stays open and remains owned
        /// by the caller.
        /// </summary>
        DataTable FncRead(SQLiteConnection cn, string sql, string nendo, string nendoWareki, string seiriNo)
        {
            var tbl = new DataTable();
            using (var cmd = FncCommand(cn, sql, nendo, nendoWareki, seiriNo))
            using (var da = new SQLiteDataAdapter(cmd))
            {
                da.Fill(tbl);
            }
            return tbl;
        }

        public void DataUpdate()
        {
            using (var cn = new SQLiteConnection())
            {
                cn.ConnectionString = _Conn;
                cn.Open();
                //整理ＮＯが空の場合採番する。
                if (cUtil.FncNullRepStr(_SeiriNo, "") == "")
                {
                    // Finds the highest SeiriNo within the same NendoKubun and NendoWareki, so
                    // numbering restarts at 1 for each new key pair.
                    _StrSql = "select max(SeiriNo) as mm from TaigakuKyugaku where NendoKubun=@NendoKubun";
                    _StrSql = _StrSql + " and NendoWareki=@NendoWareki";
                    // The era is trimmed here, as the statements below trim it.
                    DataTable tblMax = FncRead(cn, _StrSql, _Nendo, _NendoWareki.Trim(), null);
                    // With no rows for that year, max returns NULL, which arrives as DBNull, so
                    // numbering starts at 1; for example, existing SeiriNo values 1, 2 and 5 give
                    // 6. The cast in the else branch expects the max to come back as a 64-bit
                    // integer.
                    if (tblMax.Rows[0]["mm"] == System.DBNull.Value)
                    {
                        _MaxSeiriNo = 1;
                    }
                    else
                    {
                        //最大値に＋１する。
                        _MaxSeiriNo = tblMax.Rows[0].Field<Int64>("mm") + 1;
                    }
                    // Decimal formatting of a whole number gives plain digits, for example "6",
                    // which is then used as the key value in the statements below.
                    _SeiriNo = _MaxSeiriNo.ToString();
                }
                _StrSql = "select * from TaigakuKyugaku where NendoKubun=@NendoKubun";
                _StrSql = _StrSql + " and NendoWareki=@NendoWareki";
                _StrSql = _StrSql + " and SeiriNo=@SeiriNo";
                // Checks for an existing row with the full key, including a number assigned just
                // above or one supplied by the caller.
                DataTable tblExist = FncRead(cn, _StrSql, _Nendo.Trim(), _NendoWareki.Trim(), _SeiriNo.Trim());
                // An update on its own changes nothing when no row matches, so a bare key row is
                // inserted first and the update below fills in the rest; this order must be kept.
                if (tblExist.Rows.Count == 0)
                {
                    //存在しない場合インサート
                    _StrSql = "insert into TaigakuKyugaku(NendoKubun,SeiriNo,NendoWareki) values(";
                    _StrSql = _StrSql + "@NendoKubun,@SeiriNo,@NendoWareki)";
                    using (var cmdIns = FncCommand(cn, _StrSql, _Nendo.Trim(), _NendoWareki.Trim(), _SeiriNo.Trim()))
                    {
                        cmdIns.ExecuteNonQuery();
                    }
                }
                // Every listed column is overwritten from the fields, so a caller must set all of
                // them, not only the changed ones, or the stored values are replaced by whatever
                // the unset fields hold.
                _StrSql = "update TaigakuKyugaku set";
                _StrSql = _StrSql + " Kubun =@Kubun";  //区分
                _StrSql = _StrSql + ",UketukeWareki =@UketukeWareki";  //受付和暦
                _StrSql = _StrSql + ",UketukeYMD =@UketukeYMD"; //受付日
                _StrSql = _StrSql + ",SeitoCode =@SeitoCode"; //生徒番号
                _StrSql = _StrSql + ",GakusekiNO =@GakusekiNO"; //学籍番号
                _StrSql = _StrSql + ",Name =@Name"; //氏名
                _StrSql = _StrSql + ",Katei =@Katei"; //課程
                _StrSql = _StrSql + ",Gakka =@Gakka"; //学科
                _StrSql = _StrSql + ",Gakunen=@Gakunen"; //学年
                _StrSql = _StrSql + ",Class =@Class"; //クラス
                _StrSql = _StrSql + ",Riyu =@Riyu"; //理由
                _StrSql = _StrSql + ",Kahi =@Kahi"; //可否
                _StrSql = _StrSql + ",KyugakuStWareki =@KyugakuStWareki"; //休学（開始）
                _StrSql = _StrSql + ",KyugakuStYMD =@KyugakuStYMD"; //休学（開始）
                _StrSql = _StrSql + ",KyugakuEdWareki =@KyugakuEdWareki"; //休学（終了）
                _StrSql = _StrSql + ",KyugakuEdYMD =@KyugakuEdYMD"; //休学（終了）
                _StrSql = _StrSql + ",KyokaWareki =@KyokaWareki"; //許可
                _StrSql = _StrSql + ",KyokaYMD =@KyokaYMD"; //許可
                _StrSql = _StrSql + ",IdoWareki =@IdoWareki"; //異動年月
                _StrSql = _StrSql + ",IdoYMD =@IdoYMD"; //年月
                _StrSql = _StrSql + ",Bikou =@Bikou"; //備考
                _StrSql = _StrSql + ",UketukeSeireki =@UketukeSeireki"; //受付
                _StrSql = _StrSql + ",KyugakuStSeireki =@KyugakuStSeireki"; //休学（開始）
                _StrSql = _StrSql + ",KyugakuEdSeireki =@KyugakuEdSeireki"; //休学（終了年月）
                _StrSql = _StrSql + ",KyokaSeireki =@KyokaSeireki"; //許可
                _StrSql = _StrSql + ",IdoSeireki =@IdoSeireki"; //異動
                _StrSql = _StrSql + ",NendoSeireki =@NendoSeireki"; //年度
                _StrSql = _StrSql + " where NendoKubun =@NendoKubun";
                _StrSql = _StrSql + " and NendoWareki=@NendoWareki";
                _StrSql = _StrSql + " and SeiriNo=@SeiriNo";
                using (var cmdUpd = FncCommand(cn, _StrSql, _Nendo.Trim(), _NendoWareki.Trim(), _SeiriNo.Trim()))
                {
                    cmdUpd.Parameters.AddWithValue("@Kubun", _Kubun);
                    cmdUpd.Parameters.AddWithValue("@UketukeWareki", _UketukeWareki);
                    cmdUpd.Parameters.AddWithValue("@UketukeYMD", _Uketukebi);
                    cmdUpd.Parameters.AddWithValue("@SeitoCode", _SeitoCode);
                    cmdUpd.Parameters.AddWithValue("@GakusekiNO", _GakusekiNo);
                    cmdUpd.Parameters.AddWithValue("@Name", _Name);
                    cmdUpd.Parameters.AddWithValue("@Katei", _Katei);
                    cmdUpd.Parameters.AddWithValue("@Gakka", _Gakka);
                    cmdUpd.Parameters.AddWithValue("@Gakunen", _Gakunen);
                    cmdUpd.Parameters.AddWithValue("@Class", _Class);
                    cmdUpd.Parameters.AddWithValue("@Riyu", _Riyu);
                    cmdUpd.Parameters.AddWithValue("@Kahi", _Kahi);
                    cmdUpd.Parameters.AddWithValue("@KyugakuStWareki", _KyuugakuFrWareki);
                    cmdUpd.Parameters.AddWithValue("@KyugakuStYMD", _KyuugakuFr);
                    cmdUpd.Parameters.AddWithValue("@KyugakuEdWareki", _KyuugakuToWareki);
                    cmdUpd.Parameters.AddWithValue("@KyugakuEdYMD", _KyuugakuTo);
                    cmdUpd.Parameters.AddWithValue("@KyokaWareki", _kyokaWareki);
                    cmdUpd.Parameters.AddWithValue("@KyokaYMD", _KyokaYMD);
                    cmdUpd.Parameters.AddWithValue("@IdoWareki", _IdoWareki);
                    cmdUpd.Parameters.AddWithValue("@IdoYMD", _IdoYMD);
                    cmdUpd.Parameters.AddWithValue("@Bikou", _Biko);
                    // The five Seireki columns are computed here from each era field paired with
                    // its date field through FncWaToSe600, so they always follow the era and date
                    // values written in the same statement.
                    cmdUpd.Parameters.AddWithValue("@UketukeSeireki", ClsUtility.FncWaToSe600(_UketukeWareki, _Uketukebi));
                    cmdUpd.Parameters.AddWithValue("@KyugakuStSeireki", ClsUtility.FncWaToSe600(_KyuugakuFrWareki, _KyuugakuFr));
                    cmdUpd.Parameters.AddWithValue("@KyugakuEdSeireki", ClsUtility.FncWaToSe600(_KyuugakuToWareki, _KyuugakuTo));
                    cmdUpd.Parameters.AddWithValue("@KyokaSeireki", ClsUtility.FncWaToSe600(_kyokaWareki, _KyokaYMD));
                    cmdUpd.Parameters.AddWithValue("@IdoSeireki", ClsUtility.FncWaToSe600(_IdoWareki, _IdoYMD));
                    // The fiscal year is built by appending "/04/01" to the untrimmed _Nendo, for
                    // example "5" becomes "5/04/01", converted with the era in _NendoWareki, and
                    // then passed to FncSeirekiNendo to get the NendoSeireki value.
                    cmdUpd.Parameters.AddWithValue("@NendoSeireki", cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_NendoWareki, _Nendo + "/04/01")));
                    cmdUpd.ExecuteNonQuery();
                }
            }
        }
        /// <summary>
        /// Deletes the row matching the three-part key; when nothing matches, the statement simply
        /// affects no rows and no error is raised, since the affected count is ignored.
        /// </summary>
        public void DataDelete()
        {
            using (var cn = new SQLiteConnection())
            {
                cn.ConnectionString = _Conn;
                cn.Open();
                _StrSql = "delete from TaigakuKyugaku";
                _StrSql = _StrSql + " where NendoKubun =@NendoKubun";
                _StrSql = _StrSql + " and NendoWareki=@NendoWareki";
                _StrSql = _StrSql + " and SeiriNo=@SeiriNo";
                using (var cmdDel = FncCommand(cn, _StrSql, _Nendo.Trim(), _NendoWareki.Trim(), _SeiriNo.Trim()))
                {
                    cmdDel.ExecuteNonQuery();
                }
            }
            return;
        }
        /// <summary>
        /// Returns every row matching the three-part key, or an empty table when none matches; the
        /// table is filled before the using block disposes the connection, so it stays usable after
        /// the return.
        /// </summary>
        public DataTable DataSelect()
        {
            using (var cn = new SQLiteConnection())
            {
                cn.ConnectionString = _Conn;
                cn.Open();
                _StrSql = "select * from TaigakuKyugaku";
                _StrSql = _StrSql + " where NendoKubun =@NendoKubun";
                _StrSql = _StrSql + " and NendoWareki=@NendoWareki";
                _StrSql = _StrSql + " and SeiriNo=@SeiriNo";
                return FncRead(cn, _StrSql, _Nendo.Trim(), _NendoWareki.Trim(), _SeiriNo.Trim());
            }
        }
    }
}
