/*
 * Restores database files from a backup folder named QSJBA under the user's Personal folder into
 * the DB folder of the fixed install path, and reports the outcome as the process exit code. Main
 * first confirms that the install folder, its DB subfolder and the backup DB folder exist. It then
 * pairs each file found directly in the backup DB folder with the same file name under the install
 * DB folder, and copies the pairs in order through Copy, stopping at the first failure.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace SystemRestore
{
    class Program
    {
        /// <summary>
        /// Root of the install; its DB subfolder is the restore destination.
        /// </summary>
        private static string instPath = @"C:\QSJBA2021";

        static int Main(string[] args)
        {
            if ( FolderExists( instPath ) == false ) {
                //インストール無し。
                return (int)KekkaEnum.成功;
            }
            if( FolderExists( Path.Combine( instPath, "DB") ) == false ) {
                //インストール無し
                return (int)KekkaEnum.成功;
            }
            string daihyoSaki = Path.Combine( System.Environment.GetFolderPath(Environment.SpecialFolder.Personal), "QSJBA" );
            // A missing backup folder, or one without its DB folder, also returns success;
            // マイドキュメントに無し is never returned.
            if ( FolderExists( Path.Combine( daihyoSaki, "DB" ) ) == false ) {
                //保存先無しだった。終了。
                return (int)KekkaEnum.成功;
            }
            List<PathData> pathDataList = new List<PathData>();
            // Directory.GetFiles is not recursive, so files in subfolders of the backup DB folder
            // are not restored.
            foreach( var koko in Directory.GetFiles( Path.Combine( daihyoSaki, "DB" ) ) ) {
                PathData pathData = new PathData() { Moto = Path.Combine(daihyoSaki, "DB", Path.GetFileName(koko)), Saki = Path.Combine(instPath, "DB", Path.GetFileName(koko)) };
                pathDataList.Add( pathData );
            }
            // Starts false and is set only by a copy, so an empty backup DB folder leaves it false
            // and Main returns コピー失敗 (99).
            bool kaifuKekkaSeikou = false;
            foreach( var kaifuSouCopyPath in pathDataList ) {
                //コピー実行。
                kaifuKekkaSeikou = Copy(kaifuSouCopyPath.Moto, kaifuSouCopyPath.Saki );
                // Files copied before the failing one stay overwritten; nothing is rolled back.
                if (kaifuKekkaSeikou == false)
                {
                    //中断。
                    break;
                }
            }
            if ( kaifuKekkaSeikou == false ) {
                return (int)KekkaEnum.コピー失敗;
            }
            //すべて成功
            return (int)KekkaEnum.成功;
        }//Main

        /// <summary>
        /// フォルダーが存在するかどうかを確認する
        /// </summary>
        /// <param name="path">調べるパス</param>
        /// <returns>パスが存在すればTrue</returns>
        static private bool FolderExists(string path)
        {
            //フォルダの存在を確認する
            bool datFolderExists = false;
            if (System.IO.Directory.Exists(path))
            {
                datFolderExists = true;
            }
            else
            {
                datFolderExists = false;
            }
            return datFolderExists;
        }
        /// <summary>
        /// ファイルが存在するかどうかを確認する
        /// </summary>
        /// <param name="filePathName">調べるファイル</param>
        /// <returns>パスが存在すればTrue</returns>
        static private bool FileExists(string filePathName )
        {
            //ファイルの存在を確認する
            bool datFileExists = false;
            if (System.IO.File.Exists(filePathName))
            {
                datFileExists = true;
            }
            else
            {
                datFileExists = false;
            }
            return datFileExists;
        }

        /// <summary>
        /// Returns null when the folder already exists, otherwise the DirectoryInfo of the newly
        /// created folder.
        /// </summary>
        public static System.IO.DirectoryInfo SafeCreateDirectory(string path)
        {
            if (System.IO.Directory.Exists(path))
                return null;
            return System.IO.Directory.CreateDirectory(path);
        }


        public static bool Copy(string copymoto, string copysaki ) {
            try
            {
                // The third argument true overwrites an existing destination file instead of
                // throwing.
                System.IO.File.Copy(copymoto, copysaki, true);
                //転送完了
                return true;
            }
            catch (Exception ex)
            {
                // Any exception, such as a locked destination or a missing source, is printed and
                // turned into false so Main can stop.
                Console.WriteLine("コピー中にエラー。" + ex.Message);
                return false;
            }
        }
        public class PathData
        {
            public string Moto { get; set; }
            public string Saki { get; set; }
        }

        /// <summary>
        /// The numeric values are the process exit codes, since Main casts a member to int to
        /// return it.
        /// </summary>
        public enum KekkaEnum
        {
            成功 = 0,
            インストール無し = 10,
            マイドキュメントに無し = 20,
            コピー失敗 = 99
        }
    }
}
