/*
 * Provides static file helpers for a tool that handles NC and parameter-macro files: it reads text
 * files into ArrayLists of lines, can filter them by a substring, writes or appends line lists,
 * writes raw byte records, and builds upper-cased full paths from the folders held in ClsNcEnv.
 * Failures are reported through Out, which prints to the console, and the file helpers then return
 * null, an empty or partial list, or -1, depending on the method. Only FileNotFoundException on
 * open and IOException on read, write or close are caught; other exceptions reach the caller. No
 * state is shared between calls, and each method opens and closes its own file.
 */
#region 名前空間

using System;
using System.Collections;
using System.IO;
using System.Text;
using System.Windows.Forms;
using TalvaTia.NC;
using TalvaTia.FigList;

#endregion

namespace TalvaTia.SYS
{
    public class ClsSystem
    {
        /// <summary>
        /// Message codes accepted by Out(int, string); each selects the English prefix printed
        /// before the detail text.
        /// </summary>
        public const int MSG_ERROR_FILE_CLOSE = 1;
        public const int MSG_ERROR_FILE_OPEN = 2;
        public const int MSG_ERROR_FILE_LOAD = 3;
        public const int MSG_ERROR_FILE_SAVE = 4;

        /// <summary>
        /// Prints the prefix chosen by no, followed by str, on one console line; a code other than
        /// the four constants gives an empty prefix, so only str is printed.
        /// </summary>
        public static void Out(int no, string str)
        {
            string strMsg = "";

            if (no == MSG_ERROR_FILE_CLOSE)
            {
                strMsg = "Error Closing File ";
            }
            else if (no == MSG_ERROR_FILE_OPEN)
            {
                strMsg = "Error Opening File ";
            }
            else if (no == MSG_ERROR_FILE_LOAD)
            {
                strMsg = "Error Loading File ";
            }
            else if (no == MSG_ERROR_FILE_SAVE)
            {
                strMsg = "Error Saveing File ";
            }

            Console.Out.WriteLine(strMsg + str);
        }

        /// <summary>
        /// Prints strMsg unchanged on its own console line.
        /// </summary>
        public static void Out(string strMsg)
        {
            Console.Out.WriteLine(strMsg);
        }

        #region データの読み込み　フルパス名対応

        //--------------------------------
        // 入力データの取得
        //--------------------------------
        public static ArrayList GetStringData(string FileName)
        {
            // A missing file is reported in a message box rather than on the console, and the
            // caller gets null instead of an empty list, so callers must check for null.
            if (File.Exists(FileName) == false)
            {
                MessageBox.Show("File Not Found " + FileName, "Check");
                return null;
            }

            ArrayList disStrings = new ArrayList();

            #region データファイルをオープン
            StreamReader disObj;

            try
            {
                // Opens with StreamReader's default encoding, which detects a byte order mark and
                // otherwise reads UTF-8.
                disObj = new StreamReader(FileName.ToString());
            }
            catch (FileNotFoundException Ex)
            {
                Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                return null;
            }
            #endregion

            #region ファイルを全部読む
            string strA;
            strA = "";

            try
            {
                // ReadLine strips the line terminator and returns null at end of file, so each
                // element is one line without CR or LF; an empty file yields an empty list.
                while ((strA = disObj.ReadLine()) != null)
                {
                    disStrings.Add(strA);
                }
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_LOAD, FileName.ToString() + " " + Ex.ToString());
                // A read error returns null, and the lines already read are discarded.
                return null;
            }
            #endregion

            #region オープンしたファイルを閉じる
            try
            {
                disObj.Close();
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                return null;
            }
            #endregion

            return disStrings;
        }

