/*
 * Lists the files directly inside a folder that match a search pattern such as "*.CSV", either as
 * FileInfo objects or as bare names without the folder.
 */
using System.IO;
using System.Collections;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.ClsFile;
namespace TalvaTia.DB
{
    public class ClsDbFileChk
    {
        public ArrayList GetFiles(string strDir, string strFileType)
        {
            //------------------------
            //作業フォルダをセット(絶対パスの指定も可能)
            DirectoryInfo di = new DirectoryInfo(strDir);
            //------------------------
            //作業フォルダ内（指定拡張子）のファイル一覧処理
            ArrayList wFlist = new ArrayList();
            // Subfolders are not searched, a missing folder throws DirectoryNotFoundException, and
            // the results are not sorted here.
            FileInfo[] fis = di.GetFiles(strFileType);
            int Nmax = fis.Length;
            for (int r = 0; r < Nmax; r++)
            {
                wFlist.Add(fis[r]);
            }
            return wFlist;
        }

        public ArrayList GetFileList(string strDir, string strFileType)
        {
            //------------------------
            //作業フォルダをセット(絶対パスの指定も可能)
            DirectoryInfo di = new DirectoryInfo(strDir);
            //------------------------
            //作業フォルダ内（指定拡張子）のファイル一覧処理
            ArrayList wFlist = new ArrayList();
            FileInfo[] fis = di.GetFiles(strFileType);
            int Nmax = fis.Length;
            for (int r = 0; r < Nmax; r++)
            {
                FileInfo fi = fis[r];
                // Name excludes the directory, so callers must join it back to strDir to open the
                // file.
                wFlist.Add(fi.Name);
            }
            return wFlist;

        }
    }
}
