/*
 * Loads per-student private-fee reduction rows for the previous fiscal year into _param.TableName.
 * DBDelete deletes the rows whose Seireki is below the current fiscal year and keeps the current
 * year's rows. It then sets _maxId from GetMaxNo on a fresh connection. CreateSQL builds one
 * INSERT per split CSV row. In it, Gengo and Nendo come from the date one year before today,
 * Seireki comes from ClsCommon.GetTodaySeirekiNendo(false), and NO is _maxId. ThroughCondition
 * passes over rows lacking a student code and puts the reason in throughMsg.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Ini;
using FeeEldeniaToDotNetConvert.Lib;
using System;
using System.Data;
using System.Data.SQLite;
using System.Text;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 私費個別修正過年度
    /// </summary>
    public class ConvShihiGenmenL : AbstractConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="param">パラメータ</param>
        public ConvShihiGenmenL(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// コラム情報初期化
        /// </summary>
        protected override void CreateColumn()
        {
            // Sixteen headings, in the order CreateSQL reads line[0] to line[15]. The months run
            // from 4 to 12 and then 1 to 3, matching Genmen04 through Genmen03.
            columns = new string[]
            {
                "生徒CD"
                ,"生徒氏名"
                ,"Ｐ免"
                ,"4"
                ,"5"
                ,"6"
                ,"7"
                ,"8"
                ,"9"
                ,"10"
                ,"11"
                ,"12"
                ,"1"
                ,"2"
                ,"3"
                ,"合計"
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
            // 西暦年度（前年）
            DateTime beforeDateTime = DateTime.Today;
            // AddYears(-1) keeps the month and day and turns 29 February into 28 February, so the
            // earlier date always exists.
            beforeDateTime = beforeDateTime.AddYears(-1);
            // The same yyyy/MM/dd text feeds both GetWarekiNendo and GetTodayGengoShortName, so
            // the era name and the era year come from one date.
            string beforeDateYMD = beforeDateTime.ToString("yyyy/MM/dd");
            // Unlike Gengo and Nendo, Seireki is not taken from beforeDateTime. It comes from
            // GetTodaySeirekiNendo with false, while DBDelete calls the same method with true.
            int seireiNendo = ClsCommon.GetTodaySeirekiNendo(false);

            // 和暦年度（前年）
            int warekiNendo = ClsCommon.GetWarekiNendo(beforeDateYMD);
            // 和暦名称（元号）
            string gengoName = ClsCommon.GetTodayGengoShortName(beforeDateYMD);

            StringBuilder sb = new StringBuilder();
            sb.Append("Insert into " + _param.TableName + " ( ");
            sb.Append("  Seireki ");
            sb.Append(" ,Gengo ");
            sb.Append(" ,Nendo ");
            sb.Append(" ,StudentCD ");
            sb.Append(" ,StudentName ");
            sb.Append(" ,Pmen ");
            sb.Append(" ,Genmen04 ");
            sb.Append(" ,Genmen05 ");
            sb.Append(" ,Genmen06 ");
            sb.Append(" ,Genmen07 ");
            sb.Append(" ,Genmen08 ");
            sb.Append(" ,Genmen09 ");
            sb.Append(" ,Genmen10 ");
            sb.Append(" ,Genmen11 ");
            sb.Append(" ,Genmen12 ");
            sb.Append(" ,Genmen01 ");
            sb.Append(" ,Genmen02 ");
            sb.Append(" ,Genmen03 ");
            sb.Append(" ,Total ");
            sb.Append(" ,NO ");
            sb.Append("    )Values( ");
            sb.Append(seireiNendo);
            sb.Append("," + ClsDbSql.SqlEescape(gengoName));
            sb.Append("," + warekiNendo);
            // Values pair one to one with the column list. line[0] to line[2] go in as text
            // through ClsDbSql.SqlEescape, and the thirteen month and total fields go through
            // ClsCommon.StrToInt. A row with fewer than sixteen fields throws
            // IndexOutOfRangeException.
            sb.Append("," + ClsDbSql.SqlEescape(line[StaticNumber.num00]));
            sb.Append("," + ClsDbSql.SqlEescape(line[StaticNumber.num01]));
            sb.Append("," + ClsDbSql.SqlEescape(line[StaticNumber.num02]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num03]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num04]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num05]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num06]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num07]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num08]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num09]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num10]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num11]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num12]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num13]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num14]));
            sb.Append("," + ClsCommon.StrToInt(line[StaticNumber.num15]));
            // _maxId is assigned in this class only in DBDelete, from GetMaxNo, so NO carries the
            // value that last call left.
            sb.Append("," + _maxId);
            sb.Append(")");

            return sb.ToString();
        }

        /// <summary>
        /// スルー可能な条件を記載する
        /// </summary>
        /// <param name="line">csvファイルrow行</param>
        /// <returns>処理をスルーする場合Ture</returns>
        protected override bool ThroughCondition(string[] line)
        {
            // Only null or "" counts as missing, so a student code of spaces is not skipped.
            if (string.IsNullOrEmpty(line[StaticNumber.num00]))
            {
                throughMsg = "私費個別修正過年度：生徒CDが入っていません。";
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
            // 西暦年度（本年）
            int seireiNendo = ClsCommon.GetTodaySeirekiNendo(true);

            // 消去ｓｑｌを作成する
            string deleteSQL = "Delete from " + _param.TableName;
            // If GetTodaySeirekiNendo(true) returns N, rows with Seireki N-1, N-2 and older are
            // deleted and rows for N survive. The current-year loader in ConvShihiGenmen deletes
            // exactly N instead.
            deleteSQL += " where Seireki < " + seireiNendo + "";

            // 削除状態フラグ
            bool deleteFlag = true;

            ClsDbSql db = new ClsDbSql(deleteSQL);
            // SQLiteConnectionオブジェクトの作成 → 自動DISPOSE
            using (SQLiteConnection dbcon = new SQLiteConnection())
            {

                // Any failure from opening through commit lands in the catch, which shows a
                // message box and returns false instead of rethrowing.
                try
                {
                    // SQLiteConnectionオブジェクトを開く
                    dbcon.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;

                    db.pConn = dbcon;

                    db.Open();
                    db.CreateCommand();
                    db.Begin();    // ﾄﾗﾝｻﾞｸｼｮﾝ:BEGIN

                    db.UPDATE_Tran(deleteSQL);
                    // After this commit, GetMaxNo opens its own connection and sees the table
                    // without the deleted rows. It swallows its own errors and returns 0, so
                    // deleteFlag stays true even then.
                    db.Commit();   // ｺﾐｯﾄ

                    // テーブルデータ削除後、最大番号を再取得する
                    _maxId = GetMaxNo();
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

            // deleteFlag changes only in the catch, so a delete that matches no rows still returns
            // true.
            return deleteFlag;
        }

        /// <summary>
        /// 最大番号取得
        /// </summary>
        /// <returns>対象テーブルの最大番号＋１</returns>
        public long GetMaxNo()
        {
            // 最大番号
            long maxNo = 0;

            // 通常は単一の出納年度の為、出納年度別の個別判定はせず、最大No取得のみを行う
            string selectSQL = "select ifnull(max(No),0) + 1 as maxno from " + _param.TableName;

            // SQLiteConnectionオブジェクトの作成 → 自動DISPOSE
            using (SQLiteConnection dbcon = new SQLiteConnection())
            {
                dbcon.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;

                try
                {
                    ClsDbSql db = new ClsDbSql();

                    dbcon.Open();
                    db.pConn = dbcon;
                    db.Set(selectSQL);
                    db.read();

                    // ifnull maps an empty table to 0 before the plus one, so an empty table gives
                    // 1 and a largest No of 57 gives 58. The cast requires a boxed long; any other
                    // type throws into the catch.
                    maxNo = (long)db.pTable.Rows[StaticNumber.num00]["maxno"];
                }
                catch (Exception ex)
                {
                    // maxNo stays 0 after any failure, and the caller receives that 0 as the next
                    // number.
                    MessageBox.Show("No取得にに失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // Close runs only when Open succeeded; the using block disposes the connection
                    // in every case.
                    if (dbcon.State == ConnectionState.Open)
                    {
                        dbcon.Close();
                    }
                }
            }
            return maxNo;
        }
    }
}
