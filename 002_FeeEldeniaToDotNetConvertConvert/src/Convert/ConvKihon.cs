/*
 * Converts rows of the school basic-information export into inserts on the table named by
 * _param.TableName, in the database at ClsStaticDB.StaticKihonDB. DBDelete empties that table in
 * one transaction. DBInsert then walks _dataList, skips the first entry and any row
 * ThroughCondition rejects, and commits each INSERT built by CreateSQL in its own transaction.
 * Results pass through the shared _objKekka: KekkaCnt grows per statement, StrKekka ends as "成功",
 * "キャンセル" or "失敗", and Total records inserted rows over expected rows.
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
    public class ConvKihon : AbstractConvert
    {
        public ConvKihon(ClsParameter param) : base(param) { }

        /// <summary>
        /// データテーブルのフィールド名を作成します。
        /// </summary>
        protected override void CreateColumn()
        {
            // Headers in export order. CreateSQL reads the row by these same positions, so
            // renaming is harmless but reordering or inserting a name needs the matching change
            // there.
            columns = new String[] { "学校名", "学校略称", "校長氏名","学校番号","課程","郵便番号","住所"
            ,"電話番号","FAX番号","E-Mail","ドライブ名"};
        }

        /// <summary>
        /// Reads line[0] through line[10], the eleven fields that CreateColumn lists, in order.
        /// The export has no founder name, so pursername is not written.
        /// </summary>
        protected override string CreateSQL(string[] line, int index = 0)
        {
            StringBuilder builder = new StringBuilder();
            builder.Append("Insert into " + _param.TableName + " ( ");
            builder.Append(" schoolname ");
            builder.Append(" ,abbreviation ");
            builder.Append(" ,headmastername ");
            builder.Append(" ,schoolno ");
            builder.Append(" ,course ");
            builder.Append(" ,postno ");
            builder.Append(" ,address ");
            builder.Append(" ,tel ");
            builder.Append(" ,fax ");
            builder.Append(" ,email ");
            builder.Append(" ,drive ");
            builder.Append("    )Values( ");
            // Every value goes through ClsDbSql.SqlEescape, empty ones included. A row with fewer
            // than eleven fields throws IndexOutOfRangeException here, which DBInsert catches and
            // reports as a failed conversion.
            builder.Append(ClsDbSql.SqlEescape(line[0]));
            builder.Append("," + ClsDbSql.SqlEescape(line[1]));
            builder.Append("," + ClsDbSql.SqlEescape(line[2]));
            builder.Append("," + ClsDbSql.SqlEescape(line[3]));
            builder.Append("," + ClsDbSql.SqlEescape(line[4]));
            builder.Append("," + ClsDbSql.SqlEescape(line[5]));
            builder.Append("," + ClsDbSql.SqlEescape(line[6]));
            builder.Append("," + ClsDbSql.SqlEescape(line[7]));
            builder.Append("," + ClsDbSql.SqlEescape(line[8]));
            builder.Append("," + ClsDbSql.SqlEescape(line[9]));
            builder.Append("," + ClsDbSql.SqlEescape(line[10]));
            builder.Append(")");
            return builder.ToString();
        }

        protected override bool DBDelete()
        {
            // There is no WHERE clause, so every existing row is removed and a run replaces the
            // table's contents rather than appending to them.
            string sql = "Delete from " + _param.TableName;
            bool b = true;
            ClsDbSql sql1 = new ClsDbSql(sql);
            using (SQLiteConnection conn = new SQLiteConnection()) {
                try {
                    conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticKihonDB;
                    sql1.pConn = conn;
                    sql1.Open();
                    sql1.CreateCommand();
                    sql1.Begin();
                    sql1.UPDATE_Tran(sql);
                    sql1.Commit();
                }
                catch (Exception ex) {
                    // On failure the message box names the table by its alias and false is
                    // returned. The finally block still closes the ClsDbSql connection.
                    b = false;
                    MessageBox.Show(_param.TableNameAlias + "削除中にエラーが発生しました。\n" + ex.Message
                        ,"エラー",MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                finally {
                    sql1.Close();
                }
                return b;
            }
        }
        protected override bool DBInsert() {

            bool kekka = true;
            ClsDbSql db = new ClsDbSql("");
            string error = "";
            Int32 skipCnt = 0;
            using (SQLiteConnection conn = new SQLiteConnection()) {
                try {
                    conn.ConnectionString = "Data Source=" + ClsStaticDB.StaticKihonDB;
                    db.pConn = conn;
                    db.Open();
                    db.CreateCommand();
                    _insertCnt = 0;
                    // rows counts the first entry plus inserted rows. It is not increased for rows
                    // skipped by ThroughCondition, so the index passed to CreateSQL is the
                    // position among kept rows.
                    Int32 rows = 0;
                    string sql = "";
                    foreach (string[] line in _dataList) {
                        // Cancel is checked before each row, so rows already committed stay in the
                        // table. StrKekka keeps "キャンセル" because the check after the loop does not
                        // overwrite it.
                        if (_prg.Canceled) {
                            _objKekka.StrKekka = "キャンセル";
                            break;
                        }
                        // The first entry of _dataList is never inserted or checked.
                        if (rows == 0) {
                            rows++;
                            continue;
                        }
                        if (this.ThroughCondition(line)) {
                            skipCnt++;
                            continue;
                        }
                        // The row's message is built before the SQL so that, if CreateSQL or the
                        // insert throws, the catch block can log which row failed.
                        error = this.CreateMsg(line);
                        sql = this.CreateSQL(line, rows);
                        // Each row commits on its own, so a failure partway through leaves the
                        // earlier rows in place.
                        db.Begin();
                        _insertCnt = db.UPDATE_Tran(sql);
                        db.Commit();
                        _objKekka.KekkaCnt += _insertCnt;
                        rows++;
                        if (_prg != null) {
                            _prg.Value = _insertCnt;
                        }
                    }
                    if (_objKekka.StrKekka != "キャンセル") _objKekka.StrKekka = "成功";
                }
                catch (Exception ex) {
                    // The progress window is closed and set to null so the finally block does not
                    // close it a second time.
                    if (_prg != null) {
                        _prg.Close();
                        _prg = null;
                    }
                    _objKekka.StrKekka = "失敗";
                    _objKekka.LogMsg = "エラー対象データ" + error + Environment.NewLine + ex.ToString() + Environment.NewLine + ex.StackTrace;
                    MessageBox.Show(_param.TableNameAlias + "コンバートにエラーが発生しました\n" + ex.Message
                        ,"エラー",MessageBoxButtons.OK, MessageBoxIcon.Error);
                    // The finally block still runs after this return, closing the connection and
                    // filling Total.
                    return false;
                }
                finally {
                    db.Close();
                    if (_prg != null) {
                        _prg.Close();
                    }
                    
                    // This runs on success, cancel and failure alike. For example, TaisyoCnt 10
                    // with 2 skipped rows and 8 inserted gives "8/8", while a failure after 5
                    // inserts gives "5/8".
                    _objKekka.Total = _objKekka.KekkaCnt + "/" + (_objKekka.TaisyoCnt - skipCnt);
                }
            }
            return kekka;
        }
    }
}
