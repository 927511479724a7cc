/*
 * Writes text files in Encoding.Default and supplies small folder and file helpers. The four
 * writers differ in append versus overwrite mode and in writing one string versus an ArrayList of
 * strings. Each one calls CreateFile first when the file is missing, and returns true only after
 * closing its writer. MakeBackSlash makes a folder path end in a backslash; CreateFolder and
 * ClsFileSearch both use it.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;

namespace NorriTra.File
{
    public class ClsFileWrite
    {
        /// <summary>
        /// ファイルに配列の内容を書き込む
        /// </summary>
        /// <param name="strFlnm">ファイル名</param>
        /// <param name="strList">リスト</param>
        /// <param name="sw">0：改行しない   1：改行</param>
        public static bool AppendDataList(string strFlnm, ArrayList strList, int sw = 0)
        {
            bool Result = false;
            if (!System.IO.File.Exists(strFlnm))
            {
                ClsFileWrite.CreateFile(strFlnm);
            }

            // Encoding.Default depends on the runtime and system settings, so this output can
            // differ in encoding from the CSV writers, which use code page 932.
            System.IO.StreamWriter sw1 = new System.IO.StreamWriter(strFlnm, true, Encoding.Default);

            // With sw 0, the last item is written without a newline: 3 items give two lines ending
            // in newlines and a third without one. With sw 1, every item ends with a newline. Any
            // other value writes nothing yet still returns true.
            int cnt = strList.Count;
            int rCnt = 0;

            try
            {
                // Every element must be a string; any other type throws InvalidCastException.
                foreach (string aData in strList)
                {
                    if (sw == 0)
                    {
                        if (rCnt == cnt - 1)
                        {
                            sw1.Write(aData);
                        }
                        else
                        {
                            sw1.WriteLine(aData);
                        }

                    }
                    else if (sw == 1)
                    {
                        sw1.WriteLine(aData);
                    }
                    rCnt++;
                }
                sw1.Close();
                Result = true;
            }
            catch (Exception e)
            {
                throw e;
            }

            return Result;
        }


        /// <summary>
        /// ファイルに文字列を書き込む
        /// </summary>
        /// <param name="strFlnm">ファイル名</param>
        /// <param name="strA">書き込む文字列</param>
        public static bool AppendData(string strFlnm, string strA)
        {
            bool Result = false;
            if (!System.IO.File.Exists(strFlnm))
            {
                ClsFileWrite.CreateFile(strFlnm);
            }

            try
            {
                // Appends strA plus a newline, so each call adds one line.
                System.IO.StreamWriter sw = new System.IO.StreamWriter(strFlnm, true, Encoding.Default);
                sw.WriteLine(strA);
                sw.Close();
                Result = true;
            }
            catch (Exception e)
            {
                throw e;
            }

            return Result;
        }

        /// <summary>
        /// ファイルを上書きで更新する
        /// </summary>
        /// <param name="strFlnm">ファイル名</param>
        /// <param name="strList">リスト</param>
        /// <param name="sw">0：改行しない   1：改行</param>
        public static bool PutStringDataList(string strFlnm, ArrayList strList, int sw = 0)
        {
            bool Result = false;
            if (!System.IO.File.Exists(strFlnm))
            {
                ClsFileWrite.CreateFile(strFlnm);
            }

            // Append false truncates the file, so the list replaces its contents; the sw rules are
            // the same as in AppendDataList.
            System.IO.StreamWriter sw1 = new System.IO.StreamWriter(strFlnm, false, Encoding.Default);

            int cnt = strList.Count;
            int rCnt = 0;

            try
            {
                foreach (string aData in strList)
                {
                    if (sw == 0)
                    {
                        if (rCnt == cnt - 1)
                        {
                            sw1.Write(aData);
                        }
                        else
                        {
                            sw1.WriteLine(aData);
                        }

                    }
                    else if (sw == 1)
                    {
                        sw1.WriteLine(aData);
                    }
                    rCnt++;
                }
                sw1.Close();
                Result = true;
            }
            catch (Exception e)
            {
                throw e;
            }

            return Result;
        }

        /// <summary>
        /// ファイルに文字列を上書きで書き込む
        /// </summary>
        /// <param name="strFlnm">ファイル名</param>
        /// <param name="strA">書き込む文字列</param>
        public static bool PutStringData(string strFlnm, string strA)
        {
            bool Result = false;
            if (!System.IO.File.Exists(strFlnm))
            {
                ClsFileWrite.CreateFile(strFlnm);
            }

            try
            {
                // Replaces the file's contents with strA followed by a newline.
                System.IO.StreamWriter sw = new System.IO.StreamWriter(strFlnm, false, Encoding.Default);
                sw.WriteLine(strA);
                sw.Close();
                Result = true;
            }
            catch (Exception e)
            {
                throw e;
            }

            return Result;
        }

        /// <summary>
        /// パスにバックスラッシュがない場合付加する（フォルダ作成前に実行してください）
        /// </summary>
        /// <param name="strPath">パス</param>
        /// <returns></returns>
        public static string MakeBackSlash(string strPath)
        {
            // "C:\data" becomes "C:\data\", and a path that already ends in a backslash is
            // returned unchanged.
            string backslashPath = strPath;
            if (!backslashPath.EndsWith(@"\"))
            {
                backslashPath += @"\";
            }
            return backslashPath;
        }

        /// <summary>
        /// パスにバックスラッシュがない場合付加してフォルダを作成する
        /// </summary>
        /// <param name="strPath">パス</param>
        /// <returns></returns>
        public static string CreateFolder(string strPath)
        {
            // The normalised path is returned in both branches, so callers can append a file name
            // to it directly.
            string backslashPath = MakeBackSlash(strPath);

            if (System.IO.Directory.Exists(backslashPath))
            {
                // すでにフォルダは存在する
            }
            else
            {
                // 指定したパスに指定したディレクトリ名のディレクトリがまだ存在しない
                // 指定したパスにディレクトリを作成する
                try
                {
                    // CreateDirectory also creates any missing parent folders along the path.
                    System.IO.Directory.CreateDirectory(backslashPath);
                }
                catch (Exception e)
                {
                    // The original message follows the fixed text directly, and the original
                    // exception is not kept as InnerException.
                    throw new Exception("フォルダ作成でエラーが発生しました：" + e.Message);
                }
            }
            return backslashPath;
        }

        public static void CreateFile(string strFlnm)
        {
            // File.Create truncates an existing file to zero length, so calling this on a file
            // that exists empties it; the using block only closes the handle.
            using (System.IO.File.Create(strFlnm) )
            {

            }
        }

        /// <summary>
        /// フォルダが存在するか調べる
        /// </summary>
        /// <param name="folder"></param>
        /// <returns></returns>
        public static bool FolderChk(string folder)
        {
            bool bResult = true;
            // A path that names a file rather than a folder also gives false.
            if (!System.IO.Directory.Exists(folder))
            {
                bResult = false;
            }

            return bResult;
        }

        /// <summary>
        /// ファイルの存在を調べる
        /// </summary>
        /// <param name="FliePathName"></param>
        /// <returns></returns>
        public static bool FileExistChk(string FliePathName)
        {
            bool bResult = true;
            // File.Exists also returns false for a folder path and for an empty or invalid path.
            if (!System.IO.File.Exists(FliePathName))
            {
                bResult = false;
            }

            return bResult;
        }
    }
}
