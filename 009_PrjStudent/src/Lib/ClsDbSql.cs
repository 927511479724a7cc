/*
 * Runs SQL against a SQLite database and also backs up and restores the database file through
 * confirmation dialogs. A caller sets a connection through pConn and SQL text through Set or the
 * constructor, then calls read to fill pTable or mUpdate to write pTable back. intDbUpdate,
 * intDbDelete and intDbEdit instead build parameterised statements for DbStudent from an ArrayList
 * of field values, open and close the connection themselves, and record SQL errors in ErrList.
 * DbInsert and DbUpdate create a fresh connection from ClsIniSettings, call those helpers, turn a
 * new ErrList entry into an error dialog, and report the outcome with message boxes.
 */
using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Windows.Forms;
using System.Data.SQLite;
using PrjStudent.Ini;
using TalvaTia.SYS;

namespace PrjStudent.Lib
{
    class ClsDbSql
    {
        private SQLiteConnection _con;
        private string _sqlcmd;
        /// <summary>
        /// Collects the SQL text followed by the exception message from the insert, delete and edit
        /// helpers. Nothing here clears it, so callers compare its count before and after a call.
        /// </summary>
        public ArrayList ErrList = new ArrayList();
        /// <summary>
        /// read fills this table and mUpdate writes it back. read adds rows to whatever the table
        /// already holds, so callers assign a new table first when they want only the new rows.
        /// </summary>
        private DataTable _table = new DataTable();
        private string strTable = "DbStudent";

        public ClsDbSql()
        {

        }

        //ClsDBSqlのコンストラクタ
        public ClsDbSql(string	sqlcmd)
        {
            _sqlcmd = sqlcmd;
        }

        //SQLを設定する
        public void Set(string sqlcmd)
        {
            _sqlcmd = sqlcmd;
        }
        /// <summary>
        /// Shared by every method that runs SQL. DbInsert, DbUpdate and GetBunshoMax replace it
        /// with a newly created connection.
        /// </summary>
        public SQLiteConnection pConn
        {
            get { return _con;}
            set { _con = value;}
        }
        public DataTable pTable
        {
            get { return _table;}
            set { _table = value;}
        }

