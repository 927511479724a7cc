/*
 * Recomputes derived columns in several ledger tables from the rows of a DataTable the caller
 * assigns through Pp00Type or Pp01Tbl. Both properties share one backing field, and one of them
 * must be set before any per-row update method runs. Each of those methods opens the database at
 * StaticDB.DBPathName, converts era-based dates and years with ClsUtility, and builds one
 * parameterized UPDATE per row through PrmText and PrmValue. DataUpdateSeito,
 * DataUpdateTaiKyugaku, DataUpdateTenNyuSyutu and DataUpdateTentaiDaicyo run without a
 * transaction, so each row's update stands alone. DataUpdateSotugyo(int) and both
 * DataUpdateSeitoBirthday overloads commit all rows together, while the parameterless
 * DataUpdateSotugyo ignores the table and issues a single set-based UPDATE.
 */
using PrjStudent.Ini;
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.SQLite;

using PrjStudent.DB;

namespace PrjStudent.Lib
{
    /// <summary>
    /// 台帳テーブルの一括再計算
    /// </summary>
    class ClsTblReCal
    {
        /// <summary>
        /// These fields are shared across calls: _StrSql is rebuilt from scratch for every row, and
        /// _cDbW is used only by the parameterless DataUpdateSotugyo.
        /// </summary>
        ClsDbSql2 _cDbW;
        string _StrSql = "";

        ClsUtility cUtil = new ClsUtility();

        public string Pp02StrSql = "";

        /// <summary>
        /// データテーブルを設定する
        /// </summary>
        private DataTable _Tbl;
        /// <summary>
        /// Pp00Type and Pp01Tbl read and write the same _Tbl, so setting either one replaces the
        /// rows that every per-row update method iterates.
        /// </summary>
        public DataTable Pp00Type
        {
            get { return _Tbl; }
            set { _Tbl = value; }
        }
        public DataTable Pp01Tbl
        {
            get { return _Tbl; }
            set { _Tbl = value; }
        }
        /// <summary>
        /// This holds the Gakka code looked up for the current row in DataUpdateSeito, and it keeps
        /// the last row's value afterwards.
        /// </summary>
        private string _GakkaCD;

        private static string PrmText(SQLiteCommand cmd, object value)
        {
            string name = "@p" + cmd.Parameters.Count.ToString();
            cmd.Parameters.AddWithValue(name, Convert.ToString(value));
            return name;
        }

        /// <summary>
        /// Naming works as in PrmText, but the value is bound with its own type, so numeric columns
        /// stay numeric.
        /// </summary>
        private static string PrmValue(SQLiteCommand cmd, object value)
        {
            string name = "@p" + cmd.Parameters.Count.ToString();
            cmd.Parameters.AddWithValue(name, value);
            return name;
        }