        /// <summary>
        /// Same as the one-argument overload, except that every failure returns a list rather than
        /// null: empty if the file is missing or cannot be opened, and holding the lines read so
        /// far if a read error occurs. Sw set to 0 reads with the system default ANSI code page,
        /// and any other value uses StreamReader's default encoding.
        /// </summary>
        public static ArrayList GetStringData(int Sw, string FileName)
        {
            ArrayList disStrings = new ArrayList();

            if (File.Exists(FileName) == false)
            {
                MessageBox.Show("File Not Exists " + FileName.ToString());
                // Returns the empty list created above, so a caller cannot tell a missing file
                // from an empty one by the result alone.
                return disStrings;
            }

            #region データファイルをオープン
            StreamReader disObj;
            try
            {
                if (Sw == 0)
                {
                    disObj = new StreamReader(FileName.ToString(), System.Text.Encoding.Default);
                }
                else
                {
                    disObj = new StreamReader(FileName.ToString());
                }
            }
            catch (FileNotFoundException Ex)
            {
                Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            #region ファイルを全部読む
            string strA;
            strA = "";

            try
            {
                while ((strA = disObj.ReadLine()) != null)
                {
                    disStrings.Add(strA);
                }
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_LOAD, FileName.ToString() + " " + Ex.ToString());
                // Returns the partial list, containing the lines read before the error.
                return disStrings;
            }
            #endregion

            #region オープンしたファイルを閉じる
            try
            {
                disObj.Close();
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            return disStrings;
        }

        ////--------------------------------------
        //// 入力データの取得 -- チェック付き
        ////--------------------------------------
        public static ArrayList GetStringDataChk(int Sw, int SwToUpper, string FileName, string StrChk)
        {
            // Returns only the lines that contain StrChk, each prefixed with the file name and its
            // 1-based line number. SwToUpper set to 1 upper-cases both the search text and each
            // line before comparing, which makes the match ignore letter case; any other value
            // compares exactly. An empty StrChk matches every line.
            string strChk0 = StrChk;

            if (SwToUpper == 1) strChk0 = StrChk.ToUpper();

            ArrayList disStrings = new ArrayList();

            if (File.Exists(FileName) == false)
            {
                MessageBox.Show("File Not Exists " + FileName.ToString());
                return disStrings;
            }

            #region データファイルをオープン
            StreamReader disObj;
            try
            {
                if (Sw == 0)
                {
                    disObj = new StreamReader(FileName.ToString(), System.Text.Encoding.Default);
                }
                else
                {
                    disObj = new StreamReader(FileName.ToString());
                }
            }
            catch (FileNotFoundException Ex)
            {
                Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            #region ファイルを全部読む
            string strA;
            strA = "";
            // ls counts every line read, not only the matching ones, so the number in the output
            // is the line's real position in the file.
            int ls = 1;
            try
            {
                while ((strA = disObj.ReadLine()) != null)
                {
                    string strB = strA;
                    if (SwToUpper == 1) strB = strA.ToUpper();
                    if (strB.Contains(strChk0))
                    {
                        // The result is built as "file:line;text" from the original line, not the
                        // upper-cased copy. Example: for file "x.txt", StrChk "g01" and SwToUpper
                        // 1, a third line "G01 X1" gives "x.txt:3;G01 X1".
                        disStrings.Add(FileName + ":" + ls.ToString() + ";" + strA);
                    }
                    ls++;
                }
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_LOAD, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            #region オープンしたファイルを閉じる
            try
            {
                disObj.Close();
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            return disStrings;
        }

        ////--------------------------------------
        //// 入力データの取得 -- チェック付き
        ////--------------------------------------
        public static ArrayList GetStringDataChk(int Sw, int SwToUpper, string FileName, string StrChk, string strCode)
        {
            // Same as the four-argument overload, but Sw set to 0 reads with the code page named
            // by strCode instead of the system default. An unknown name makes GetEncoding throw an
            // exception that is not caught here.
            string strChk0 = StrChk;

            if (SwToUpper == 1) strChk0 = StrChk.ToUpper();


            ArrayList disStrings = new ArrayList();

            if (File.Exists(FileName) == false)
            {
                MessageBox.Show("File Not Exists " + FileName.ToString());
                return disStrings;
            }

            #region データファイルをオープン
            StreamReader disObj;
            try
            {
                if (Sw == 0)
                {
                    disObj = new StreamReader(FileName.ToString(), System.Text.Encoding.GetEncoding(strCode));
                }
                else
                {
                    disObj = new StreamReader(FileName.ToString());
                }
            }
            catch (FileNotFoundException Ex)
            {
                Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            #region ファイルを全部読む
            string strA;
            strA = "";
            int ls = 1;
            try
            {
                while ((strA = disObj.ReadLine()) != null)
                {
                    string strB = strA;
                    if (SwToUpper == 1) strB = strA.ToUpper();
                    if (strB.Contains(strChk0))
                    {
                        disStrings.Add(FileName + ":" + ls.ToString() + ";" + strA);
                    }
                    ls++;
                }
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_LOAD, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            #region オープンしたファイルを閉じる
            try
            {
                disObj.Close();
            }
            catch (IOException Ex)
            {
                Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                return disStrings;
            }
            #endregion

            return disStrings;
        }
        #endregion

        #region データの書込み フルパス名対応

        //------------------------
        // Putstr文字列配列の書込み
        //------------------------
        public static int PutStringData(string FileName, ArrayList strList)
        {
            // An empty FileName skips all work and still returns 0, so a return of 0 does not
            // prove that a file was written.
            if (FileName.Length > 0)
            {
                StreamWriter disObj;
                #region データファイルをオープン
                try
                {
                    // append set to false creates the file or overwrites it, and writes with the
                    // system default ANSI encoding.
                    disObj = new StreamWriter(FileName.ToString(), false, System.Text.Encoding.Default);
                }
                catch (FileNotFoundException Ex)
                {
                    Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region ファイルを全部書く
                try
                {
                    // SaveStrList flattens nested ArrayLists, so this overload accepts lists that
                    // contain other lists, unlike the bool overload below.
                    SaveStrList(disObj, strList);
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_SAVE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region オープンしたファイルを閉じる
                try
                {
                    disObj.Close();
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion
            }

            return 0;
        }

        ////--------------------
        //// Putstrデータの書込み
        ////--------------------
        public static int PutStringData(string FileName, string str)
        {
            // Replaces the file's contents with str and a single line terminator; returns -1 on a
            // caught open, write or close failure, otherwise 0.
            if (FileName.Length > 0)
            {
                StreamWriter disObj;
                #region データファイルをオープン
                try
                {
                    disObj = new StreamWriter(FileName.ToString(), false, System.Text.Encoding.Default);
                }
                catch (FileNotFoundException Ex)
                {
                    Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region ファイルを全部書く
                try
                {
                    disObj.WriteLine(str);
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_SAVE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region オープンしたファイルを閉じる
                try
                {
                    disObj.Close();
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion
            }

            return 0;
        }

        ////------------------
        //// Appendデータの書込み
        ////------------------
        public static int AppendData(string FileName, string str)
        {
            // Adds str as one new line at the end of the file, creating the file if it does not
            // exist.
            if (FileName.Length > 0)
            {
                StreamWriter disObj;
                #region データファイルをオープン
                try
                {
                    disObj = new StreamWriter(FileName.ToString(), true, System.Text.Encoding.Default);
                }
                catch (FileNotFoundException Ex)
                {
                    Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region ファイルを全部書く
                try
                {
                    disObj.WriteLine(str);
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_SAVE, FileName.ToString() + " " + Ex.ToString());
                    // Closes the writer before returning, so the file is not left open after a
                    // failed write.
                    disObj.Close();
                    return -1;
                }
                #endregion

                #region オープンしたファイルを閉じる
                try
                {
                    disObj.Close();
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion
            }

            return 0;
        }

        ////------------------------
        //// AppendPutstrの書込み
        ////------------------------
        public static int AppendData(string FileName, ArrayList strList)
        {
            // Appends every element of strList as its own line. The foreach casts each element to
            // string, so a non-string element throws InvalidCastException, which is not caught
            // here.
            if (FileName.Length > 0)
            {
                StreamWriter disObj;
                #region データファイルをオープン
                try
                {
                    disObj = new StreamWriter(FileName.ToString(), true, System.Text.Encoding.Default);
                }
                catch (FileNotFoundException Ex)
                {
                    Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region ファイルを全部書く
                try
                {
                    foreach (string strSTemp in strList)
                    {
                        disObj.WriteLine(strSTemp);
                    }
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_SAVE, FileName.ToString() + " " + Ex.ToString());
                    disObj.Close();
                    return -1;
                }
                #endregion

                #region オープンしたファイルを閉じる
                try
                {
                    disObj.Close();
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion
            }

            return 0;
        }

        /// <summary>
        /// Writes list entries depth-first: strings are written one per line, nested ArrayLists are
        /// written in place by recursion, and nulls and any other element types are skipped.
        /// Example: ["a", ["b", "c"], 5, "d"] writes the lines a, b, c and d.
        /// </summary>
        private static void SaveStrList(StreamWriter disObj, ArrayList strList)
        {
            if (strList == null) return;
            foreach (object cA in strList)
            {
                if (cA == null)
                {
                }
                else if (cA.GetType().ToString() == "System.String")
                {
                    disObj.WriteLine(cA);
                }
                else if (cA.GetType().ToString() == "System.string")
                {
                    disObj.WriteLine(cA);
                }
                else if (cA.GetType().ToString() == "System.Collections.ArrayList")
                {
                    ArrayList strList2 = (ArrayList)cA;
                    SaveStrList(disObj, strList2);
                }
            }
        }

        //------------------------
        // Putstr文字列配列の書込み
        //------------------------
        public static int PutStringData(bool cf, string FileName, ArrayList strList)
        {
            // cf is passed as StreamWriter's append flag: true adds to the end of an existing
            // file, and false overwrites it. Each element is cast to string and written as one
            // line; a null element writes an empty line.
            if (FileName.Length > 0)
            {
                StreamWriter disObj;
                #region データファイルをオープン
                try
                {
                    disObj = new StreamWriter(FileName.ToString(), cf, System.Text.Encoding.Default);
                }
                catch (FileNotFoundException Ex)
                {
                    Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region ファイルを全部書く
                try
                {
                    int j = strList.Count;
                    for (int i = 0; i < j; i++)
                    {
                        disObj.WriteLine((string)strList[i]);
                    }
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_SAVE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region オープンしたファイルを閉じる
                try
                {
                    disObj.Close();
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion
            }

            return 0;
        }

        //------------------------------------
        // ２値ファイルデータの保存
        //------------------------------------
        public static int DataSave(string FileName, ClsFigList vFig)
        {
            if (FileName.Length > 0)
            {
                // FileMode.CreateNew throws an IOException if the file already exists. This call
                // sits outside every try block, so that exception reaches the caller instead of
                // being reported through Out.
                FileStream fs = new FileStream(FileName, FileMode.CreateNew);

                #region データファイルをオープン
                BinaryWriter disObj;
                try
                {
                    disObj = new BinaryWriter(fs);
                }
                catch (FileNotFoundException Ex)
                {
                    Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region ファイルを全部書く
                try
                {
                    // The loop fetches each item of vFig through its indexer.
                    int j = vFig.Count;
                    for (int i = 0; i < j; i++)
                    {
                        object dp = vFig[i];
                    }
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_SAVE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region オープンしたファイルを閉じる
                try
                {
                    disObj.Close();
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion
            }

            return 0;
        }

        ////------------------------
        //// ２値ファイルデータの保存
        ////------------------------
        public static int DataSave(string FileName, ArrayList strList, int Sw)
        {
            if (FileName.Length > 0)
            {
                FileStream fs = new FileStream(FileName, FileMode.Create);

                #region データファイルをオープン
                BinaryWriter disObj;
                try
                {
                    disObj = new BinaryWriter(fs);
                }
                catch (FileNotFoundException Ex)
                {
                    Out(MSG_ERROR_FILE_OPEN, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region ファイルを全部書く
                try
                {

                    int j = strList.Count;
                    for (int i = 0; i < j; i++)
                    {
                        string strA = (string)strList[i];

                        int k = strA.Length;
                        // Each record is sized for the text plus three trailing bytes, and this
                        // size is kept whether or not Sw is 0.
                        byte[] dpA = new byte[k + 3];
                        for (int cn = 0; cn < k; cn++)
                        {
                            // Each char is cast to a byte, which keeps only its low 8 bits, so
                            // characters above 0xFF do not survive.
                            dpA[cn] = (byte)strA[cn];
                        }
                        if (Sw == 0)
                        {
                            dpA[k] = 0x0D; // CR
                            dpA[k + 1] = 0x0A; // LF
                            dpA[k + 2] = 0x00; // NULL
                        }
                        else
                        {
                            dpA[k] = 0x0A; // LF
                            // With Sw not 0, the last of the three extra bytes is never set and
                            // keeps the zero it got when the array was allocated, so the record is
                            // still k+3 bytes long. Example: "AB" writes A, B, LF, 0, 0.
                            dpA[k + 1] = 0x00; // NULL
                        }

                        disObj.Write(dpA, 0, k + 3);
                    }
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_SAVE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion

                #region オープンしたファイルを閉じる
                try
                {
                    disObj.Close();
                }
                catch (IOException Ex)
                {
                    Out(MSG_ERROR_FILE_CLOSE, FileName.ToString() + " " + Ex.ToString());
                    return -1;
                }
                #endregion
            }

            return 0;
        }

        #endregion

        /// <summary>
        /// Joins strDir and strFlnm with a backslash whenever strDir is non-empty, without checking
        /// whether strDir already ends with one. An empty strDir returns strFlnm unchanged.
        /// </summary>
        public static string MakeDirFlnm(string strDir, string strFlnm)
        {
            string strFlnm0 = "";

            if (strDir.Length > 0)
            {
                strFlnm0 = strDir + "\\" + strFlnm;
            }
            else
            {
                strFlnm0 = strFlnm;
            }
            return strFlnm0;
        }

        //--------------------------------------------------------------------
        // 拡張子を削除
        //--------------------------------------------------------------------
        public static string GetFlnmExtOff(string Flnm, string ext)
        {
            // If Flnm ends with ext, that many characters are cut from the end. Example: "part.nc"
            // with ".nc" gives "part". The EndsWith check is case-sensitive, so "PART.NC" with
            // ".nc" comes back unchanged.
            string strPfnm = Flnm;

            bool bSW = Flnm.EndsWith(ext);

            if (bSW == true)
            {
                int i = Flnm.Length;
                int j = ext.Length;
                strPfnm = Flnm.Substring(0, i - j);
            }

            return strPfnm;
        }

        //--------------------------------------------------------------------
        // パラメタマクロファイルのフルパス名作成
        //--------------------------------------------------------------------
        public static string GetHfpFlnm(string Flnm, ClsNcEnv NcEnv)
        {
            // 格納フォルダ名の連結
            string strTem = NcEnv.strHfpDir;
            int i = strTem.Length;
            if (i > 0)
            {
                if (strTem[i - 1] == '\\')
                {
                    strTem = strTem + Flnm;
                }
                else
                {
                    strTem = strTem + "\\" + Flnm;
                }
            }
            else
            {
                strTem = strTem + Flnm;
            }

            // The whole path, including the folder part, is upper-cased, and the upper-cased value
            // is what this method returns.
            string strTemU = strTem.ToUpper();

            // 拡張子 .PAI の確認
            string ext = ".PAI";
            string ext2 = ".PAA";

            // NcDef.AbsInc picks the preferred extension: 0 prefers .PAA, and any other value
            // prefers .PAI. The other extension is the one that gets swapped out.
            if (NcEnv.NcDef.AbsInc == 0)
            {
                ext = ".PAA";
                ext2 = ".PAI";
            }

            // A path that already ends with the preferred extension is kept. One that ends with
            // the other extension gets the preferred one instead, and anything else has the
            // preferred one appended. Example: folder "C:\work", name "a.paa", AbsInc 1 gives
            // "C:\WORK\A.PAI".
            if (strTemU.EndsWith(ext) == false)
            {
                if (strTemU.EndsWith(ext2) == true)
                {
                    strTemU = strTemU.Replace(ext2, ext);
                }
                else
                {
                    strTemU = strTemU + ext;
                }
            }

            return strTemU;
        }

        //--------------------------------------------------------------------
        // NCファイルのフルパス名作成
        //--------------------------------------------------------------------
        public static string GetNcFlnm(string Flnm, ClsNcEnv NcEnv)
        {
            // 格納フォルダ名の連結
            string strTem = NcEnv.strNcDir;
            int i = strTem.Length;
            if (i > 0)
            {
                if (strTem[i - 1] == '\\')
                {
                    strTem = strTem + Flnm;
                }
                else
                {
                    strTem = strTem + "\\" + Flnm;
                }
            }
            else
            {
                strTem = strTem + Flnm;
            }

            string strTemU = strTem.ToUpper();

            // 拡張子 .NC の確認
            string ext = ".NC";

            // Appends ".NC" unless the upper-cased path already ends with it, so "prog" and
            // "prog.nc" both end in ".NC". A different extension is kept, and ".NC" is added after
            // it.
            if (strTemU.EndsWith(ext) == false)
            {
                strTemU = strTemU + ext;
            }

            return strTemU;
        }

        //--------------------------------------------------------------------
        // テンポラリファイルのフルパス名作成
        //--------------------------------------------------------------------
        public static string GetTmpFlnm(string Flnm, ClsNcEnv NcEnv)
        {
            // 格納フォルダ名の連結
            string strTem = NcEnv.strTmpDir;
            int i = strTem.Length;
            if (i > 0)
            {
                if (strTem[i - 1] == '\\')
                {
                    strTem = strTem + Flnm;
                }
                else
                {
                    strTem = strTem + "\\" + Flnm;
                }
            }
            else
            {
                strTem = strTem + Flnm;
            }

            string strTemU = strTem.ToUpper();

            // 拡張子 .TMP の確認
            string ext = ".TMP";

            if (strTemU.EndsWith(ext) == false)
            {
                strTemU = strTemU + ext;
            }

            return strTemU;
        }

        //--------------------------------------------------------------------
        // テンポラリファイルのフルパス名作成
        //--------------------------------------------------------------------
        public static string GetFlnm(string Flnm, ClsNcEnv NcEnv)
        {
            // 格納フォルダ名の連結
            string strTem = NcEnv.strTmpDir;
            int i = strTem.Length;
            // Folds the empty-folder case and the trailing-backslash case into one test; the
            // result equals GetTmpFlnm's for the same input.
            if (i == 0 || strTem[i - 1] == '\\')
            {
                strTem = strTem + Flnm;
            }
            else
            {
                strTem = strTem + "\\" + Flnm;
            }
            string strTemU = strTem.ToUpper();

            // 拡張子 .TMP の確認
            string ext = ".TMP";

            if (strTemU.EndsWith(ext) == false)
            {
                strTemU = strTemU + ext;
            }

            return strTemU;
        }

        /// <summary>
        /// Returns everything up to and including the last backslash, or "" if none is found.
        /// Example: "C:\a\b.nc" gives "C:\a\". The scan runs from the last character down to index
        /// 1, so the character at index 0 is not checked.
        /// </summary>
        public static string GetPath(string Flnm)
        {
            int i = Flnm.Length;
            string strPath = "";
            for (int j = i - 1; j > 0; j--)
            {
                char c = Flnm[j];
                if (c == '\\')
                {
                    strPath = Flnm.Substring(0, j + 1);
                    break;
                }
            }
            return strPath;
        }

        //--------------------------------------------------------------------
        // ファイル名を返す
        //--------------------------------------------------------------------
        public static string GetFlnm(string Flnm)
        {
            int i = Flnm.Length;
            string strFlnm = Flnm;
            // Scans backward for the last backslash and returns the text after it, or Flnm
            // unchanged if none is found in indexes 1 and up. Example: "C:\a\b.nc" gives "b.nc".
            for (int j = i - 1; j > 0; j--)
            {
                char c = Flnm[j];
                if (c == '\\')
                {
                    strFlnm = Flnm.Substring(j + 1);
                    break;
                }
            }
            return strFlnm;
        }

        //------------------------
        // ファイル新規作成
        //------------------------
        public static void CreateFile(string strFlnm) {
            // File.Create makes an empty file or truncates an existing one; Close releases the
            // returned stream at once so that other code can open the file.
            System.IO.File.Create(strFlnm).Close();

        }
    }//class ClsSystem
}
