/*
 * Imports account-transfer notice rows for past years into the table named by _param.TableName, in
 * the database at ClsStaticDB.StaticDB. DBDelete clears every row older than the current fiscal
 * year, then GetMaxNo stores the next Key in _maxId. CreateSQL appends _maxId to each INSERT, so
 * it relies on DBDelete having run first. ThroughCondition drops rows without a year or student
 * code. CreateSQL converts the era year into a Western fiscal year and maps the export fields onto
 * 27 columns, keeping the current year's row layout.
 */
using System;
using NorriTra;
using FeeEldeniaToDotNetConvert.Lib;
using System.Data.SQLite;
using FeeEldeniaToDotNetConvert.Ini;
using System.Windows.Forms;
using System.Text;
using FeeEldeniaToDotNetConvert.Cls;

namespace FeeEldeniaToDotNetConvert.Convert
{
    public class ConvKouzaFurikaeTuuchiL : AbstractConvert
    {
        public ConvKouzaFurikaeTuuchiL(ClsParameter param) : base(param) { }

        /// <summary>
        /// データテーブルのフィールド名を作成します。
        /// </summary>
        protected override void CreateColumn()
        {
            // Headers in export order. CreateSQL reads by these positions: 0 is 年度, 1 is 報告年, 18
            // is 報告年月日, and 22 is クラスCD.
            columns = new String[] { "年度", "報告年", "報告月","報告区分","生徒CD","学科","学年","クラス","出席番号","生徒氏名"
            ,"授業料","PTA","生徒会","納付1","納付2","納付3","納付4","滞納フラグ11月","報告年月日","Flag","年","学科CD","クラスCD"
            };
        }

        protected override string CreateSQL(string[] line, int index = 0)
        {
            Int32 intNendo = 0;
            // A non-numeric year leaves intNendo at 0, but rows with an empty year never reach
            // this method.
            Int32.TryParse(line[0], out intNendo);
            // The short era name for the year number is turned back into the era name and joined
            // with line[0] and "年04月02日". The Gregorian year of that date plus "/04/02" gives
            // seireki through GetSeirekiNendo.
            String gengo = ClsCommon.GetTaisyoGengoShortName(intNendo);
            DateTime dt = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(gengo) + line[0] + "年04月02日");
            Int32 seireki = ClsCommon.GetSeirekiNendo(dt.Year + "/" + "04/02");
            Int32 intHokokuNendo = 0;
            Int32.TryParse(line[1], out intHokokuNendo);
            String hokokiGengo = "";
            // A report year of 0 or non-numeric text writes an empty report era.
            if (intHokokuNendo == 0) {
                hokokiGengo = "";
            }
            else {
                hokokiGengo = ClsCommon.GetTaisyoGengoShortName(intHokokuNendo);
            }
            String hokokuYMD = "";
            String jyusinYMD = line[18];
            // Only a value that splits into exactly two parts on a space keeps its first part as
            // the date. Anything else, including an empty field, leaves hokokuYMD empty.
            if (jyusinYMD != "") {
                String[] wkJyusinYMD = jyusinYMD.Split(' ');
                if (wkJyusinYMD.Length == 2) {
                    hokokuYMD = ClsCommon.GetYmd(wkJyusinYMD[0]);
                }
            }
            //例： 1 → 　1               10以下空欄編集
            String strJyusinTuki = "";
            // A single-character class code gets a leading space, so "7" becomes " 7", while
            // longer and empty codes are unchanged. This value is written to ClassCD.
            if (line[22].Length == 1) {
                strJyusinTuki = " " + line[22];
            }
            else {
                strJyusinTuki = line[22];
            }
            StringBuilder builder = new StringBuilder();
            builder.Append("INSERT INTO " + _param.TableName + "( ");
            builder.Append("    Seireki ");
            builder.Append("   ,Gengo ");
            builder.Append("   ,Nendo ");
            builder.Append("   ,HokokuGengo ");
            builder.Append("   ,HokokuYY ");
            builder.Append("   ,HokokuMM ");
            builder.Append("   ,HokokuNo ");
            builder.Append("   ,StudentCD ");
            builder.Append("   ,Gakka ");
            builder.Append("   ,Gakunen ");
            builder.Append("   ,Class ");
            builder.Append("   ,SyussekiNo ");
            builder.Append("   ,NAME ");
            // ParentName has no source field and is stored as NULL; Fee onwards follow the
            // CreateColumn order from "授業料".
            builder.Append("   ,ParentName ");
            builder.Append("   ,Fee ");
            builder.Append("   ,PTA ");
            builder.Append("   ,Seitokai ");
            builder.Append("   ,Nofu01 ");
            builder.Append("   ,Nofu02 ");
            builder.Append("   ,Nofu03 ");
            builder.Append("   ,Nofu04 ");
            builder.Append("   ,HokokuYMD ");
            builder.Append("   ,Flag ");
            builder.Append("   ,YEAR ");
            builder.Append("   ,GakkaCD ");
            builder.Append("   ,ClassCD ");
            builder.Append("   ,Key ");
            builder.Append(") ");
            builder.Append("VALUES ");
            builder.Append("( ");
            // The order must match the column list: 27 values, with NULL for ParentName, line[19]
            // to line[21] for Flag, YEAR and GakkaCD, the padded code for ClassCD, and _maxId for
            // Key.
            builder.Append(seireki);
            builder.Append("  , " + ClsDbSql.SqlEescape(gengo));
            builder.Append("  , " + intNendo);
            builder.Append("  , " + ClsDbSql.SqlEescape(hokokiGengo));
            builder.Append("  , " + ClsCommon.NullOrInt(line[1]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[2]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[3]));
            builder.Append("  , " + ClsDbSql.SqlEescape(line[4]));
            builder.Append("  , " + ClsDbSql.SqlEescape(line[5]));
            // Grade and attendance number use StrToInt, while report and fee fields use NullOrInt.
            builder.Append("  , " + ClsCommon.StrToInt(line[6]));
            builder.Append("  , " + ClsDbSql.SqlEescape(line[7]));
            builder.Append("  , " + ClsCommon.StrToInt(line[8]));
            builder.Append("  , " + ClsDbSql.SqlEescape(line[9]));
            builder.Append("  , NULL");
            builder.Append("  , " + ClsCommon.NullOrInt(line[10]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[11]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[12]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[13]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[14]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[15]));
            builder.Append("  , " + ClsCommon.NullOrInt(line[16]));
            builder.Append("  , " + ClsCommon.NullOrString(hokokuYMD));
            builder.Append("  , " + ClsCommon.NullOrInt(line[19]));
            builder.Append("  , " + ClsCommon.StrToInt(line[20]));
            builder.Append("  , " + ClsCommon.StrToInt(line[21]));
            builder.Append("  , " + ClsDbSql.SqlEescape(strJyusinTuki));
            builder.Append("  , " + _maxId);
            builder.Append(") ");
            return builder.ToString();
        }
        /// <summary>
        /// キーが空欄はスキップ
        /// </summary>
        protected override bool ThroughCondition(String[] line)
        {
            // The year is tested first, so a row lacking both the year and the student code gets
            // only the year message.
            if (string.IsNullOrEmpty(line[0])) {
                throughMsg = "異動修正通知管理過年度：年度が入っていません。";
                return true;
            }
            if (string.IsNullOrEmpty(line[4])) {
                throughMsg = "異動修正通知管理過年度：生徒CDが入っていません。";
                return true;
            }
            return false;
        }