        //UPDATE文及び、INSERT文を実行
        public void mUpdate()
        {
            ArrayList retSeito = new ArrayList();
            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd,_con);
            SQLiteDataAdapter _adapter = new SQLiteDataAdapter(_cmd);
            // The builder derives INSERT, UPDATE and DELETE statements from the SELECT in _sqlcmd,
            // so that SELECT has to read from a single table with a key for the generated
            // statements to be valid.
            SQLiteCommandBuilder _cb = new SQLiteCommandBuilder(_adapter);
            try
            {
                //=====SqlCommandBuilder を使用する場合====
                _adapter.InsertCommand = _cb.GetInsertCommand();
                _adapter.UpdateCommand = _cb.GetUpdateCommand();
                _adapter.DeleteCommand = _cb.GetDeleteCommand();
                // Applies each added, modified or deleted row of _table. On error a message box is
                // shown and the method returns normally.
                _adapter.Update(_table);
                _cmd.Dispose();
                _adapter.Dispose();
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message , "ClsDB : update()でエラー");
            }
        }

        //レコードを読み込む
        public void read()
        {
            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd,_con);
            SQLiteDataAdapter _adapter = new SQLiteDataAdapter(_cmd);
            // Fill opens and closes the connection itself when it is closed, and appends rows to
            // the existing _table.
            _adapter.Fill(_table);
            _cmd.Dispose();
            _adapter.Dispose();
        }

        //登録
        public int intDbUpdate(ArrayList strList)
        {
            // Builds one placeholder per list element. For 3 values the text becomes "insert into
            // DbStudent values(@p0,@p1,@p2)", so the list must hold one value per table column, in
            // column order. With an empty list the parenthesis is never closed, execution throws,
            // and the error is recorded in ErrList.
            _sqlcmd = $"insert into {strTable} values(";
            for (int i = 0; i < strList.Count; i++)
            {
                _sqlcmd = _sqlcmd + "@p" + i;

                if (i == strList.Count - 1)
                {
                    _sqlcmd = _sqlcmd + ")";
                }
                else
                {
                    _sqlcmd = _sqlcmd + ",";
                }
            }

            int iCnt = 0;
            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd, _con);
            for (int i = 0; i < strList.Count; i++)
            {
                // A null element is stored as an empty string. A non-string element makes the cast
                // throw before the connection is opened.
                _cmd.Parameters.AddWithValue("@p" + i, (string)strList[i] ?? "");
            }
            // The connection has to be closed on entry, because opening an already open connection
            // throws. It is closed again after execution whether or not the statement failed.
            _con.Open();
            try
            {
                // Returns the number of rows inserted. On error iCnt stays 0 and the message goes
                // to ErrList.
                iCnt = _cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                ErrList.Add(_sqlcmd + ex.Message);
            }
            _cmd.Dispose();

            _con.Close();

            return iCnt;
        }

        public int intDbDelete(ArrayList strList)
        {
            // Only two list elements form the key: nendo from index 0 and bango from index 4.
            // These are the same positions intDbEdit uses in its WHERE clause.
            _sqlcmd = $"delete from {strTable} WHERE nendo = @nendo and bango = @bango ;";

            int iCnt = 0;

            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd, _con);
            _cmd.Parameters.AddWithValue("@nendo", Convert.ToString(strList[0]));
            _cmd.Parameters.AddWithValue("@bango", Convert.ToString(strList[4]));
            _con.Open();
            try
            {
                iCnt = _cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                ErrList.Add(_sqlcmd + ex.Message);
            }
            _cmd.Dispose();
            _con.Close();

            return iCnt;
        }

        //登録
        public int intDbEdit(ArrayList strList)
        {
            // Parameter numbers equal the list indices. Index 0 (nendo) and index 4 (bango) appear
            // only in the WHERE clause, and each other index from 1 to 32 sets one column; for
            // example strList[13] becomes ansyymmdd. The list therefore needs at least 33
            // elements.
            _sqlcmd = "UPDATE DbStudent SET " 
                      + " rsbango      = @p1, "
                      + " rsyymmdd     = @p2, "
                      + " sjyymmdd     = @p3, "
                      + " hsyymmdd     = @p5, "
                      + " hsn          = @p6, "
                      + " jsn          = @p7, "
                      + " title        = @p8, "
                      + " daicd        = @p9, "
                      + " chucd        = @p10, "
                      + " shocd        = @p11, "
                      + " hozon        = @p12, "
                      + " ansyymmdd    = @p13, "
                      + " kaigiyymmdd1 = @p14, "
                      + " kaigiKigo1   = @p15, "
                      + " kaigiyymmdd2 = @p16, "
                      + " kaigiKigo2   = @p17, "
                      + " kaigiyymmdd3 = @p18, "
                      + " kaigiKigo3   = @p19, "
                      + " kaigiyymmdd4 = @p20, "
                      + " basho        = @p21, "
                      + " basho1       = @p22, "
                      + " deai         = @p23, "
                      + " deai1        = @p24, "
                      + " haifusaki    = @p25, "
                      + " etc          = @p26, "
                      + " biko         = @p27, "
                      + " haifuyymmdd  = @p28, "
                      + " hassoho      = @p29, "
                      + " kankoubutu   = @p30, "
                      + " flnm         = @p31, "
                      + " ukagai       = @p32 "
                      + "WHERE nendo = @p0 and bango = @p4 ;";

            int iCnt = 0;

            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd, _con);
            // Reads indices 0 through 32. A shorter list throws ArgumentOutOfRangeException before
            // the connection is opened, outside the try below.
            for (int i = 0; i <= 32; i++)
            {
                _cmd.Parameters.AddWithValue("@p" + i, (string)strList[i] ?? "");
            }
            _con.Open();
                    try
                    {
                        // Zero means no row matched the nendo and bango pair; it is not treated as
                        // an error here.
                        iCnt = _cmd.ExecuteNonQuery();
                    }
                    catch (Exception ex)
                    {
                        ErrList.Add(_sqlcmd + ex.Message);
                    }
            _cmd.Dispose();
            _con.Close();

            return iCnt;
        }

        //ＤＢファイルバックアップ
        public bool BackUp(string strDbFlnm, string strFlnm)
        {
            bool blResult = true;
            //ファイルが存在しているか確認を行う
            if (File.Exists(strFlnm))
            {
                //上書きの場合、ファイルはいったん削除してからバックアップ
                DialogResult result = MessageBox.Show(strFlnm + "が既に存在します。上書きしますか?",
                    "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);

                if (result == DialogResult.Yes)
                {
                    File.Delete(strFlnm);
                }
                else
                {
                    blResult = false;
                }
            }

            if (blResult)
            {
                // ファイルのコピー
                File.Copy(strDbFlnm, strFlnm);

                MessageBox.Show("バックアップは終了しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("バックアップを中断しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

            return blResult;
        }

        //ＤＢファイルの復元
        public bool Restore(string strDbFlnm, string strFlnm)
        {
            bool blResult = true;
            //ファイルが存在しているか確認を行う
            if (File.Exists(strDbFlnm))
            {
                //上書きの場合、サーバー上のファイルはいったん削除してからバックアップ
                DialogResult result = MessageBox.Show("現在のデータは全て消去されます。よろしいですか?",
                    "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);

                if (result == DialogResult.Yes)
                {
                    try
                    {
                        // A missing or unreadable backup or a failed delete is caught here; a
                        // failed copy below throws to the caller.
                        using (File.OpenRead(strFlnm)) { }
                        // Runs only after the backup opened successfully, so a missing backup
                        // leaves the live database untouched.
                        File.Delete(strDbFlnm);
                    }
                    catch (Exception ex)
                    {
                        MessageBox.Show(ex.ToString() + "\n\nリストアに失敗しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }
                else
                {
                    blResult = false;
                }
            }

            // The copy below passes no overwrite flag. It succeeds because the live file was
            // deleted above or never existed.
            if (blResult)
            {
                //ファイルのコピー
                File.Copy(strFlnm, strDbFlnm);

                MessageBox.Show("リストアは終了しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("リストアを中断しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return blResult;
        }

        /// <summary>
        /// DB使用者をKILLするメソッド
        /// </summary>
        /// <param name="_con"></param>
        private void Kill_User(SQLiteConnection _con)
        {
            //指定のデータベースを使用しているユーザーのプロセスIDを取得する
            string sql = "SELECT spid FROM master..sysprocesses,master..sysdatabases " +
                         "WHERE master..sysprocesses.dbid = master..sysdatabases.dbid " +
                         "AND name = 'DbunshoD';";
            SQLiteCommand cmd = new SQLiteCommand(sql, _con);
            SQLiteDataAdapter adapter = new SQLiteDataAdapter(cmd);
            DataTable table = new DataTable();
            adapter.Fill(table);
            adapter.Dispose();
            cmd.Dispose();

            //取得したプロセスIDを使用してキルする
            for(int i=0; i<=table.Rows.Count-1; i++)
            {
                // Each row of the first query supplies one id, and a separate statement is sent
                // for each id. A failure of any single statement is swallowed so the loop goes on
                // to the next id.
                string sql2 = "KILL " + table.Rows[i][0]?.ToString();
                SQLiteCommand cmd2 = new SQLiteCommand(sql2, _con);
                SQLiteDataAdapter adapter2 = new SQLiteDataAdapter(cmd2);
                try
                {
                    DataTable table2 = new DataTable();
                    adapter2.Fill(table2);
                }
                catch
                {
                }
                finally
                {
                    adapter2.Dispose();
                    cmd2.Dispose();
                }
            }
        }
        //UPDATE文を実行
        public int UPDATE(string sql = "")
        {
            int iCnt = 0;
            // The command starts with the stored _sqlcmd, and a non-empty argument replaces it, so
            // UPDATE() runs whatever Set last stored. The connection is opened when closed and
            // left open, so closing it is up to the caller.
            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd, _con);
            if (_con.State == ConnectionState.Closed) { _con.Open(); }
            if (sql != "") _cmd.CommandText = sql;
            try
            {
                iCnt = _cmd.ExecuteNonQuery();
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                _cmd.Dispose();
            }
            return iCnt;
        }

        public static string SqlEescape(string val)
        {
            // Wraps the value in single quotes and doubles every quote inside it, so O'Neil
            // becomes 'O''Neil'. A null value throws.
            return "'" + val.Replace("'", "''") + "'";
        }

        //バッチ修正画面用の文書番号取得文
        public string GetBunshoMax(ClsIniSettings appSettings, string strYear)
        {
            string strMax = "";

            //Connectionオブジェクトを作成する
            _con = new SQLiteConnection();
            //ConnectionStringを設定する
            _con.ConnectionString = $"Data Source={appSettings.GetDataSource()}";

            //SQLを作成する
            string strSql = $"select Max(bango) mm From DbunshoD WHERE nendo = {SqlEescape(strYear)} ";

            //SQL文字列を設定する
            Set(strSql);

            //Connectionオブジェクトを設定する
            pConn = _con;

            //SQLを実行する
            pTable = new DataTable();
            // A fresh table is assigned just before this call, so the appending Fill leaves
            // exactly the one row produced by the aggregate query.
            read();
            if (!pTable.Rows[0].IsNull(0))
            {
                // Read as long because System.Data.SQLite returns integer aggregates as 64-bit
                // values.
                strMax = pTable.Rows[0].Field<long>("mm").ToString();
            }

            //+1 して文字列に変える
            int iMax= ClsValue.StrToInt(strMax);
            iMax++;
            strMax = iMax.ToString();

            return strMax;
        }

        //DB登録実行
        public bool DbInsert(ClsIniSettings appSettings, ArrayList strList)
        {
            bool blResult = true;
            
            // A new connection replaces _con on every call, so any connection set earlier through
            // pConn is discarded.
            try
            {
                //Connectionオブジェクトを作成する
                _con = new SQLiteConnection();
                //ConnectionStringを設定する
                _con.ConnectionString = $"Data Source={appSettings.GetDataSource()}";

                //SQL文字列を設定する
                Set("");

                //Connectionオブジェクトを設定する
                pConn = _con;

                // SQL errors go to ErrList and return 0, so a new ErrList entry is raised to the
                // catch below.
                int iErrCnt = ErrList.Count;
                int iCnt = intDbUpdate(strList);
                if (ErrList.Count > iErrCnt)
                {
                    throw new InvalidOperationException(Convert.ToString(ErrList[iErrCnt]));
                }
                // Zero rows with no recorded error is reported as "no data" with a warning and
                // still returns true.
                if (iCnt > 0)
                {
                    MessageBox.Show("登録しました", "", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    MessageBox.Show("登録データはありません", "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }

            }
            catch
            {
                MessageBox.Show("データベース登録エラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                blResult = false;
            }

            return blResult;
        }

        //DB修正登録実行
        public bool DbUpdate(ClsIniSettings appSettings, ArrayList strList)
        {
            bool blResult = true;

            try
            {
                //Connectionオブジェクトを作成する
                _con = new SQLiteConnection();
                //ConnectionStringを設定する
                _con.ConnectionString = $"Data Source={appSettings.GetDataSource()}";

                //SQL文字列を設定する
                Set("");

                //Connectionオブジェクトを設定する
                pConn = _con;

                // Uses the same hand-off as DbInsert: a new ErrList entry from intDbEdit is
                // rethrown, so the catch shows the generic error and returns false.
                int iErrCnt = ErrList.Count;
                int iCnt = intDbEdit(strList);
                if (ErrList.Count > iErrCnt)
                {
                    throw new InvalidOperationException(Convert.ToString(ErrList[iErrCnt]));
                }
                // Zero means no row matched nendo and bango. It is shown as a warning but still
                // counts as success.
                if (iCnt > 0)
                {
                    MessageBox.Show("修正登録しました", "", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
                else
                {
                    MessageBox.Show("修正登録データはありません", "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                }
            }
            catch
            {
                MessageBox.Show("データベース修正登録エラー", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                blResult = false;
            }

            return blResult;
        }
    }
}
