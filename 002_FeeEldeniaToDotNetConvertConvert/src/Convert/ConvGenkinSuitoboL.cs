/*
 * Loads the previous fiscal year's cash ledger from CSV in the same shape as the current-year
 * ledger. It differs in which year it stamps and which rows it clears. CreateSQL derives the
 * Japanese fiscal year, era and Gregorian fiscal year from the date one year before today.
 * DBDelete removes every row whose Seireki is below the current year from
 * GetTodaySeirekiNendo(true), then sets _maxId from GetMaxNo. ThroughCondition rejects rows
 * lacking a year, month or day. CreateSQL reads _maxId for the NO column, so the delete must run
 * before the inserts.
 */
using System;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 過年度用現金出納簿
    /// </summary>
    public class ConvGenkinSuitoboL : AbstractConvert
    {
        /*--------------------------------------------*/
        /* コンストラクタ                             */
        /*--------------------------------------------*/
        public ConvGenkinSuitoboL(ClsParameter param) : base(param)
        {
        }

        /*--------------------------------------------*/
        /* 配列を作成                                 */
        /*--------------------------------------------*/
        protected override void CreateColumn()
        {
            /***** データサイズと同じにすること *****/
            columns = new[]
                       {
                           "収年",              //0
                           "収月",              //1
                           "収日",              //2 
                           "款ｺ-ﾄﾞ",             //3
                           "款",                //4
                           "費目名",            //5
                           "日計表受",          //6
                           "収入金受",          //7
                           "受",                //8
                           "払",                //9
                           "残",                //10
                           "保管現金Flg",       //11
                        };
        }

        /*--------------------------------------------*/
        /* インサート文の作成                         */
        /*--------------------------------------------*/
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // 1年減らした金銭会計年度を出す必要あり

            DateTime today;
            // Today is taken fresh on every call to CreateSQL, so the shifted date is recomputed
            // for each row.
            today = DateTime.Today;
            // AddYears(-1) moves back one calendar year. On February 29 it yields February 28 of
            // the prior year, which stays in the same month.
            today = today.AddYears(-1);
            // The shifted date is handed to the ClsCommon helpers as a yyyy/MM/dd string.
            string oneYearAgoDate = today.ToString("yyyy/MM/dd");

            // 年月日取得
            int nendo = ClsCommon.GetWarekiNendo(oneYearAgoDate);
            // The one-year-back date string is passed here, where the current-year converter
            // passes an empty string.
            string shortGengo = ClsCommon.GetTodayGengoShortName(oneYearAgoDate);
            // GetSeirekiNendo of the shifted date becomes Seireki, not today's year. DBDelete's
            // Seireki < filter uses today's year, so rows written here are removed on a later run
            // whenever their year is below that value.
            int todaySeireki = ClsCommon.GetSeirekiNendo(oneYearAgoDate);

            // 年月日生成
            int.TryParse(line[0], out int nendoShowa);   // 年0
            // As in the current-year ledger, the era is picked from the parsed year field alone,
            // and an unparsable year gives 0.
            var gengotyo = ClsCommon.GetShortNameToGengo(ClsCommon.GetTaisyoGengoShortName(nendoShowa));
            System.DateTime eigou = ClsCommon.WarekiToSeireki(gengotyo + line[0] + "年" + line[1] + "月" + line[2] + "日");
            // The yyyy-MM-dd form zero-pads month and day, so text order matches date order.
            string eigouYMD = eigou.ToString("yyyy-MM-dd");

            // インサート文作成
            System.Text.StringBuilder strSql = new System.Text.StringBuilder();
            // There are 17 column names here and 17 appended values below, paired by position.
            strSql.Append("Insert into " + _param.TableName + " ( ");
            strSql.Append(" YMD ");
            strSql.Append(" ,Seireki ");
            strSql.Append(" ,Gengo ");
            strSql.Append(" ,Nendo ");
            strSql.Append(" ,Year ");
            strSql.Append(" ,Month ");
            strSql.Append(" ,Day ");
            strSql.Append(" ,KanCD ");
            strSql.Append(" ,Kan ");
            strSql.Append(" ,Himoku ");
            strSql.Append(" ,NikkeihyoUke ");
            strSql.Append(" ,SyunyukinUke ");
            strSql.Append(" ,Uke ");
            strSql.Append(" ,Harai ");
            strSql.Append(" ,Zan ");
            strSql.Append(" ,Flag ");
            strSql.Append(" ,NO ");

            //-----------------値  ---
            strSql.Append("    )Values( ");
            strSql.Append($"{ClsDbSql.SqlEescape(eigouYMD)}");   //0.年月日
            // Seireki, Gengo and Nendo carry the shifted year's values and are the same for every
            // row of a run.
            strSql.Append("," + todaySeireki); //1.西暦年度
            strSql.Append("," + ClsDbSql.SqlEescape(shortGengo));          //2.元号
            strSql.Append("," + nendo);                                     //3.年度
            // The raw era year, month and day from the CSV are stored alongside the converted YMD.
            strSql.Append("," + ClsCommon.StrToInt(line[0]));         //4.収年
            strSql.Append("," + ClsCommon.StrToInt(line[1]));         //5.収月
            strSql.Append("," + ClsCommon.StrToInt(line[2]));         //6.収日
            strSql.Append("," + ClsDbSql.SqlEescape(line[3]));                        //7.款ｺ-ﾄﾞ
            strSql.Append("," + ClsDbSql.SqlEescape(line[4]));                        //8.款
            strSql.Append("," + ClsDbSql.SqlEescape(line[5]));                        //9.費目名
            strSql.Append("," + ClsCommon.StrToInt(line[6]));            //10.日計表受
            strSql.Append("," + ClsCommon.StrToInt(line[7]));            //11.収入金受
            strSql.Append("," + ClsCommon.StrToInt(line[8]));            //12.受
            strSql.Append("," + ClsCommon.StrToInt(line[9]));            //13.払
            strSql.Append("," + ClsCommon.StrToInt(line[10]));            //14.残
            strSql.Append("," + ClsCommon.StrToInt(line[11]));            //15.保管現金Flg
            // NO is the _maxId set in DBDelete. This class does not change it between rows, so
            // each row built here gets that value.
            strSql.Append("," + _maxId);                            //16.NO
            strSql.Append(")");

            return strSql.ToString();
        }

        // 行をスルーする際の条件（sqlも発行されない）
        protected override bool ThroughCondition(string[] line)
        {
            // The checks run in order, so the message names the first missing field. They also
            // ensure that the date built in CreateSQL has all three parts.
            if (line[0] == "")
            {
                throughMsg = "現金出納簿過年度：収年が入っていません。";
                return true;
            }
            if (line[1] == "")
            {
                throughMsg = "現金出納簿過年度：収月が入っていません。";
                return true;
            }
            if (line[2] == "")
            {
                throughMsg = "現金出納簿過年度：収日が入っていません。";
                return true;
            }
            return false;
        }

        /*--------------------------------------------*/
        /* 既存データの削除処理                       */
        /*                                            */
        /*--------------------------------------------*/
        protected override bool DBDelete()
        {
            int todaySeirekiNendo = ClsCommon.GetTodaySeirekiNendo(true);
            string sql = "Delete from " + _param.TableName;
            // Strict less-than removes every earlier year at once, not only last year. Rows
            // stamped with the current year or later are kept.
            sql += " where Seireki < " + todaySeirekiNendo;

            bool flg = true;
            ClsDbSql cDbSql = new ClsDbSql(sql);
            using (SQLiteConnection conn = new System.Data.SQLite.SQLiteConnection())
            {
                try
                {
                    conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;
                    cDbSql.pConn = conn;
                    cDbSql.Open();
                    cDbSql.CreateCommand();
                    cDbSql.Begin();
                    cDbSql.UPDATE_Tran(sql);
                    cDbSql.Commit();

                    // GetMaxNo runs only after Commit, so the next No reflects the table after the
                    // delete. If it fails it returns 0, while DBDelete still returns true.
                    _maxId = GetMaxNo();

                }
                catch (Exception ex)
                {
                    // 失敗
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    // When the delete throws, _maxId keeps its previous value because GetMaxNo is
                    // never reached.
                    flg = false;
                }
                finally
                {
                    cDbSql.Close();
                }
            }
            return flg;
        }

        /*--------------------------------------------*/
        /* 取得                                       */
        /*--------------------------------------------*/
        public long GetMaxNo()
        {
            long no = 0;
            // ifnull maps the NULL from an empty table to 0, so the result is 1 there. When the
            // highest remaining No is 7, the result is 8.
            string sql = "select ifnull(max(No),0) + 1 as maxno from " + _param.TableName;
            using (SQLiteConnection conn = new System.Data.SQLite.SQLiteConnection())
            {
                conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;
                try
                {
                    ClsDbSql dbCom = new ClsDbSql();
                    conn.Open();
                    dbCom.pConn = conn;
                    dbCom.Set(sql);
                    dbCom.read();
                    // The aggregate returns one row, and SQLite reports the integer as a 64-bit
                    // value, hence the cast to long.
                    no = (long)dbCom.pTable.Rows[0]["maxno"];
                }
                catch (Exception ex)
                {
                    // After this message the method returns 0 instead of a next number.
                    MessageBox.Show("No取得にに失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // The connection is closed only if Open succeeded, and the using disposes it
                    // afterward.
                    if (conn.State == System.Data.ConnectionState.Open)
                        conn.Close();
                }
                return no;
            }
        }
    }
}
