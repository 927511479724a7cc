/*
 * Keeps a SQLite connection and SQL text for callers. read fills pTable, mUpdate writes pTable
 * back through a command builder, and ExecNone runs a statement that returns no rows. BackUp and
 * Restore copy the database file to and from a backup path, asking before they overwrite anything
 * and reporting the outcome in message boxes. No method here opens a connection except ExecNone,
 * and none closes one.
 */
using System;
using System.Data;
using System.IO;
using System.Windows.Forms;
using System.Data.SQLite;

namespace PrjStudent.Lib
{
    class ClsDbSql2
    {
        private SQLiteConnection _con;
        private string _sqlcmd;
        /// <summary>
        /// read replaces this table on every call, so after a read pTable holds only that query's
        /// rows, and any table assigned earlier through pTable is dropped.
        /// </summary>
        private DataTable _table=new DataTable();

        public ClsDbSql2()
        {

        }

        //ClsDBSqlのコンストラクタ
        public ClsDbSql2(string	sqlcmd)
        {
            _sqlcmd = sqlcmd;
        }

        //SQLを設定する
        public void Set(string sqlcmd)
        {
            _sqlcmd = sqlcmd;
        }
        public SQLiteConnection pConn
        {
            get { return _con; }
            set { _con = value; }
        }
        public DataTable pTable
        {
            get { return _table; }
            set { _table = value; }
        }

        //UPDATE文及び、INSERT文を実行
        public void mUpdate()
        {
            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd, _con);
            SQLiteDataAdapter _adapter = new SQLiteDataAdapter(_cmd);
            // The builder derives INSERT, UPDATE and DELETE statements from the SELECT in _sqlcmd.
            // Errors are shown in a message box and the method returns normally either way.
            SQLiteCommandBuilder _cb = new SQLiteCommandBuilder(_adapter);
            try
            {
                //=====SqlCommandBuilder を使用する場合====
                _adapter.InsertCommand = _cb.GetInsertCommand();
                _adapter.UpdateCommand = _cb.GetUpdateCommand();
                _adapter.DeleteCommand = _cb.GetDeleteCommand();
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
            // Replaced before Fill so that repeated reads do not add up rows from earlier queries.
            _table = new DataTable();
            _adapter.Fill(_table);
            _cmd.Dispose();
            _adapter.Dispose();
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
                //上書きの場合、サーバー上のファイルは上書きコピーで置き換える
                DialogResult result = MessageBox.Show("現在のデータは全て消去されます。よろしいですか?",
                    "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning);

                if (result != DialogResult.Yes)
                {
                    blResult = false;
                }
            }

            // The live file is replaced by an overwriting copy instead of being deleted first. A
            // missing backup therefore makes File.Copy throw while the current database stays in
            // place, and that exception reaches the caller.
            if (blResult)
            {
                //ファイルのコピー
                File.Copy(strFlnm, strDbFlnm, true);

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
            for (int i = 0; i <= table.Rows.Count - 1; i++)
            {
                // Sends one statement per id returned by the first query. Any failure is swallowed
                // and the loop moves on.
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
        public int ExecNone(string sql = "")
        {
            int iCnt = 0;
            // A non-empty argument replaces the stored SQL. The connection is opened if it is
            // closed and is left open. On error a generic message box is shown before the
            // exception is rethrown.
            SQLiteCommand _cmd = new SQLiteCommand(_sqlcmd, _con);
            if (_con.State == ConnectionState.Closed) { _con.Open(); }
            if (sql != "") _cmd.CommandText = sql;
            try
            {
                iCnt = _cmd.ExecuteNonQuery();
            }
            catch(Exception ex)
            {
                MessageBox.Show("エラー");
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
            // Doubles embedded single quotes and adds outer quotes, so it's becomes 'it''s'. A
            // null value throws.
            return "'" + val.Replace("'", "''") + "'";
        }
    }
}
