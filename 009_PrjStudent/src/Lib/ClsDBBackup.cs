/*
 * Copies a database file to and from a backup location and compacts the configured SQLite
 * database. An instance holds one source path given at construction. BackUp copies from that path
 * and Restore copies onto it, and each returns true or false after showing a message box on error
 * or cancellation. Shrink is static: it builds its own connection from Ini.StaticDB.DBPathName and
 * hands it to a ClsDbSql to run VACUUM.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace PrjStudent.Lib
{
    public class ClsDBBackup
    {
        /// <summary>
        /// Path of the live database file, used as the copy source in BackUp and the copy target in
        /// Restore.
        /// </summary>
        private string _sourceFileName;

        public ClsDBBackup(string dbFileName)
        {
            this._sourceFileName = dbFileName;
        }

        /// <summary>
        /// Any existing destination is deleted first because File.Copy without an overwrite flag
        /// throws when the target exists. An exception from the delete or the copy is shown in a
        /// message box and becomes false instead of propagating.
        /// </summary>
        public bool BackUp(string destFileName)
        {
            bool blResult = true;

            try
            {
                    //バックアップ先のファイルが存在する場合の処理
                    if (File.Exists(destFileName))
                    {
                        File.Delete(destFileName);
                    }
                    //バックアップ実行
                    File.Copy(_sourceFileName, destFileName);
            }
            catch (Exception ex)
            {
                MessageBox.Show("DBバックアップ中にエラーが発生しました。エラー詳細：\n" + ex.Message,
                    "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return blResult = false;
            }

            return blResult;
        }

        /// <summary>
        /// Confirmation is asked only when the live file already exists; if it is missing, the
        /// restore runs without a prompt. An exception from File.Copy here is not caught and
        /// reaches the caller.
        /// </summary>
        public bool Restore(string strFlnm)
        {
            bool blResult = true;
            //ファイルが存在しているか確認を行う
            if (File.Exists(this._sourceFileName))
            {
                //上書きの場合、現在ある生徒情報管理データが消去されることを警告
                DialogResult result = MessageBox.Show("現在のデータは全て消去されます。よろしいですか?", "確認",
                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning);

                // The current file is overwritten by the copy below; if the copy fails, it
                // is left in place.
                if (result != DialogResult.Yes)
                {
                    blResult = false;
                }
            }

            if (blResult)
            {
                //ファイルのコピー（リストア）実行
                File.Copy(strFlnm, _sourceFileName, true);

                MessageBox.Show("リストアは終了しました", "確認",
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("リストアを中断しました", "確認",
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return blResult;
        }
        //DB最適化
        public static bool Shrink()
        {
            bool blResult = true;

            // VACUUM rebuilds the database file to reclaim free pages. The connection is opened
            // here because ClsDbSql.UPDATE opens it only when it is closed and never closes it, so
            // this method owns both the opening and the closing.
            using (System.Data.SQLite.SQLiteConnection myConn = new System.Data.SQLite.SQLiteConnection())
            {
                myConn.ConnectionString = "Data Source=" + Ini.StaticDB.DBPathName;
                try
                {
                    ClsDbSql sql = new ClsDbSql();
                    myConn.Open();
                    sql.pConn = myConn;
                    string strSql = "VACUUM";
                    // The string argument replaces the command text, because this ClsDbSql
                    // instance was created with no SQL set.
                    sql.UPDATE(strSql);
                }
                catch (Exception ex)
                {
                    MessageBox.Show("データベースの修復最適化に失敗しました。\n" + ex.Message,
                        "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    blResult = false;
                }
                finally
                {
                    // Runs whether VACUUM succeeded or threw; the using block then disposes the
                    // connection.
                    if (myConn.State == System.Data.ConnectionState.Open) { myConn.Close(); }
                }

                return blResult;
            }
        }
    }
}
