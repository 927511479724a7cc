/*
 * Loads the single row of school basic information from a SQLite table, keeps it as a ClsKihonData
 * snapshot, and writes edited values back with either an INSERT or an UPDATE. The constructor
 * performs the load at once, so GetData can be called right after construction. Each operation
 * builds its own SQLiteConnection from the data source path in the settings object and hands it to
 * a ClsDbSql instance along with the SQL text. Errors are not rethrown: they show a message box,
 * and the write methods then report false.
 */
using System;
using System.Data.SQLite;
using Converter.Ini;
using System.Windows.Forms;
using PrjStudent.Lib;

namespace KihonSettings
{
    class ClsKihon
    {
        /// <summary>
        /// Supplies the data source path that is read again before every connection is built.
        /// </summary>
        private ClsIniSettings _appSettings;
        /// <summary>
        /// Snapshot taken once in the constructor; InsertDB and UpdateDB do not refresh it, so
        /// GetData keeps returning the values as first loaded.
        /// </summary>
        private ClsKihonData _kihonData;
        /// <summary>
        /// Table name shared by the SELECT, INSERT and UPDATE statements.
        /// </summary>
        private string KihonTable = "kihon";
        //コンストラクタ
        public ClsKihon(ClsIniSettings appSetting)
        {
            _appSettings=appSetting;
    
            // If this load fails, the error is shown and _kihonData stays null, so GetData then
            // returns null.
            GetDBKihonData();
        }

