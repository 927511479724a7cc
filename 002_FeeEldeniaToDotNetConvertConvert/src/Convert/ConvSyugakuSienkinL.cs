/*
 * Imports support-fund list rows for earlier fiscal years into _param.TableName, with the same row
 * conversion as the current-year loader. CreateSQL derives the era short name and Western fiscal
 * year from the era year in line[0], moves Year forward by one for months 1 to 3, reformats the
 * payment date and pads one-character class codes before building the INSERT. ThroughCondition
 * skips rows missing the year, month or student code. DBDelete clears every row whose Seireki is
 * below the current fiscal year and keeps the current year's rows.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;
using System;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 就学支援金管理一覧過年度
    /// </summary>
    public class ConvSyugakuSienkinL : AbstractConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="param">パラメータ</param>
        public ConvSyugakuSienkinL(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// コラム情報初期化
        /// </summary>
        protected override void CreateColumn()
        {
            // Eighteen headings, in the order CreateSQL reads line[0] to line[17].
            columns = new string[] {
                "年度"
                ,"月"
                ,"生徒CD"
                ,"学科"
                ,"学年"
                ,"クラス"
                ,"出席番号"
                ,"生徒氏名"
                ,"金額"
                ,"支払方法"
                ,"支払日"
                ,"摘要"
                ,"Check"
                ,"１年留Flag"
                ,"cnt"
                ,"年"
                ,"学科CD"
                ,"クラスCD"
            };
        }

        /// <summary>
        /// insert文を作成する
        /// </summary>
        /// <param name="line">csvファイルrow行</param>
        /// <param name="index">csvファイルのrow行目</param>
        /// <returns>insert文</returns>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // 年度
            int getYear = 0;
            // A line[0] that is not an integer leaves getYear at 0. That 0 still drives the era
            // lookup and is written to Nendo.
            int.TryParse(line[0], out getYear);
            // 元号タグ
            string getTag = ClsCommon.GetTaisyoGengoShortName(getYear);

            // 和暦年度を西暦年度に直す（元号切替も考慮されている）
            DateTime seirekiDateTime = ClsCommon.WarekiToSeireki(ClsCommon.GetShortNameToGengo(getTag) + line[0] + "年04月02日");
            // 和暦年度の元年日付から和暦年度を取得する
            int taisyoNendo = ClsCommon.GetSeirekiNendo(seirekiDateTime.Year + "/04/02");

            // taisyoNendo, derived from the era name, line[0] and a 04月02日 date, fills Seireki.
            // wNendo starts from it and fills Year.
            int wNendo = taisyoNendo;

            int getMonth;
            int.TryParse(line[1], out getMonth);
            // With taisyoNendo N, months 1 to 3 give Year N+1 and months 4 to 12 give N. An
            // unparsable month becomes 0 and keeps N.
            if (getMonth >= 1 && getMonth <= 3)
            {
                wNendo = taisyoNendo + 1;
            }


            // 支払い日
            string strShiharaiYMD = "";
            // mdb時に日付がセットされる
            // mdb日付（0000000000.00000）
            // 1000000000.0000000(mdb日付)=2001/1/1 0:00:00.000
            string mdbDayTime = line[10];
            // GetYmd reformats only a value split by exactly one space, such as a date part and a
            // time part, and it uses the part before the space. An empty value, one without a
            // space, or one with more spaces leaves strShiharaiYMD empty for NullOrString.
            if (mdbDayTime != "")
            {
                string[] split = mdbDayTime.Split(' ');
                if (split.Length == 2)
                {
                    strShiharaiYMD = ClsCommon.GetYmd(split[0]);
                }
            }

            string key = "";
            // A one-character class code gets a leading space, so "A" becomes " A". Other lengths
            // pass through unchanged. line[17] must not be null, because its Length is read.
            if (line[17].Length == 1)
            {
                key = " " + line[17];
            }
            else
            {
                key = line[17];
            }

            StringBuilder sb = new StringBuilder();
            sb.Append("INSERT INTO " + _param.TableName + "( ");
            sb.Append("    Seireki ");
            sb.Append("   ,Gengo ");
            sb.Append("   ,Nendo ");
            sb.Append("   ,MM ");
            sb.Append("   ,StudentCD ");
            sb.Append("   ,Gakka ");
            sb.Append("   ,Gakunen ");
            sb.Append("   ,Class ");
            sb.Append("   ,SyusekiNo ");
            sb.Append("   ,Name ");
            sb.Append("   ,Money ");
            sb.Append("   ,SiharaiHoho ");
            sb.Append("   ,SiharaiYMD ");
            sb.Append("   ,Tekiyo ");
            sb.Append("   ,Check0 ");
            sb.Append("   ,OneYearFlag ");
            sb.Append("   ,Cnt ");
            sb.Append("   ,Year ");
            sb.Append("   ,GakkaCD ");
            sb.Append("   ,ClassCD ");
            sb.Append(") ");
            sb.Append("VALUES ");
            sb.Append("( ");
            // Values pair one to one with the column list. Nendo gets the parsed getYear, and Year
            // gets wNendo rather than a field of line.
            sb.Append(" " + taisyoNendo);
            sb.Append("  , " + ClsDbSql.SqlEescape(getTag));
            sb.Append("  , " + getYear);
            sb.Append("  , " + ClsCommon.StrToInt(line[1]));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[2]));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[3]));
            sb.Append("  , " + ClsCommon.StrToInt(line[4]));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[5]));
            sb.Append("  , " + ClsCommon.StrToInt(line[6]));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[7]));
            sb.Append("  , " + ClsCommon.StrToInt(line[8]));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[9]));
            sb.Append("  , " + ClsCommon.NullOrString(strShiharaiYMD));
            sb.Append("  , " + ClsDbSql.SqlEescape(line[11]));
            sb.Append("  , " + ClsCommon.StrToInt(line[12]));
            sb.Append("  , " + ClsCommon.NullOrInt(line[13]));
            sb.Append("  , " + ClsCommon.StrToInt(line[14]));
            sb.Append("  , " + ClsCommon.StrToInt(wNendo.ToString()));
            sb.Append("  , " + ClsCommon.StrToInt(line[16]));
            // クラスCD
            sb.Append("  , " + ClsDbSql.SqlEescape(key));
            sb.Append(") ");

            return sb.ToString();
        }

        /// <summary>
        /// スルー可能な条件を記載する
        /// </summary>
        /// <param name="line">csvファイルrow行</param>
        /// <returns>処理をスルーする場合Ture</returns>
        protected override bool ThroughCondition(string[] line)
        {
            // 年度
            if (string.IsNullOrEmpty(line[0]))
            {
                // The checks run in order, and the first empty field sets the message. A row
                // missing both year and month reports the year.
                throughMsg = "就学支援金管理一覧過年度：年度が入っていません。";
                return true;
            }
            // 月
            if (string.IsNullOrEmpty(line[1]))
            {
                throughMsg = "就学支援金管理一覧過年度：月が入っていません。";
                return true;
            }
            // 生徒CD
            if (string.IsNullOrEmpty(line[2]))
            {
                throughMsg = "就学支援金管理一覧過年度：生徒CDが入っていません。";
                return true;
            }
            return false;
        }

        /// <summary>
        /// テーブルを削除する
        /// </summary>
        /// <returns>
        /// 　true：正常終了
        /// 　false：異常終了または、対象件数零件
        /// </returns>
        protected override bool DBDelete()
        {
            // 西暦年度
            int seireiNendo = ClsCommon.GetTodaySeirekiNendo(true);

            // 消去ｓｑｌを作成する
            string deleteSQL = "Delete from " + _param.TableName;
            // If GetTodaySeirekiNendo(true) returns N, rows with Seireki N-1 and older are deleted
            // and rows for N survive. ConvSyugakuSienkin deletes exactly N instead.
            deleteSQL += " where Seireki < " + seireiNendo + "";

            // 削除状態フラグ
            bool deleteFlag = true;

            ClsDbSql db = new ClsDbSql(deleteSQL);
            // SQLiteConnectionオブジェクトの作成 → 自動DISPOSE
            using (SQLiteConnection dbcon = new SQLiteConnection())
            {

                // Any failure from opening through commit lands in the catch, which shows a
                // message box and returns false without rethrowing.
                try
                {
                    // SQLiteConnectionオブジェクトを開く
                    dbcon.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;

                    db.pConn = dbcon;

                    db.Open();
                    db.CreateCommand();
                    db.Begin();    // ﾄﾗﾝｻﾞｸｼｮﾝ:BEGIN

                    db.UPDATE_Tran(deleteSQL);
                    db.Commit();   // ｺﾐｯﾄ
                }
                catch (Exception ex)
                {
                    deleteFlag = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // SQLiteConnectionオブジェクトを閉じる
                    db.Close();
                }
            }

            // deleteFlag changes only in the catch, so deleting zero rows still returns true.
            return deleteFlag;
        }
    }
}
