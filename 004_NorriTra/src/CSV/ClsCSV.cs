/*
 * Reads and writes comma-separated text files. FileRead returns each raw line as a string, while
 * FileReadEx parses each record into a string[] of fields. PutDataList overwrites a file and
 * AppendDataList appends to one; both take rows as string[] elements of an ArrayList. Both writers
 * pass every field through EncloseDoubleQuotesIfNeed, which asks NeedEncloseDoubleQuotes whether
 * quoting is required and then calls EncloseDoubleQuotes. They rely on ClsFileWrite.CreateFile to
 * create a missing file before opening it.
 */
using System;
using Microsoft.VisualBasic.FileIO;
using System.Windows.Forms;
using System.Collections;
using System.IO;
using System.Text;

namespace NorriTra.CSV
{
    public class ClsCsv
    {
        /// <summary>
        /// CSVファイルを１行づつArrayListに格納する
        /// </summary>
        /// <param name="path">CSVファイルへのパス</param>
        /// <returns>ファイルを配列にしたもの</returns>
        public static ArrayList FileRead(string path)
        {
            // When the file is missing, this empty list is returned after the message box, so
            // callers get the same result as for an empty file.
            ArrayList retList = new ArrayList();

            string fildData = "";
            try
            {

                if (!System.IO.File.Exists(path))
                {
                    MessageBox.Show("読み込むファイルが見つかりません。", "エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return retList;
                }
                // Each element added is one raw line with no field splitting, so a quoted field
                // that contains a newline ends up split across two entries.
                using (StreamReader sr = new StreamReader(
                    path, Encoding.GetEncoding("Shift_JIS")))
                {
                    while ((fildData = sr.ReadLine()) != null)
                    {
                        retList.Add(fildData);
                    }

                }
            }
            catch (Exception e)
            {
                // The new exception's text is the fixed message followed directly by the original
                // message, and the original is not kept as InnerException.
                throw new Exception("ファイル読み込み処理でエラーが発生しました" + e.Message);
            }
            return retList;
        }



        /// <summary>
        /// Adds a backslash only when it is missing: ("C:\data", "a.csv") and ("C:\data\", "a.csv")
        /// both give "C:\data\a.csv".
        /// </summary>
        public static string MakeFilePath(string strPath, string strFlnm)
        {
            if (!strPath.EndsWith(@"\"))
            {
                strPath += @"\";
            }
            return strPath + strFlnm;
        }
        public static string MakeFilePath(string strPath)
        {
            if (!strPath.EndsWith(@"\"))
            {
                strPath += @"\";
            }
            return strPath;
        }


        /// <summary>
        /// CSVファイルを１行づつ、行の１列づつを１行としてArrayListに取得
        /// ダブルクォーテーションで囲まれた文字列に対応
        /// 先頭に改行がある場合は配列取得されない
        /// </summary>
        /// <param name="path">CSVファイルへのパス</param>
        /// <returns>CSVデータ</returns>
        public static ArrayList FileReadEx(string path)
        {
            return FileReadEx(path, true);
        }
        /// <summary>
        /// Unlike FileRead, each list element is a string[] holding one record's fields;
        /// TextFieldParser strips enclosing quotes, turns doubled quotes into one, lets a quoted
        /// field span lines and skips blank lines.
        /// </summary>
        public static ArrayList FileReadEx(string path, bool isTrimWhiteSpace = true)
        {
            ArrayList retList = new ArrayList();
            try
            {
                if (!System.IO.File.Exists(path))
                {
                    MessageBox.Show("読み込むファイルが見つかりません。", "エラー",
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return retList;
                }
                TextFieldParser parser = new TextFieldParser(path, Encoding.GetEncoding(932));
                parser.SetDelimiters(",");
                // The parameterless overload passes true, so leading and trailing white space is
                // trimmed from field values by default.
                parser.TrimWhiteSpace = isTrimWhiteSpace;

                while (!parser.EndOfData)
                {
                    string[] items = parser.ReadFields();
                    retList.Add(items);
                }
                parser.Close();
            }
            catch (Exception e)
            {
                throw new Exception("ファイル読み込み処理でエラーが発生しました" + e.Message);
            }
            return retList;
        }




        /// <summary>
        /// CSVファイルに配列データを書込む
        /// </summary>
        /// <param name="csvPath">CSVファイルへのパス</param>
        /// <param name="dataList">csv配列データ</param>
        /// <returns>成功時：true</returns>
        public static bool AppendDataList(string csvPath, ArrayList dataList, bool LastRowKaigyoFlg = true)
        {
            bool Result = false;
            if (!System.IO.File.Exists(csvPath))
            {
                NorriTra.File.ClsFileWrite.CreateFile(csvPath);
            }

            StreamWriter sw1 = new StreamWriter(csvPath, true, Encoding.GetEncoding(932));

            // Index of the last row, which is used only when LastRowKaigyoFlg is false so that
            // this row gets no trailing newline. For example, 3 rows give 2: rows 0 and 1 use
            // WriteLine and row 2 uses Write. An empty list gives -1, nothing is written, and the
            // method still returns true.
            int lstCnt = dataList.Count - 1;
            int rCnt = 0;

            try
            {
                // Every element must be a string[]; any other type throws InvalidCastException
                // here.
                foreach (string[] arrStrings in dataList)
                {
                    string[] encField = new string[arrStrings.Length];

                    int j = 0;

                    string aLine = "";

                    foreach (string aWord in arrStrings)
                    {
                        encField[j] = EncloseDoubleQuotesIfNeed(aWord);
                        j++;
                    }

                    //改行コードのチェック
                    aLine = String.Join(",", encField);

                    if (LastRowKaigyoFlg == false)
                    {
                        if (rCnt == lstCnt)
                        {
                            sw1.Write(aLine);
                        }
                        else
                        {
                            sw1.WriteLine(aLine);
                        }
                    }
                    else
                    {
                        sw1.WriteLine(aLine);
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
        /// Returns the field unchanged unless it holds a quote, comma, CR or LF, or starts or ends
        /// with a space or tab. A null field throws NullReferenceException during the check, and an
        /// empty string is written without quotes.
        /// </summary>
        private static string EncloseDoubleQuotesIfNeed(string field)
        {
            if (NeedEncloseDoubleQuotes(field))
            {
                return EncloseDoubleQuotes(field);
            }
            return field;
        }



        /// <summary>
        /// Doubles each inner quote and then wraps the whole field: say "hi" becomes "say ""hi""",
        /// and a,b becomes "a,b".
        /// </summary>
        private static string EncloseDoubleQuotes(string field)
        {
            if (field.IndexOf('"') > -1)
            {
                field = field.Replace("\"", "\"\"");
            }
            return "\"" + field + "\"";
        }



        private static bool NeedEncloseDoubleQuotes(string field)
        {
            return field.IndexOf('"') > -1 ||
                field.IndexOf(',') > -1 ||
                field.IndexOf('\r') > -1 ||
                field.IndexOf('\n') > -1 ||
                field.StartsWith(" ") ||
                field.StartsWith("\t") ||
                field.EndsWith(" ") ||
                field.EndsWith("\t");
        }


        /// <summary>
        /// CSVファイルを作成し配列データを書込む（すでに同名のCSVファイルがあった場合は上書き）
        /// </summary>
        /// <param name="csvPath">CSVファイルへのパス</param>
        /// <param name="dataList">csv配列データ</param>
        /// <returns>成功時：true</returns>
        public static bool PutDataList(string csvPath, ArrayList dataList, bool LastRowKaigyoFlg = true)
        {
            bool Result = false;
            if (!System.IO.File.Exists(csvPath))
            {
                NorriTra.File.ClsFileWrite.CreateFile(csvPath);
            }

            // Opening with append false truncates any existing file, so the rows replace its whole
            // contents; the row loop below matches AppendDataList.
            StreamWriter sw1 = new StreamWriter(csvPath, false, Encoding.GetEncoding(932));

            int lstCnt = dataList.Count - 1;
            int rCnt = 0;

            try
            {
                foreach (string[] arrStrings in dataList)
                {

                    string[] encField = new string[arrStrings.Length];

                    int j = 0;

                    string aLine = "";

                    foreach (string aWord in arrStrings)
                    {
                        encField[j] = EncloseDoubleQuotesIfNeed(aWord);
                        j++;
                    }

                    //改行コードのチェック
                    aLine = String.Join(",", encField);

                    if (LastRowKaigyoFlg == false)
                    {
                        if (rCnt == lstCnt)
                        {
                            sw1.Write(aLine);
                        }
                        else
                        {
                            sw1.WriteLine(aLine);
                        }
                    }
                    else
                    {
                        sw1.WriteLine(aLine);
                    }
                    rCnt++;
                }
                sw1.Close();
                Result = true;
            }
            catch (Exception e)
            {
                // Closes the writer before rethrowing so the file handle is released even when a
                // row fails.
                sw1.Close();
                throw e;
            }

            return Result;
        }
    }
}
