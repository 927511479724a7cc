/*
 * Loads a CSV of yearly fee rows into the SQLite table named by _param.TableName, giving every
 * inserted row Gakunen 9. Before loading, DBDelete removes Gakunen 9 rows for one western year.
 * CreateSQL builds one INSERT per CSV row, with its era and years taken from the row's year cell.
 * ThroughCondition skips rows whose year is empty. The code matches the current-year loader,
 * except that DBDelete passes false to GetTodaySeirekiNendo and the skip message differs.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;
using System;
using System.Data.SQLite;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// スポーツ共済掛金納入過年度生徒数ファイル変換クラス
    /// </summary>
    public class ConvNounyuSL : AbstractConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="param">パラメータクラス</param>
        public ConvNounyuSL(ClsParameter param)
            : base(param)
        {
        }
        /// <summary>
        /// DBから該当年度を削除
        /// </summary>
        /// <returns></returns>
        protected override bool DBDelete()
        {
            //年度取得「今日年度 - 1」、4月1日以降は 今日年度、未満は 今日年度 - 1 を返す。
            int iNendo = ClsCommon.GetTodaySeirekiNendo(false);
            //削除用sql作成
            string strSQL = "Delete from " + _param.TableName;
            //「学年」は「過年度」で固定。
            strSQL = strSQL + " where Gakunen= 9";
            // The year comes from GetTodaySeirekiNendo(false), while the current-year loader
            // passes true. Only Gakunen 9 rows whose Seireki equals that value are deleted, so
            // rows for other years are kept.
            strSQL = strSQL + " and Seireki=" + iNendo;
            // The result starts as true and is switched to false only in the catch block.
            bool result = true;
            //削除用SQL
            ClsDbSql clsDbSql = new ClsDbSql(strSQL);
            // Disposing the connection at the end of the using block follows clsDbSql.Close in the
            // finally block, so both happen on success and on failure.
            using (SQLiteConnection conn = new SQLiteConnection())
            {
                try
                {
                    // The connection reads the same database file, ClsStaticDB.StaticDB, that
                    // every other loader here writes to.
                    conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;
                    clsDbSql.pConn = conn;
                    //開く
                    clsDbSql.Open();
                    //コマンド作成
                    clsDbSql.CreateCommand();
                    //トランザクション開始
                    clsDbSql.Begin();
                    //更新
                    clsDbSql.UPDATE_Tran(strSQL);
                    //Tranをコミット
                    clsDbSql.Commit();
                }
                catch (Exception exp)
                {
                    // An exception at any step from Open to Commit skips the Commit, shows the
                    // table alias with the error text, and makes the method return false.
                    result = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + exp.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    clsDbSql.Close();
                }

            }
            // The caller gets true only when the delete was committed.
            return result;
        }
        /// <summary>
        /// 列名配列作成
        /// </summary>
        protected override void CreateColumn()
        {
            // The header has seventeen entries, which matches the highest index, line[16], that
            // CreateSQL reads.
            columns = new string[] { "年度", "学科", "授業料", "4", "5", "6", "7", "8", "9", "10", "11", "1", "2", "3", "私費合計", "FLAG", "キー" };
        }

        /// <summary>
        /// 行からSQLを作成
        /// </summary>
        /// <param name="line">CSVの行</param>
        /// <param name="index">index行目</param>
        /// <returns></returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            //対象年度
            int year = 0;
            // A non-numeric year leaves year at 0. The date string still uses the raw line[0], so
            // "3" becomes the era name plus "3年04月02日" before WarekiToSeireki converts it and its
            // Year is kept as Seireki.
            int.TryParse(line[0], out year);
            //対象元号
            string gengo = ClsCommon.GetTaisyoGengoShortName(year);
            //西暦名取得
            DateTime dTmp = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(gengo) + line[0] + "年04月02日");
            //対象年「4月」は対象なし
            int taisyoNen = dTmp.Year;
            //insert文作成
            System.Text.StringBuilder sql = new System.Text.StringBuilder();
            // Values are tied to these twenty column names only by their order, so adding or
            // moving a column means moving its value the same way.
            sql.Append("Insert into " + _param.TableName + " ( ");
            sql.Append(" Gengo ");
            sql.Append(" ,Nendo ");
            sql.Append(" ,Seireki ");
            sql.Append(" ,Gakunen ");
            sql.Append(" ,Fee ");
            sql.Append(" ,Fee04 ");
            sql.Append(" ,Fee05 ");
            sql.Append(" ,Fee06 ");
            sql.Append(" ,Fee07 ");
            sql.Append(" ,Fee08 ");
            sql.Append(" ,Fee09 ");
            sql.Append(" ,Fee10 ");
            sql.Append(" ,Fee11 ");
            sql.Append(" ,Fee12 ");
            sql.Append(" ,Fee01 ");
            sql.Append(" ,Fee02 ");
            sql.Append(" ,Fee03 ");
            sql.Append(" ,SUM ");
            sql.Append(" ,Flag ");
            sql.Append(" ,Key ");
            sql.Append("    )Values( ");
            // SqlEescape is used only for the era short name. The numbers from StrToInt and
            // NullOrInt are appended directly.
            sql.Append(ClsDbSql.SqlEescape(gengo));
            sql.Append("," + year);
            sql.Append("," + taisyoNen);
            // The fixed 9 is what lets DBDelete find these rows again on the next run.
            sql.Append(",9");
            // line[1] (the fee) goes into Fee.
            sql.Append("," + ClsCommon.StrToInt(line[1]));
            // line[2] through line[13] fill Fee04 to Fee12 and then Fee01 to Fee03, so April comes
            // first. For example, line[11] is stored as Fee01.
            sql.Append("," + ClsCommon.StrToInt(line[2]));
            sql.Append("," + ClsCommon.StrToInt(line[3]));
            sql.Append("," + ClsCommon.StrToInt(line[4]));
            sql.Append("," + ClsCommon.StrToInt(line[5]));
            sql.Append("," + ClsCommon.StrToInt(line[6]));
            sql.Append("," + ClsCommon.StrToInt(line[7]));
            sql.Append("," + ClsCommon.StrToInt(line[8]));
            sql.Append("," + ClsCommon.StrToInt(line[9]));
            sql.Append("," + ClsCommon.StrToInt(line[10]));
            sql.Append("," + ClsCommon.StrToInt(line[11]));
            sql.Append("," + ClsCommon.StrToInt(line[12]));
            sql.Append("," + ClsCommon.StrToInt(line[13]));
            // The SUM column takes line[14] as given, and the monthly values are not added up
            // here.
            sql.Append("," + ClsCommon.StrToInt(line[14]));
            // Flag and Key use NullOrInt, while the month and total cells use StrToInt.
            sql.Append("," + ClsCommon.NullOrInt(line[15]));
            sql.Append("," + ClsCommon.NullOrInt(line[16]));
            sql.Append(")");

            // The caller receives the INSERT text and is responsible for running it.
            return sql.ToString();
        }

        /// <summary>
        /// 通常の行なら False、スルーなら True
        /// </summary>
        /// <param name="line">CSVの行</param>
        /// <returns></returns>
        protected override bool ThroughCondition(string[] line)
        {
            //年度が空白なら、スルー
            if (line[0] == "")
            {
                // Only an empty year cell triggers the skip, and throughMsg gives the reason to
                // the caller.
                throughMsg = "スポーツ共済掛金納入生徒数過年度：年度が入っていません。";
                return true;
            }
            // Any row with a year is converted, even if other cells are empty.
            return false;
        }
    }
}
