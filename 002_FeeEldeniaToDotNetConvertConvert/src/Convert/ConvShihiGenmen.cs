/*
 * Loads per-student private-fee reduction rows for the current fiscal year into the table named by
 * _param.TableName. DBDelete first removes the rows whose Seireki equals the current Western
 * fiscal year and commits. It then refreshes _maxId through GetMaxNo, which reads the table's
 * largest No plus one on a separate connection. CreateSQL turns one split CSV row into an INSERT:
 * the year columns come from today's date and the NO column is the current _maxId.
 * ThroughCondition marks rows without a student code to be passed over and leaves the reason in
 * throughMsg.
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
    /// 私費個別修正
    /// </summary>
    public class ConvShihiGenmen : AbstractConvert
    {
        /// <summary>
        /// コンストラクタ
        /// </summary>
        /// <param name="param">パラメータ</param>
        public ConvShihiGenmen(ClsParameter param) : base(param)
        {
        }

        /// <summary>
        /// コラム情報初期化
        /// </summary>
        protected override void CreateColumn()
        {
            // Sixteen headings, in the order CreateSQL reads line[0] to line[15]. The month
            // headings run from 4 to 12 and then 1 to 3, which matches Genmen04 through Genmen03
            // in the INSERT.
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
            // 西暦年度
            int seireiNendo = ClsCommon.GetTodaySeirekiNendo(true);

            // 和暦年度
            int warekiNendo = ClsCommon.GetWarekiNendo(DateTime.Today.ToString("yyyy/MM/dd"));
            // 和暦名称（元号）
            string gengoName = ClsCommon.GetTodayGengoShortName("");

            // Seireki, Gengo and Nendo are computed from the current date on every call, so every
            // row built on the same day gets the same three year values.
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
            // through ClsDbSql.SqlEescape, and Pmen is one of them. The thirteen month and total
            // fields, line[3] to line[15], go through ClsCommon.StrToInt. A row with fewer than
            // sixteen fields throws IndexOutOfRangeException here.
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
            // Within this class _maxId is assigned only in DBDelete, from GetMaxNo, so NO carries
            // whatever value that last call left.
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
            // IsNullOrEmpty counts only null or "" as missing, so a student code made of spaces
            // still goes on to CreateSQL.
            if (string.IsNullOrEmpty(line[StaticNumber.num00]))
            {
                throughMsg = "私費個別修正：生徒CDが入っていません。";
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
            // Only the current fiscal year's rows are removed, and rows with any other Seireki
            // stay. Running the import again therefore replaces this year alone.
            deleteSQL += " where Seireki = " + seireiNendo + "";

            // 削除状態フラグ
            bool deleteFlag = true;

            ClsDbSql db = new ClsDbSql(deleteSQL);
            // SQLiteConnectionオブジェクトの作成 → 自動DISPOSE
            using (SQLiteConnection dbcon = new SQLiteConnection())
            {

                // Any failure from opening through commit lands in the catch, which shows a
                // message box and returns false rather than rethrowing.
                try
                {
                    // SQLiteConnectionオブジェクトを開く
                    dbcon.ConnectionString = "Data Source=" + ClsStaticDB.StaticDB;

                    db.pConn = dbcon;

                    db.Open();
                    db.CreateCommand();
                    db.Begin();    // ﾄﾗﾝｻﾞｸｼｮﾝ:BEGIN

                    db.UPDATE_Tran(deleteSQL);
                    // GetMaxNo runs after the commit on its own connection, so it sees the table
                    // without the deleted rows. It catches its own errors and returns 0, so a
                    // failed lookup still leaves deleteFlag true.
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

                    // The query adds one to the largest No, and ifnull turns an empty table's NULL
                    // into 0. An empty table therefore gives 1, and a largest No of 57 gives 58.
                    // The cast needs the cell to hold a boxed long; any other type throws into the
                    // catch.
                    maxNo = (long)db.pTable.Rows[StaticNumber.num00]["maxno"];
                }
                catch (Exception ex)
                {
                    // After any failure maxNo stays 0, and the caller receives that 0 as the next
                    // number.
                    MessageBox.Show("No取得にに失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // Close runs only when Open succeeded; the using block disposes the connection
                    // either way.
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