        //SQLite専用基本情報データ取得
        private void GetDBKihonData()
        {


            using (SQLiteConnection conn = new System.Data.SQLite.SQLiteConnection())
            {

                // The connection is given to ClsDbSql below and is disposed when the using block
                // ends.
                conn.ConnectionString = "Data Source=" + _appSettings.GetKihonDataSource();

                string sqlcmd = "";
                sqlcmd += "Select ";
                // ifnull replaces NULL columns with defaults so ClsKihonData never receives
                // DBNull: keyno becomes 0, schoolno becomes the text '0', and the other columns
                // become ''.
                sqlcmd += " ifnull(keyno,0) as keyno";
                sqlcmd += " ,ifnull(schoolname,'') as schoolname";
                sqlcmd += ",ifnull(abbreviation,'') as abbreviation";
                sqlcmd += ",ifnull(headmastername,'') as headmastername";
                sqlcmd += ",ifnull(pursername,'') as pursername";
                sqlcmd += ",ifnull(schoolno,'0') as schoolno";
                sqlcmd += ",ifnull(course ,'') as course";
                sqlcmd += ",ifnull(postno ,'') as postno ";
                sqlcmd += ",ifnull(address  ,'') as address ";
                sqlcmd += ",ifnull(tel  ,'') as tel ";
                sqlcmd += ",ifnull(fax   ,'') as fax ";
                sqlcmd += ",ifnull(email   ,'') as email ";
                sqlcmd += " From " + KihonTable;

                try
                {

                    ClsDbSql cDbKihon = new ClsDbSql(sqlcmd);
                    cDbKihon.pConn = conn;
                    // The read must come before SetDataToProperty, because that method takes the
                    // result from cDbKihon.pTable.
                    cDbKihon.read();
                    SetDataToProperty(cDbKihon);
                }
                catch (Exception ex)
                {
                    // Any exception, including one thrown while building ClsKihonData, ends here
                    // and the constructor still finishes normally.
                    MessageBox.Show("基本情報データ取得に失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

            }

        }
        //KihonDataクラスにデータを代入する処理
        void SetDataToProperty(ClsDbSql cDbKihon)
        {

            // ClsKihonData uses only the first row of the table; an empty result gives empty
            // strings and a Keyno of 0.
            _kihonData = new ClsKihonData(cDbKihon.pTable);
            
        }


        //データベースに書き込む処理
        public bool InsertDB(ClsKihonData kihonData)
        {
            using (var conn = new System.Data.SQLite.SQLiteConnection())
            {

                conn.ConnectionString = "Data Source=" + _appSettings.GetKihonDataSource();

                string sqlcmd = "";
                // keyno is not in the column list, so only the eleven text fields are written, and
                // each value first passes through ClsDbSql.SqlEescape.
                sqlcmd += "Insert into " + KihonTable;
                sqlcmd += " (schoolname";
                sqlcmd += " ,abbreviation";
                sqlcmd += ",headmastername";
                sqlcmd += ",pursername ";
                sqlcmd += ",schoolno ";
                sqlcmd += ", course ";
                sqlcmd += ",postno ";
                sqlcmd += ",address ";
                sqlcmd += ",tel ";
                sqlcmd += ",fax ";
                sqlcmd += ",email) Values(";
                sqlcmd += ClsDbSql.SqlEescape(kihonData.Schoolname);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Abbreviation);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Headmastername);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Pursername);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Schoolno);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Course);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Postno);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Address);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Tel);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Fax);
                sqlcmd += "," + ClsDbSql.SqlEescape(kihonData.Email) + ")";
                

                try
                {
                    ClsDbSql cDbKihon = new ClsDbSql(sqlcmd);
                    cDbKihon.pConn = conn;

                    // The result of UPDATE("") is compared with zero: a positive count returns
                    // true and zero returns false.
                    if (cDbKihon.UPDATE("") > 0)
                    {
                        return true;
                    }
                    else 
                    {
                        return false;
                    }
                }
                catch (Exception ex)
                {
                    // Callers get false both when no row was written and when an exception
                    // occurred; only the exception case shows a dialog.
                    MessageBox.Show("基本情報データ登録に失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }

            }
        }


        //データベースに書き込む処理
        public bool UpdateDB(ClsKihonData kihonData)
        {
            using (var conn = new System.Data.SQLite.SQLiteConnection())
            {

                conn.ConnectionString = "Data Source=" + _appSettings.GetKihonDataSource();

                string sqlcmd = "";
                sqlcmd += "UPDATE  " + KihonTable;
                sqlcmd += " Set";
                sqlcmd += " schoolname=" + ClsDbSql.SqlEescape(kihonData.Schoolname);
                sqlcmd += " ,abbreviation=" + ClsDbSql.SqlEescape(kihonData.Abbreviation);
                sqlcmd += ",headmastername=" + ClsDbSql.SqlEescape(kihonData.Headmastername);
                sqlcmd += ",pursername= " + ClsDbSql.SqlEescape(kihonData.Pursername);
                sqlcmd += ",schoolno= " + ClsDbSql.SqlEescape(kihonData.Schoolno);
                sqlcmd += ", course= " + ClsDbSql.SqlEescape(kihonData.Course);
                sqlcmd += ",postno= " + ClsDbSql.SqlEescape(kihonData.Postno);
                sqlcmd += ",address= " + ClsDbSql.SqlEescape(kihonData.Address);
                sqlcmd += ",tel= " + ClsDbSql.SqlEescape(kihonData.Tel);
                sqlcmd += ",fax= " + ClsDbSql.SqlEescape(kihonData.Fax);
                sqlcmd += ",email= " + ClsDbSql.SqlEescape(kihonData.Email);
                // Keyno is appended as number text, so a Keyno of 1 produces "where keyno= 1"; a
                // Keyno of 0 from an empty load matches no row unless one has keyno 0, and the
                // method then returns false.
                sqlcmd += " where keyno= " + kihonData.Keyno;

                try
                {
                    ClsDbSql cDbKihon = new ClsDbSql(sqlcmd);
                    cDbKihon.pConn = conn;

                    if (cDbKihon.UPDATE("") > 0)
                    {
                        return true;
                    }
                    else
                    {
                        return false;
                    }
                }
                catch (Exception ex)
                {
                    MessageBox.Show("基本情報データ更新に失敗しました。\n" + ex.Message, "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }

            }
        }


        /// <summary>
        /// データを外部から取得
        /// </summary>
        /// <returns>KihonDataクラスのインスタンス</returns>
        public ClsKihonData GetData()
        {
            // This is the snapshot from construction, and it may be null if loading failed.
            return _kihonData;

        }



        
    }
}
