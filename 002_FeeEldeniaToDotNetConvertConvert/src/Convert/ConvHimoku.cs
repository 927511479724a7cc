/*
 * Loads the expense-item master for the current year from CSV. The year comes from _seirekiNendo,
 * fixed when the object is constructed. DBDelete removes rows with the current Seireki and then
 * sets _maxId to the next free No from GetMaxNo. CreateSQL writes each row with that _maxId as NO
 * and _seirekiNendo as Seireki. ThroughCondition keeps rows with no item code away from CreateSQL.
 */
using FeeEldeniaToDotNetConvert.Cls;
using FeeEldeniaToDotNetConvert.Lib;
using FeeEldeniaToDotNetConvert.Ini;
using System.Data.SQLite;
using System;
using System.Text;
using System.Windows.Forms;

namespace FeeEldeniaToDotNetConvert.Convert
{
    /// <summary>
    /// 費目マスタメンテナンス
    /// </summary>
    public class ConvHimoku : AbstractConvert
    {
        // 西暦
        private int _seirekiNendo = ClsCommon.GetTodaySeirekiNendo(true);

        /*--------------------------------------------*/
        /* コンストラクタ                             */
        /*--------------------------------------------*/
        public ConvHimoku(ClsParameter param)
            : base(param)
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
                            "費目コード",   //0
                            "会計名",       //1
                            "費目",         //2
                            "摘要",         //3
                            "No",           //4
                       };
        }

        /*--------------------------------------------*/
        /* インサート文の作成                         */
        /*--------------------------------------------*/
        protected override string CreateSQL(string[] line, int index = 0)
        {
            // インサート文作成
            System.Text.StringBuilder strSql = new System.Text.StringBuilder();
            // There are six column names here and six appended values below, paired by position.
            strSql.Append("Insert into " + _param.TableName + " ( ");
            strSql.Append(" CD ");
            strSql.Append(" ,Kaikei ");
            strSql.Append(" ,Himoku ");
            strSql.Append(" ,Tekiyo ");
            strSql.Append(" ,NO ");
            strSql.Append(" ,Seireki ");

            //-----------------値  ---
            strSql.Append("    )Values( ");
            // The first four CSV fields go in as escaped text. The fifth CSV field, No, is not
            // read; NO comes from _maxId instead.
            strSql.Append(ClsDbSql.SqlEescape(line[0]));            //1.費目コード
            strSql.Append("," + ClsDbSql.SqlEescape(line[1]));      //2.会計名
            strSql.Append("," + ClsDbSql.SqlEescape(line[2]));      //3.費目
            strSql.Append("," + ClsDbSql.SqlEescape(line[3]));      //4.摘要
            // Within this class _maxId is assigned only in DBDelete, so all rows inserted after
            // one delete share the value it set.
            strSql.Append("," + _maxId);                            //5.No
            // _seirekiNendo was computed when the object was built, while DBDelete recomputes the
            // year when it is called. Both use GetTodaySeirekiNendo(true).
            strSql.Append("," + _seirekiNendo);                     //6.西暦年
            strSql.Append(")");

            return strSql.ToString();
        }

        // 行をスルーする際の条件（sqlも発行されない）
        protected override bool ThroughCondition(string[] line)
        {
            // Only an exactly empty code counts as missing. A code of spaces passes this check and
            // is inserted.
            if (line[0] == "")
            {
                throughMsg = "私費設定：費目コードが入っていません。";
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
            // Equality clears only the current year's items. Rows of other years remain and still
            // raise the next No.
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

                    // GetMaxNo runs after Commit on a separate connection. A failure there shows
                    // its own message and returns 0 without making DBDelete return false.
                    _maxId = GetMaxNo();

                }
                catch (Exception ex)
                {
                    // 失敗
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message, "エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    // If the delete throws, _maxId is left unchanged because GetMaxNo is not
                    // reached.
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
            // ifnull turns an empty table's NULL into 0, so the first No is 1. When the highest No
            // is 12, the result is 13.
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
                    // The single aggregate row is read at index 0. The cast to long matches
                    // SQLite's 64-bit integer result.
                    no = (long)dbCom.pTable.Rows[0]["maxno"];
                }
                catch (Exception ex)
                {
                    // The method then returns the initial 0.
                    MessageBox.Show("No取得に失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally
                {
                    // The connection is closed only if it actually opened; the using disposes it
                    // either way.
                    if (conn.State == System.Data.ConnectionState.Open)
                        conn.Close();
                }
                return no;
            }
        }
    }
}
