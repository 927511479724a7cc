/*
 * Loads school settings from two SQLite databases into the static fields of ClsGlobalVar and keeps
 * the student register's department codes in step with the configured department names.
 * GetDBKihonData reads the kihon table from the file at Ini.StaticDB.KihonDBPathName.
 * GetDBSeitKihonData reads Kanri and Narabikae from Ini.StaticDB.DBPathName, builds the ORDER BY
 * clause for student lists and rewrites SeitoDaicyo.GakkaCD. RetGakkaCD maps a single department
 * name to its code from the same Narabikae row. All three share the cDbSql field, replacing it on
 * each query, and use only the first row of each table they read.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
//==================================
using System.Data.SQLite;

namespace PrjStudent
{
    /// <summary>
    /// 基本DB関連クラス
    /// </summary>
    public class ClsKihonDB
    {
        /// <summary>
        /// Holds the most recent query. Each method assigns a new Lib.ClsDbSql before reading, so
        /// after a call its contents belong to whichever query ran last.
        /// </summary>
        private Lib.ClsDbSql cDbSql;

        /// <summary>
        /// 基本システムDBより情報を取得する
        /// </summary>
        public void GetDBKihonData()
        {
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                // 基本DBを見る必要がある
                conn.ConnectionString = "Data Source=" + Ini.StaticDB.KihonDBPathName;

                string sql = "Select * From  kihon";
                try
                {
                    cDbSql = new Lib.ClsDbSql(sql);
                    cDbSql.pConn = conn;
                    cDbSql.read();
                    int cnt = cDbSql.pTable.Rows.Count;
                    // With no rows the method returns early, and every ClsGlobalVar school field
                    // keeps its previous value.
                    if (cnt == 0)
                    {
                        return;
                    }
                    //学校情報
                    ClsGlobalVar._schoolName = cDbSql.pTable.Rows[0]["schoolname"].ToString();
                    // Values come through ToString, so a NULL column yields an empty string rather
                    // than null.
                    ClsGlobalVar._abbreviation = cDbSql.pTable.Rows[0]["abbreviation"].ToString();
                    ClsGlobalVar._headmasterName = cDbSql.pTable.Rows[0]["headmastername"].ToString();
                    ClsGlobalVar._purserName = cDbSql.pTable.Rows[0]["pursername"].ToString();
                    ClsGlobalVar._schoolNo = cDbSql.pTable.Rows[0]["schoolno"].ToString();
                    ClsGlobalVar._course = cDbSql.pTable.Rows[0]["course"].ToString();
                    ClsGlobalVar._postNo = cDbSql.pTable.Rows[0]["postno"].ToString();
                    ClsGlobalVar._address = cDbSql.pTable.Rows[0]["address"].ToString();
                    ClsGlobalVar._tel = cDbSql.pTable.Rows[0]["tel"].ToString();
                    ClsGlobalVar._fax = cDbSql.pTable.Rows[0]["fax"].ToString();
                    ClsGlobalVar._email = cDbSql.pTable.Rows[0]["email"].ToString();

                    ClsGlobalVar._e_schoolName = cDbSql.pTable.Rows[0]["e_schoolname"].ToString();
                    ClsGlobalVar._e_headmasterName = cDbSql.pTable.Rows[0]["e_headmastername"].ToString();
                    ClsGlobalVar._e_address = cDbSql.pTable.Rows[0]["e_address"].ToString();

                }
                catch (Exception ex)
                {
                    // Fields assigned before a failing column lookup keep their new values. The
                    // error is only shown, not rethrown, so callers cannot tell that loading
                    // failed.
                    MessageBox.Show("基本情報データ取得に失敗しました。" + "\n" + ex.Message, "エラー",
                    MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
        }
        /// <summary>
        /// 基本情報（生徒別）データベースから、基本設定データを取得します。
        /// </summary>
        public void GetDBSeitKihonData()
        {
            Lib.ClsUtility clsUtility = new Lib.ClsUtility();

            using (SQLiteConnection conn = new SQLiteConnection())
            {
                conn.ConnectionString = "Data Source=" + Ini.StaticDB.DBPathName;
                try
                {
                    string sql;

                    // 管理情報を取得
                    sql = "Select * From Kanri";
                    cDbSql = new Lib.ClsDbSql(sql);
                    cDbSql.pConn = conn;
                    cDbSql.read();
                    // An empty Kanri table leaves these globals unchanged. Field<long> requires
                    // the columns to come back as 64-bit integers. SotugyoM, SotugyoD and
                    // MaxGakunen must not be NULL, since Field<long> throws on DBNull; only the
                    // two Kouki columns are tested and fall back to 0.
                    if (cDbSql.pTable.Rows.Count > 0)
                    {
                        ClsGlobalVar._sotuMonth_Zenki = cDbSql.pTable.Rows[0].Field<long>("SotugyoM");
                        ClsGlobalVar._sotuDay_Zenki = cDbSql.pTable.Rows[0].Field<long>("SotugyoD");
                        if (cDbSql.pTable.Rows[0]["SotugyoM_Kouki"] != System.DBNull.Value)
                        {
                            ClsGlobalVar._sotuMonth_Kouki = cDbSql.pTable.Rows[0].Field<long>("SotugyoM_Kouki");
                        }
                        else
                        {
                            ClsGlobalVar._sotuMonth_Kouki = 0;
                        }
                        if (cDbSql.pTable.Rows[0]["SotugyoD_Kouki"] != System.DBNull.Value)
                        {
                            ClsGlobalVar._sotuDay_Kouki = cDbSql.pTable.Rows[0].Field<long>("SotugyoD_Kouki");
                        }
                        else
                        {
                            ClsGlobalVar._sotuDay_Kouki = 0;
                        }
                        ClsGlobalVar._maxGakunen = cDbSql.pTable.Rows[0].Field<long>("MaxGakunen");
                    }
                    // 並び順情報取得
                    sql = "Select * From Narabikae";
                    cDbSql = new Lib.ClsDbSql(sql);
                    cDbSql.pConn = conn;
                    cDbSql.read();
                    string[] seito = new string[6];
                    // Narabikae must have a row: nothing checks the row count here, so an empty
                    // table throws into the catch. In that case no sort key is built, _sortSqlKey
                    // keeps its previous value, and the GakkaCD updates never run. Each of the six
                    // sort items passes through FncNullRepStr with "" as its second argument; the
                    // Replace calls below need non-null strings.
                    seito[0] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Seito1"), "");
                    seito[1] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Seito2"), "");
                    seito[2] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Seito3"), "");
                    seito[3] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Seito4"), "");
                    seito[4] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Seito5"), "");
                    seito[5] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Seito6"), "");
                    string[] down = new string[6];
                    // The toggles are read through ToString, so NULL becomes an empty string. Each
                    // toggle pairs by index with the seito entry of the same number.
                    down[0] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0]["Seito1Togle"].ToString(), "");
                    down[1] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0]["Seito2Togle"].ToString(), "");
                    down[2] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0]["Seito3Togle"].ToString(), "");
                    down[3] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0]["Seito4Togle"].ToString(), "");
                    down[4] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0]["Seito5Togle"].ToString(), "");
                    down[5] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0]["Seito6Togle"].ToString(), "");
                    string[] gakka = new string[10];
                    // The position of a department name sets its code: Gakka1 gets "01" and so on
                    // up to Gakka10, which gets "10".
                    gakka[0] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka1"), "");
                    gakka[1] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka2"), "");
                    gakka[2] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka3"), "");
                    gakka[3] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka4"), "");
                    gakka[4] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka5"), "");
                    gakka[5] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka6"), "");
                    gakka[6] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka7"), "");
                    gakka[7] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka8"), "");
                    gakka[8] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka9"), "");
                    gakka[9] = clsUtility.FncNullRepStr(cDbSql.pTable.Rows[0].Field<string>("Gakka10"), "");
                    for (int i = 0; i < seito.Length; i++)
                    {
                        // Maps the Japanese labels stored in Narabikae to the column names used in
                        // the sort clause; "クラス", for example, becomes "Class". A label not in
                        // this list passes unchanged into the ORDER BY text.
                        seito[i] = seito[i].Replace("学科", "GakkaCD");
                        seito[i] = seito[i].Replace("学年", "Gakunen");
                        seito[i] = seito[i].Replace("クラス", "Class");
                        seito[i] = seito[i].Replace("出席番号", "SyssekiNo");
                        seito[i] = seito[i].Replace("性別", "SexCD");
                        seito[i] = seito[i].Replace("生徒コード", "SeitoCode");
                    }
                    for (int i = 0; i < down.Length; i++)
                    {
                        // A toggle of "0" becomes asc and "1" becomes desc. An empty toggle stays
                        // empty, which leaves that column at SQL's default ascending order.
                        down[i] = down[i].Replace("0", "asc").Replace("1", "desc");
                    }
                    // SQL文字列用に学科名のシングルクォートをエスケープする
                    for (int i = 0; i < gakka.Length; i++)
                    {
                        // Doubled quotes let a name containing ' sit inside the quoted literals of
                        // the updates below.
                        gakka[i] = gakka[i].Replace("'", "''");
                    }
                    string up_down = "";
                    // Reset before building so that a clause from an earlier call is not extended.
                    ClsGlobalVar._sortSqlKey = "";
                    for (int i = 0; i < seito.Length; i++)
                    {
                        // Empty sort slots are skipped, but i still indexes down, so each
                        // direction stays with its own slot.
                        if (!string.IsNullOrEmpty(seito[i]))
                        {
                            up_down = down[i].ToString();
                            if (ClsGlobalVar._sortSqlKey == "")
                            {
                                switch (seito[i])
                                {
                                    case "Class":
                                        // Class is sorted by length first and then by value, so
                                        // unpadded text classes come out with 2 before 10. Both
                                        // parts take the same direction.
                                        ClsGlobalVar._sortSqlKey = "Length(" + seito[i] + ") " + up_down + "," + seito[i] + " " + up_down;
                                        break;
                                    default:
                                        ClsGlobalVar._sortSqlKey = seito[i] + " " + up_down;
                                        break;
                                }
                            }
                            else
                            {
                                switch (seito[i])
                                {
                                    case "Class":
                                        ClsGlobalVar._sortSqlKey += ",Length(" + seito[i] + ") " + up_down + "," + seito[i] + " " + up_down;
                                        break;
                                    default:
                                        ClsGlobalVar._sortSqlKey += "," + seito[i] + " " + up_down;
                                        break;
                                }
                            }
                        }
                    }
                    // Worked example: seito = クラス, 出席番号, then blanks, with toggles 1 and 0, gives
                    // " order by Length(Class) desc,Class desc,SyssekiNo asc, SeitoCode ASC". With
                    // every slot empty the key stays "" and no SeitoCode tie-breaker is added.
                    if (ClsGlobalVar._sortSqlKey != "")
                    {
                        ClsGlobalVar._sortSqlKey = " order by " + ClsGlobalVar._sortSqlKey;
                        // 生徒コードが選択されていない場合は、生徒コード昇順を追加する
                        if (!ClsGlobalVar._sortSqlKey.Contains("SeitoCode"))
                        {
                            ClsGlobalVar._sortSqlKey += ", SeitoCode ASC";
                        }
                    }

                    // 生徒情報の学科を学科CDに変換
                    sql = "update SeitoDaicyo set GakkaCD='99'";
                    Lib.ClsDbSql2 cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");

                    // Position i in gakka sets code i+1 as two digits. The updates run in order,
                    // so if two slots hold the same name, the later and higher code is the one
                    // left in the table.
                    sql = "update SeitoDaicyo set GakkaCD='01' where Gakka='" + gakka[0] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='02' where Gakka='" + gakka[1] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='03' where Gakka='" + gakka[2] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='04' where Gakka='" + gakka[3] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='05' where Gakka='" + gakka[4] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='06' where Gakka='" + gakka[5] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='07' where Gakka='" + gakka[6] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='08' where Gakka='" + gakka[7] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='09' where Gakka='" + gakka[8] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                    sql = "update SeitoDaicyo set GakkaCD='10' where Gakka='" + gakka[9] + "'";
                    cDbSql2 = new Lib.ClsDbSql2();
                    cDbSql2.pConn = conn;
                    cDbSql2.Set(sql);
                    cDbSql2.ExecNone("");
                }
                catch (Exception ex)
                {
                    // Only the message is shown. Statements already executed stay applied, later
                    // ones are skipped, and the globals keep whatever was set before the failure.
                    MessageBox.Show(ex.Message);
                }
            }
        }
        /// <summary>
        /// 学科を学科CDに変換する
        /// </summary>
        /// <param name="PpGakka">学科</param>
        /// <returns>学科CD</returns>
        public string RetGakkaCD(string PpGakka)
        {
            // A null or empty name maps to "99" without any query.
            if (string.IsNullOrEmpty(PpGakka))
            {
                return "99";
            }
            else
            {
                // There is no catch in this method, so a failing query propagates to the caller.
                using (SQLiteConnection conn = new SQLiteConnection())
                {
                    conn.ConnectionString = "Data Source=" + Ini.StaticDB.DBPathName;
                    // The Narabikae row is read again on every call. The comparison is done in
                    // memory with exact, case-sensitive string equality, so no quote escaping is
                    // needed here.
                    string sql = "Select * From Narabikae";
                    cDbSql = new Lib.ClsDbSql(sql);
                    cDbSql.pConn = conn;
                    cDbSql.read();
                    if (cDbSql.pTable.Rows.Count > 0)
                    {
                        // Slots are checked from Gakka1 upward and the first match returns: a name
                        // stored in both Gakka2 and Gakka5 yields "02". No match, or an empty
                        // table, falls through to "99".
                        if (cDbSql.pTable.Rows[0]["Gakka1"].ToString() == PpGakka)
                        {
                            return "01";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka2"].ToString() == PpGakka)
                        {
                            return "02";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka3"].ToString() == PpGakka)
                        {
                            return "03";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka4"].ToString() == PpGakka)
                        {
                            return "04";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka5"].ToString() == PpGakka)
                        {
                            return "05";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka6"].ToString() == PpGakka)
                        {
                            return "06";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka7"].ToString() == PpGakka)
                        {
                            return "07";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka8"].ToString() == PpGakka)
                        {
                            return "08";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka9"].ToString() == PpGakka)
                        {
                            return "09";
                        }
                        if (cDbSql.pTable.Rows[0]["Gakka10"].ToString() == PpGakka)
                        {
                            return "10";
                        }
                    }
                    return "99";
                }
            }
        }
    }
}
