/*
 * Backs up and restores a SQLite database file by copying whole files, and checks that a file is a
 * database holding five expected tables. BackUp and Restore pass each path through
 * ClsCommon.NetworkPathCovert before touching the disk, but DB_Check uses its path as given. Both
 * BackUp and Restore ask the user to confirm every step that replaces a file, show their own
 * closing message and return false when the user declines.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Data.SQLite;
using System.Windows.Forms;

namespace PrjStaff2.BackupRestore
{
    /// <summary>
    /// データベースのバックアップ、リストアを行うスタティッククラス
    /// </summary>
    static class ClsBackupRestore
    {
        /// <summary>
        /// バックアップ
        /// </summary>
        /// <param name="sourceFileName">バックアップを行うファイル名</param>
        /// <param name="destFileName">バックアップファイル名</param>
        /// <returns>処理成否</returns>
        public static bool BackUp(string sourceFileName, string destFileName)
        {
            bool blnBackUpEnd = true;
            // The two-argument File.Copy below fails on an existing destination, so an accepted
            // overwrite deletes the old backup first.
            if (File.Exists(ClsCommon.NetworkPathCovert(destFileName)))
            {
                if (MessageBox.Show(destFileName + "が既に存在します。上書きしますか?", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    File.Delete(ClsCommon.NetworkPathCovert(destFileName));
                }
                else
                {
                    blnBackUpEnd = false;
                }
            }
            if (blnBackUpEnd)
            {
                // Exceptions from the copy are not caught here and reach the caller, so no closing
                // message is shown.
                File.Copy(ClsCommon.NetworkPathCovert(sourceFileName), ClsCommon.NetworkPathCovert(destFileName));
                MessageBox.Show("バックアップは終了しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                MessageBox.Show("バックアップを中断しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            return blnBackUpEnd;
        }
        /// <summary>
        /// リストア
        /// </summary>
        /// <param name="strDbFlnm">リストアするファイル名</param>
        /// <param name="strFlnm">リストアしたいファイル名</param>
        /// <returns>処理成否</returns>
        public static bool Restore(string strDbFlnm, string strFlnm)
        {
            bool e = true ;
            // The names are compared as raw strings before path conversion, so two different
            // spellings of one path pass this check.
            if (strFlnm == strDbFlnm)
            {
                //リストアを中止しました。
                MessageBox.Show("同一ファイルで復元することはできません。", "情報", MessageBoxButtons.OK, MessageBoxIcon.Information);
                return false;
            }
            // Declining here returns false without the interrupted message that a later decline
            // shows.
            if (MessageBox.Show("データベースの復元を行います。よろしいですか？", "質問", MessageBoxButtons.YesNo, MessageBoxIcon.Information) == DialogResult.No)
            {
                //リストアを中止しました。
                return false ;
            }

            // The backup is staged beside the database under the same name plus ".tmp"; overwrite
            // is true, so a leftover temp file is replaced.
            string strTmpFlnm = ClsCommon.NetworkPathCovert(strDbFlnm) + ".tmp";
            if (File.Exists(ClsCommon.NetworkPathCovert(strDbFlnm)))
            {
                if (MessageBox.Show("現在のデータは全て消去されます。よろしいですか?", "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                {
                    // The current database is deleted only after the backup has been copied beside
                    // it, so a failed copy leaves the database file in place.
                    File.Copy(ClsCommon.NetworkPathCovert(strFlnm), strTmpFlnm, true);
                    File.Delete(ClsCommon.NetworkPathCovert(strDbFlnm));
                }
                else
                {
                    // On this decline no temp file has been written, so nothing is left to clean
                    // up.
                    e = false;
                }
            }
            else
            {
                // With no current database there is nothing to erase, so the copy goes ahead
                // without the erase warning.
                File.Copy(ClsCommon.NetworkPathCovert(strFlnm), strTmpFlnm, true);
            }
            if (e)
            {
                // File.Move fails if the destination exists, which is why the old database was
                // deleted above.
                File.Move(strTmpFlnm, ClsCommon.NetworkPathCovert(strDbFlnm));
                MessageBox.Show("リストアは終了しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            else
            {
                //リストアを中断しました。
                MessageBox.Show("リストアを中断しました", "確認", MessageBoxButtons.OK, MessageBoxIcon.Information);
            }
            return e;
        }
        public static Boolean DB_Check(String File_Name)
        {
            // A missing file is reported as not a database before any connection is attempted.
            if (File.Exists(File_Name) == false)
            {
                return false;
            }
            try
            {
                var csb = new SQLiteConnectionStringBuilder();
                csb.DataSource = File_Name;

                DataTable dt = new DataTable();

                using (var cnn = new SQLiteConnection((csb.ToString())))
                using (SQLiteCommand cmd = new SQLiteCommand())
                {
                    // Only the text of this command is used; the adapter builds its own command
                    // from it.
                    cmd.CommandText = "select name from sqlite_master where type='table';";
                    using (var da = new SQLiteDataAdapter(cmd.CommandText, cnn))
                    {
                        da.Fill(dt);
                    }
                }
                // Each table name appears once in sqlite_master, so a count of exactly 5 means all
                // five listed tables exist; other tables do not affect the result.
                Int32 Cnt = dt.Select("name IN ('SyokuinDaityou','Kinmujyoukyou','HuyouDaityou','Jidouteate','TuukinDaityou')").Count();
                if (Cnt != 5)
                {
                    return false;
                }

            }
            catch (SQLiteException p)
            {
                // Only SQLite errors, such as a file that is not a database, give false; other
                // exceptions reach the caller.
                Console.WriteLine(p);
                return false;
            }

            return true;
        }
    }
}