        /// <summary>
        /// Key項目を取得する
        /// </summary>
        public Int64 GetMaxNo()
        {
            Int64 maxno = 0;
            using (SQLiteConnection conn = new SQLiteConnection()) {
                conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;
                try {
                    ClsDbSql sql = new ClsDbSql();
                    conn.Open();
                    sql.pConn = conn;
                    // ifnull gives 1 for an empty table, and a highest Key of 41 gives 42.
                    string selectSQL = "select ifnull(max(Key),0) + 1 as maxno from " + _param.TableName;
                    sql.Set(selectSQL);
                    sql.read();
                    // The cast expects the 64-bit integer that SQLite returns here.
                    maxno = (Int64)sql.pTable.Rows[0]["maxno"];
                }
                catch (Exception ex) {

                    // After this message the method returns 0, and DBDelete stores that 0 as
                    // _maxId.
                    MessageBox.Show("Key取得に失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally {

                    // The connection is closed only if it opened; the using block disposes it in
                    // every case.
                    if (conn.State == System.Data.ConnectionState.Open)
                        conn.Close();
                }
                return maxno;
            }
        }

        protected override bool DBDelete()
        {
            // The current fiscal year comes from today's date.
            Int32 seireki = ClsCommon.GetTodaySeirekiNendo(true);
            string sql = "Delete from " + _param.TableName;
            // The comparison is "<", so only earlier years are removed and rows of the current
            // year stay in this table.
            sql += " where Seireki < " + seireki;
            bool b = true;
            ClsDbSql sql1 = new ClsDbSql(sql);
            using (SQLiteConnection conn = new SQLiteConnection()) {
                try {
                    conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;
                    sql1.pConn = conn;
                    sql1.Open();
                    sql1.CreateCommand();
                    sql1.Begin();
                    sql1.UPDATE_Tran(sql);
                    sql1.Commit();
                    // The next Key is read after the commit so it counts only the remaining rows.
                    // A failed delete skips this line and leaves _maxId unchanged.
                    _maxId = GetMaxNo();
                }
                catch (Exception ex) {
                    b = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message
                        , "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally {
                    sql1.Close();
                }
                return b;
            }
        }
    }
}
