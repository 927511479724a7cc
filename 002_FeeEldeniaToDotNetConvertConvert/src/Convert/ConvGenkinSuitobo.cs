/*
 * Loads current-year cash ledger rows from CSV into SQLite. DBDelete first removes rows whose
 * Seireki equals the year from GetTodaySeirekiNendo(true), then calls GetMaxNo and stores the next
 * free No in _maxId. CreateSQL builds one INSERT per row: it converts the era year, month and day
 * fields into a yyyy-MM-dd date and stamps today's Gregorian fiscal year, era and Japanese fiscal
 * year. ThroughCondition keeps rows without a complete date away from CreateSQL. CreateSQL reads
 * _maxId but only DBDelete sets it, so the delete must run before the inserts for NO to hold the
 * fresh number.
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
    /// 現金出納簿
    /// </summary>
    public class ConvGenkinSuitobo : AbstractConvert
    {
        /*--------------------------------------------*/
        /* コンストラクタ                             */
        /*--------------------------------------------*/
        public ConvGenkinSuitobo(ClsParameter param) : base(param)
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
            // 年月日取得
            int nendo = ClsCommon.GetWarekiNendo(DateTime.Today.ToString("yyyy/MM/dd"));
            // Together with nendo and todaySeireki, these values describe the current date, not
            // the row. They are recomputed on every call, so all rows of a run carry the same
            // Gengo, Nendo and Seireki.
            string shortGengo = ClsCommon.GetTodayGengoShortName("");
            int todaySeireki = ClsCommon.GetTodaySeirekiNendo(true);

            // 年月日生成
            int.TryParse(line[0], out int nendoShowa);   // 年0
            // The era is chosen from the numeric year field alone, which is 0 if it fails to
            // parse. The full era name is then prefixed to the raw year, month and day, giving a
            // string such as era name + "5年4月1日".
            var gengotyo = ClsCommon.GetShortNameToGengo(ClsCommon.GetTaisyoGengoShortName(nendoShowa));
            // Month and day enter the string exactly as written in the CSV; only the year was
            // parsed before this point.
            System.DateTime eigou = ClsCommon.WarekiToSeireki(gengotyo + line[0] + "年" + line[1] + "月" + line[2] + "日");
            // The yyyy-MM-dd form zero-pads month and day, so these strings sort in date order
            // when compared as text.
            string eigouYMD = eigou.ToString("yyyy-MM-dd");
            
            // インサート文作成
            System.Text.StringBuilder strSql = new System.Text.StringBuilder();
            // There are 17 column names here and 17 values appended below, paired by position.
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
            // The first value has no leading comma; every value after it is appended with one.
            strSql.Append($"{ClsDbSql.SqlEescape(eigouYMD)}");   //0.年月日
            strSql.Append("," + todaySeireki); //1.西暦年度
            strSql.Append("," + ClsDbSql.SqlEescape(shortGengo));          //2.元号
            strSql.Append("," + nendo);                                     //3.年度
            // Year, Month and Day keep the raw CSV numbers through StrToInt, alongside the
            // converted date in YMD.
            strSql.Append("," + ClsCommon.StrToInt(line[0]));         //4.収年
            strSql.Append("," + ClsCommon.StrToInt(line[1]));         //5.収月
            strSql.Append("," + ClsCommon.StrToInt(line[2]));         //6.収日
            strSql.Append("," + ClsDbSql.SqlEescape(line[3]));                        //7.款ｺ-ﾄﾞ
            strSql.Append("," + ClsDbSql.SqlEescape(line[4]));                        //8.款
            strSql.Append("," + ClsDbSql.SqlEescape(line[5]));                        //9.費目名
            // The receipt, payment and balance amounts, and the cash flag after them, all go
            // through StrToInt and are appended unquoted.
            strSql.Append("," + ClsCommon.StrToInt(line[6]));            //10.日計表受
            strSql.Append("," + ClsCommon.StrToInt(line[7]));            //11.収入金受
            strSql.Append("," + ClsCommon.StrToInt(line[8]));            //12.受
            strSql.Append("," + ClsCommon.StrToInt(line[9]));            //13.払
            strSql.Append("," + ClsCommon.StrToInt(line[10]));            //14.残
            strSql.Append("," + ClsCommon.StrToInt(line[11]));            //15.保管現金Flg
            // NO is the _maxId set by DBDelete. Nothing in this class changes it between rows, so
            // each row built here receives that same value.
            strSql.Append("," + _maxId);                            //16.NO
            strSql.Append(")");

            return strSql.ToString();
        }

        // 行をスルーする際の条件（sqlも発行されない）
        protected override bool ThroughCondition(string[] line)
        {
            // The three checks run in order, so the message names the first empty field among
            // year, month and day. Passing all three guarantees that the date string in CreateSQL
            // has every part.
            if (line[0] == "")
            {
                throughMsg = "現金出納簿：収年が入っていません。";
                return true;
            }
            if (line[1] == "")
            {
                throughMsg = "現金出納簿：収月が入っていません。";
                return true;
            }
            if (line[2] == "")
            {
                throughMsg = "現金出納簿：収日が入っていません。";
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
            // Equality removes only the current year's rows. Earlier years remain, and they still
            // count toward the next No that GetMaxNo computes.
            sql += " where Seireki = " + todaySeirekiNendo;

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

                    // GetMaxNo runs after Commit on its own connection, so it sees the table
                    // without this year's rows. If it fails, it shows its own message and returns
                    // 0, while DBDelete still returns true.
                    _maxId = GetMaxNo();

                }
                catch (Exception ex)
                {
                    // 失敗
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    // On failure _maxId is not updated, because the GetMaxNo call comes after the
                    // step that threw.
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
            // ifnull turns the NULL that max returns on an empty table into 0. The result is
            // therefore 1 for an empty table, or for example 42 when the highest No is 41.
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
                    // SQLite returns the integer sum as a 64-bit value, which is why the cell is
                    // cast to long. The aggregate yields exactly one row, read at index 0.
                    no = (long)dbCom.pTable.Rows[0]["maxno"];
                }
                catch (Exception ex)
                {
                    // After this message the method returns the initial 0 rather than a valid next
                    // number.
                    MessageBox.Show("No取得にに失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // The connection is closed here only if Open succeeded; the using then
                    // disposes it in every case.
                    if (conn.State == System.Data.ConnectionState.Open)
                        conn.Close();
                }
                return no;
            }
        }
    }
}