        /// <summary>
        /// 生徒台帳一括更新
        /// </summary>
        public void DataUpdateSeito(int PpType)
        {
            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                Pc.Open();

                SQLiteCommand Prsql = new SQLiteCommand();
                Prsql.Connection = Pc;

                // _Tbl must be set before this runs, or the loop throws at once. With no
                // transaction, an exception on row 5 leaves rows 0 to 4 already written.
                for (int i = 0; i < _Tbl.Rows.Count; i++)
                {
                    // Clearing the parameters for each row restarts the numbering at @p0 for every
                    // statement.
                    Prsql.Parameters.Clear();
                    _StrSql = "update SeitoDaicyo set";

                    // Field<long> throws on DBNull or a missing column before PrmValue runs, so no
                    // parameter is added and the literal 0 is written instead. The numbering of
                    // later parameters stays in step.
                    try
                    {
                        _StrSql = _StrSql + " SyssekiNo =" + PrmValue(Prsql, _Tbl.Rows[i].Field<long>("SyssekiNo"));
                    }
                    catch (Exception Ex)
                    {
                        _StrSql += " SyssekiNo =0";
                    }

                    try
                    {
                        _StrSql = _StrSql + ",SyosyoNo =" + PrmValue(Prsql, _Tbl.Rows[i].Field<long>("SyosyoNo"));
                    }
                    catch (Exception Ex)
                    {
                        _StrSql += ",SyosyoNo =0";
                    }
                    // A PpType of 1 or less updates only the two numbers; larger values also
                    // rebuild the code column and the Western-calendar columns.
                    if (PpType > 1)
                    {
                        ClsKihonDB Pk = new ClsKihonDB();
                        _GakkaCD = Pk.RetGakkaCD(_Tbl.Rows[i].Field<string>("Gakka"));
                        _StrSql = _StrSql + ",GakkaCD =" + PrmText(Prsql, _GakkaCD);

                        // Any value other than exactly 男, including null or an empty string, gets
                        // SexCD 2.
                        if (_Tbl.Rows[i].Field<string>("Sex") == "男")
                        {
                            _StrSql = _StrSql + ",SexCD =" + PrmText(Prsql, "1");
                        }
                        else
                        {
                            _StrSql = _StrSql + ",SexCD =" + PrmText(Prsql, "2");
                        }
                        _StrSql = _StrSql + ",SeirekiBirthDay =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("GengoBirthday"), _Tbl.Rows[i].Field<string>("Birthday")));
                        // Only a year is stored for these dates, so /04/01 is appended to form a
                        // full era date before conversion. FncSeirekiNendo then derives the stored
                        // year from the converted date.
                        _StrSql = _StrSql + ",SeirekiSotugyoYear =" + PrmText(Prsql, cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("SotugyoGengo"), _Tbl.Rows[i].Field<string>("SotugyoNen") + "/04/01")));
                        _StrSql = _StrSql + ",SeirekiNyugakuNen =" + PrmText(Prsql, cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("NyugakuNenGengo"), _Tbl.Rows[i].Field<string>("NyugakuNen") + "/04/01")));
                        _StrSql = _StrSql + ",TentaiYMDSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("TentaiWareki"), _Tbl.Rows[i].Field<string>("TentaiYMD")));
                        _StrSql = _StrSql + ",TentaiNendoSeireki =" + PrmText(Prsql, cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("TentaiNendoWareki"), _Tbl.Rows[i].Field<string>("TentaiNendo") + "/04/01")));
                    }
                    // The row key is bound as text through PrmText.
                    _StrSql = _StrSql + " where SeitoCode =" + PrmText(Prsql, _Tbl.Rows[i].Field<string>("SeitoCode"));

                    Pp02StrSql = _StrSql;

                    Prsql.CommandText = _StrSql;
                    Prsql.ExecuteNonQuery();
                }
            }
        }
        /// <summary>
        /// 卒業生一括更新
        /// </summary>
        /// <param name="PpType"></param>
        public void DataUpdateSotugyo(int PpType)
        {
            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                Pc.Open();

                SQLiteCommand Prsql = new SQLiteCommand();
                Prsql.Connection = Pc;
                try
                {
                    // All rows run in one transaction. An exception anywhere skips the commit and
                    // is rethrown, so none of this call's updates is committed.
                    Prsql.Transaction = Pc.BeginTransaction();
                    for (int i = 0; i < _Tbl.Rows.Count; i++)
                    {
                        Prsql.Parameters.Clear();
                        _StrSql = "update Sotugyo set";

                        // An empty conversion result clears both fiscal-year columns instead of
                        // passing an empty date to the fiscal-year helpers.
                        string _Sotugyouwareki = ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("SotugyoWareki"), _Tbl.Rows[i].Field<string>("SotugyoYMD"));
                        if (_Sotugyouwareki == "")
                        {
                            _StrSql = _StrSql + " SotugyoNendoWa =" + PrmText(Prsql, "")                           ;
                            _StrSql = _StrSql + ",SotugyoNendo ="   + PrmText(Prsql, "");
                        }
                        else
                        {
                            // The converted date is passed through GetNendoFirstDay600, and both
                            // stored values, the era short name and the year, are taken from its
                            // result.
                            _Sotugyouwareki = ClsUtility.GetNendoFirstDay600(_Sotugyouwareki);
                            _StrSql = _StrSql + " SotugyoNendoWa =" + PrmText(Prsql, ClsUtility.GetTodayGengoShortName(_Sotugyouwareki));
                            _StrSql = _StrSql + ",SotugyoNendo ="   + PrmText(Prsql, ClsUtility.GetNendo(_Sotugyouwareki));
                        }

                        if (PpType > 1)
                        {
                            _StrSql = _StrSql + ",SotugyoYMDSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("SotugyoWareki"), _Tbl.Rows[i].Field<string>("SotugyoYMD")));
                            _StrSql = _StrSql + ",BirthdaySeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("BirthdayWareki"), _Tbl.Rows[i].Field<string>("Birthday")));
                            _StrSql = _StrSql + ",SotugyoNendoSeireki =" + PrmText(Prsql, cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("SotugyoWareki"), _Tbl.Rows[i].Field<string>("SotugyoYMD"))));
                        }
                        // Seq is read as a long but bound through PrmText as its decimal text.
                        _StrSql = _StrSql + " where Seq =" + PrmText(Prsql, _Tbl.Rows[i].Field<long>("Seq"));

                        Pp02StrSql = _StrSql;

                        Prsql.CommandText = _StrSql;
                        Prsql.ExecuteNonQuery();
                    }
                    Prsql.Transaction.Commit();
                }
                catch (Exception Ex)
                {
                    throw;
                }
            }
        }
        /// <summary>
        /// 退学休学一括更新
        /// </summary>
        /// <param name="PpType"></param>
        public void DataUpdateTaiKyugaku(int PpType)
        {
            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                Pc.Open();

                SQLiteCommand Prsql = new SQLiteCommand();
                Prsql.Connection = Pc;

                // There is no transaction here. Rows are matched by the three-part key
                // NendoWareki, NendoKubun and SeiriNo, and a DBNull in either long column throws
                // out of the loop with earlier rows already written.
                for (int i = 0; i < _Tbl.Rows.Count; i++)
                {
                    Prsql.Parameters.Clear();
                    _StrSql = "update TaigakuKyugaku set";

                    _StrSql = _StrSql + " UketukeSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("UketukeWareki"), _Tbl.Rows[i].Field<string>("UketukeYMD")));
                    _StrSql = _StrSql + ",KyugakuStSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("KyugakuStWareki"), _Tbl.Rows[i].Field<string>("KyugakuStYMD")));
                    _StrSql = _StrSql + ",KyugakuEdSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("KyugakuEdWareki"), _Tbl.Rows[i].Field<string>("KyugakuEdYMD")));
                    _StrSql = _StrSql + ",KyokaSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("KyokaWareki"), _Tbl.Rows[i].Field<string>("KyokaYMD")));
                    _StrSql = _StrSql + ",IdoSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("IdoWareki"), _Tbl.Rows[i].Field<string>("IdoYMD")));
                    // NendoKubun holds a year number, so for 5 the date argument becomes
                    // "5/04/01", following the same fiscal-year pattern as the other methods.
                    _StrSql = _StrSql + ",NendoSeireki =" + PrmText(Prsql, cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("NendoWareki"), _Tbl.Rows[i].Field<long>("NendoKubun").ToString() + "/04/01")));
                    _StrSql = _StrSql + " where NendoWareki =" + PrmText(Prsql, _Tbl.Rows[i].Field<string>("NendoWareki"));
                    _StrSql = _StrSql + " and NendoKubun =" + PrmText(Prsql, _Tbl.Rows[i].Field<long>("NendoKubun"));
                    _StrSql = _StrSql + " and SeiriNo =" + PrmText(Prsql, _Tbl.Rows[i].Field<long>("SeiriNo"));

                    Pp02StrSql = _StrSql;

                    Prsql.CommandText = _StrSql;
                    Prsql.ExecuteNonQuery();
                }
            }
        }
        /// <summary>
        /// 転入転出一括更新
        /// </summary>
        /// <param name="PpType"></param>
        public void DataUpdateTenNyuSyutu(int PpType)
        {
            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                Pc.Open();

                SQLiteCommand Prsql = new SQLiteCommand();
                Prsql.Connection = Pc;

                // This uses the same column pattern, three-part key and non-transactional
                // behaviour as DataUpdateTaiKyugaku, applied to the TennyuTensyutu table.
                for (int i = 0; i < _Tbl.Rows.Count; i++)
                {
                    Prsql.Parameters.Clear();
                    _StrSql = "update TennyuTensyutu set";

                    _StrSql = _StrSql + " SeirekiUketuke =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("UketukeWareki"), _Tbl.Rows[i].Field<string>("UketukeYMD")));
                    _StrSql = _StrSql + ",SeirekiKyoka =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("KyokaWareki"), _Tbl.Rows[i].Field<string>("KyokaYMD")));
                    _StrSql = _StrSql + ",SeirekiIdo =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("IdoWareki"), _Tbl.Rows[i].Field<string>("IdoYMD")));
                    _StrSql = _StrSql + ",NendoSeireki =" + PrmText(Prsql, cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("NendoWareki"), _Tbl.Rows[i].Field<long>("NendoKubun").ToString() + "/04/01")));
                    _StrSql = _StrSql + " where NendoWareki =" + PrmText(Prsql, _Tbl.Rows[i].Field<string>("NendoWareki"));
                    _StrSql = _StrSql + " and NendoKubun =" + PrmText(Prsql, _Tbl.Rows[i].Field<long>("NendoKubun"));
                    _StrSql = _StrSql + " and SeiriNo =" + PrmText(Prsql, _Tbl.Rows[i].Field<long>("SeiriNo"));

                    Pp02StrSql = _StrSql;

                    Prsql.CommandText = _StrSql;
                    Prsql.ExecuteNonQuery();
                }
            }
        }
        /// <summary>
        /// 転退台帳一括更新
        /// </summary>
        /// <param name="PpType"></param>
        public void DataUpdateTentaiDaicyo(int PpType)
        {
            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                Pc.Open();

                SQLiteCommand Prsql = new SQLiteCommand();
                Prsql.Connection = Pc;

                // Rows are keyed by Seq. TentaiNendo holds only a year, so /04/01 is appended
                // before conversion, as in DataUpdateSeito.
                for (int i = 0; i < _Tbl.Rows.Count; i++)
                {
                    Prsql.Parameters.Clear();
                    _StrSql = "update TentaiDaicyo set";

                    _StrSql = _StrSql + " TentaiSeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("TentaiWareki"), _Tbl.Rows[i].Field<string>("TentaiYMD")));
                    _StrSql = _StrSql + ",BirthdaySeireki =" + PrmText(Prsql, ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("BirthdayWareki"), _Tbl.Rows[i].Field<string>("Birthday")));
                    _StrSql = _StrSql + ",TentaiNendoSeireki =" + PrmText(Prsql, cUtil.FncSeirekiNendo(ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("TentaiNendoWareki"), _Tbl.Rows[i].Field<string>("TentaiNendo") + "/04/01")));
                    _StrSql = _StrSql + " where Seq =" + PrmText(Prsql, _Tbl.Rows[i].Field<long>("Seq"));

                    Pp02StrSql = _StrSql;

                    Prsql.CommandText = _StrSql;
                    Prsql.ExecuteNonQuery();
                }
            }
        }
        /// <summary>
        /// 生徒誕生日一括更新
        /// </summary>
        public void DataUpdateSeitoBirthday(int Tuki, int Hiduke)
        {
            // The base date is built from the month and day only, with KijyunYYMMDD supplying the
            // rest. It is formatted as yyyy/MM/dd for fncNenreiCal.
            var kijyunDate = ClsUtility.KijyunYYMMDD(Tuki.ToString(), Hiduke.ToString());

            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                Pc.Open();

                SQLiteCommand Prsql = new SQLiteCommand();
                Prsql.Connection = Pc;
                try
                {
                    Prsql.Transaction = Pc.BeginTransaction();
                    for (int i = 0; i < _Tbl.Rows.Count; i++)
                    {
                        Prsql.Parameters.Clear();
                        _StrSql = "update SeitoDaicyo set";
                        // The age is computed for each row from the shared base date and the
                        // birthday converted from its era form.
                        _StrSql = _StrSql + " Nenrei =" + PrmText(Prsql, cUtil.fncNenreiCal(kijyunDate.ToString("yyyy/MM/dd"), ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("GengoBirthday"), _Tbl.Rows[i].Field<string>("Birthday"))));
                        // Field<string> returns null for DBNull without throwing, so this catch
                        // only handles a missing or non-string SeitoCode column. The fallback
                        // literal then updates only rows whose SeitoCode is empty.
                        try
                        {
                            _StrSql = _StrSql + " where SeitoCode = " + PrmText(Prsql, _Tbl.Rows[i].Field<string>("SeitoCode"));
                        }
                        catch (Exception Ex)
                        {
                            _StrSql += " where SeitoCode = ''";
                        }
                        Pp02StrSql = _StrSql;

                        Prsql.CommandText = _StrSql;
                        Prsql.ExecuteNonQuery();
                    }
                    Prsql.Transaction.Commit();
                }
                catch (Exception Ex)
                {
                    throw;
                }
            }
        }
        /// <summary>
        /// 生徒誕生日一括更新（和暦基準日指定）
        /// </summary>
        public void DataUpdateSeitoBirthday(string Nengo, int Nen, int Tuki, int Hiduke)
        {
            // The era base date is assembled as text with no zero padding: Nen 5, Tuki 4 and
            // Hiduke 1 give Nengo followed by 5/4/1.
            string warekiDate = Nengo + Nen.ToString() + "/" + Tuki.ToString() + "/" + Hiduke.ToString();
            string seirekiDate = cUtil.FncWaToSei200(warekiDate);
            // DateTime.Parse throws if the converted text is not a date. This happens before the
            // connection is opened, so nothing is changed.
            var kijyunDate = DateTime.Parse(seirekiDate);

            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;

                Pc.Open();
                SQLiteCommand Prsql = new SQLiteCommand();
                Prsql.Connection = Pc;
                try
                {
                    Prsql.Transaction = Pc.BeginTransaction();
                    // The per-row age update and transaction handling match the month/day
                    // overload; only the base date differs.
                    for (int i = 0; i < _Tbl.Rows.Count; i++)
                    {
                        Prsql.Parameters.Clear();
                        _StrSql = "update SeitoDaicyo set";
                        _StrSql = _StrSql + " Nenrei =" + PrmText(Prsql, cUtil.fncNenreiCal(kijyunDate.ToString("yyyy/MM/dd"), ClsUtility.FncWaToSe600(_Tbl.Rows[i].Field<string>("GengoBirthday"), _Tbl.Rows[i].Field<string>("Birthday"))));

                        try
                        {
                            _StrSql = _StrSql + " where SeitoCode = " + PrmText(Prsql, _Tbl.Rows[i].Field<string>("SeitoCode"));
                        }
                        catch (Exception Ex)
                        {
                            _StrSql += " where SeitoCode = ''";
                        }

                        Pp02StrSql = _StrSql;

                        Prsql.CommandText = _StrSql;
                        Prsql.ExecuteNonQuery();
                    }
                    Prsql.Transaction.Commit();
                }
                catch (Exception Ex)
                {
                    throw;
                }
            }
        }

        /// <summary>
        /// 卒業生のe_Gakkaを 学科テーブルから登録しなおす
        /// </summary>
        public void DataUpdateSotugyo()
        {
            using (SQLiteConnection Pc = new SQLiteConnection())
            {
                Pc.ConnectionString = "Data Source = " + StaticDB.DBPathName;
                Pc.Open();

                // One statement covers the whole table: each graduate with a null or empty e_Gakka
                // takes e_Gakka from the Gakka row whose Name equals its Gakka. When no Gakka row
                // matches, the subquery yields NULL, so an empty value becomes NULL. _Tbl is not
                // used here.
                _StrSql = "UPDATE Sotugyo";
                _StrSql += " SET e_Gakka = ( ";
                _StrSql += " SELECT Gakka.e_Gakka FROM  Gakka WHERE Sotugyo.Gakka = Gakka.Name )";
                _StrSql += " WHERE Sotugyo.e_Gakka IS NULL OR Sotugyo.e_Gakka = ''"         ;

                Pp02StrSql = _StrSql;

                // Unlike the other methods, execution goes through ClsDbSql2 on the connection
                // already opened above.
                _cDbW = new ClsDbSql2(_StrSql);
                _cDbW.pConn = Pc;
                _cDbW.ExecNone("");
            }
        }
    }
}
