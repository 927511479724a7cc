/*
 * Builds a month calendar in Excel from a template. MakeCalendar copies the template to a file
 * named after the year and month and opens its first sheet. ExcelSheetExe then writes the day
 * numbers into a week grid and appends notes under matching days. The notes come from cList
 * (weekday and holiday rules) and mList (dated entries), which the caller fills beforehand; only
 * the requested month of mList is copied into nList. The grid uses columns 2 to 8 for Sunday to
 * Saturday and six week rows starting at row 5, three rows apart, with the note row directly under
 * each day row.
 */
using System;
using Microsoft.Office.Interop.Excel;
using TalvaTia.ClsFile;

namespace RenvaRel.ClsCalendar
{
    public class Calendar
    {
          /// <summary>
        /// カレンダーを作成
        /// </summary>
        /// <param name="str">年月</param>
        /// <param name="strFlnm">テンプレート名</param>
        /// <returns>0=正常終了,-1=日付不正, -2=ファイルオープン不正,, -3=テンプレートが無い</returns>
        public int MakeCalendar(string str, string strFlnm)
        {
            // Only the length is checked, so input must look like "YYYY/MM". A value of the right
            // length that is not a date makes DateTime.Parse throw later instead of returning -1.
            if (str.Length != 7)
            {
                return -1;
            }
            if (System.IO.File.Exists(strFlnm) == false)
            {
                return -3;
            }
            string strPath = ClsFlnmData.GetPath(strFlnm);
            string strExt = ClsFlnmData.GetFlnmExt(strFlnm);
            string strB;
            // The copy's name joins ClsFlnmData.GetPath's result, the year and month without the
            // slash ("YYYY/MM" becomes "YYYYMM"), a dot and the template's extension. An existing
            // copy is overwritten.
            strB = str.Replace("/", "");
            string strNew = strPath + strB + "." + strExt;
            System.IO.File.Copy(strFlnm, strNew, true);
            // 年月を変数
            string strYMD = str + "/01";
            DateTime Day = DateTime.Parse(strYMD);
            // strYM and nList must both be set before ExcelSheetExe runs, because it reads them.
            strYM = this.GetYearMonth(strYMD);
            Worksheet wSheet = ExcelWbkOpen(strNew);
            if (wSheet == null)
            {
                return -2;
            }
            // Step1 月を取得
            int mm = GetMonth(str);
            // 当月の記念日記録
            nList = mList.GetMonth(mm);
            // Step2 Excel処理
            this.ExcelSheetExe(wSheet, Day);
            return 0;
        }
        /// <summary>
        /// 月を取得
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        private int GetMonth(string str)
        {
            string[] strs = str.Split('/');
            int mm = Int16.Parse(strs[1]);
            return mm;
        }
        /// <summary>
        /// 年月を取得
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        private string GetYearMonth(string str)
        {
            string[] strs = str.Split('/');
            int yy = Int16.Parse(strs[0]);
            int mm = Int16.Parse(strs[1]);
            // Pads with zeros and adds the literal suffixes, so year 987 and month 3 give
            // "0987年03月".
            string strA = yy.ToString("0000年") + mm.ToString("00月");
            return strA;
        }

        /// <summary>
        /// EXCELのブック操作
        /// </summary>
        /// <param name="strFlnmB">Excelブックファイル名</param>
        public Worksheet ExcelWbkOpen(string strFlnmB)
        {
            //Excelオブジェクトの作成
            Application oExcel;
            oExcel = new Microsoft.Office.Interop.Excel.Application();
            // *---------------------------------------------------*
            // エクセルファイルのオープン
            oExcel.Visible = true;
            // Opens the copy in a new Excel instance. Worksheets is indexed from 1, so the first
            // sheet is returned; a book with no sheets gives null, which MakeCalendar reports as
            // -2.
            Workbook oBook = oExcel.Workbooks.Open(strFlnmB,
            Type.Missing, Type.Missing, Type.Missing, Type.Missing,
            Type.Missing, Type.Missing, Type.Missing, Type.Missing,
            Type.Missing, Type.Missing, Type.Missing, Type.Missing,
            Type.Missing, Type.Missing);
            int nn = oBook.Worksheets.Count;
            if (nn > 0)
            {
                Worksheet oSheet = (Worksheet)oBook.Worksheets[1];
                return oSheet;
            }
            return null;
        }
        /// <summary>
        /// エクセル操作
        /// </summary>
        /// <param name="wSheetA"></param>
        public void ExcelSheetExe(Worksheet wSheetA, DateTime Day)
        {
            wSheetA.Cells[2, 4] = strYM;
            ClsWeek ws = new ClsWeek();
            int mm = Day.Month;
            string str = Day.DayOfWeek.ToString();
            // DayOfWeek.ToString gives English names, which GetNo maps to 0 for Sunday up to 6 for
            // Saturday; adding 2 gives the column. Example: a month starting on Wednesday puts day
            // 1 in column 5 and days 2 to 4 in columns 6 to 8, and day 5 wraps to column 2 of row
            // 8.
            int nx = ws.GetNo(str) + 2;
            int ny = 5;
            // Stops at the first date outside the month, so 28 to 31 day numbers are written.
            for (int n = 0; n < 31; n++)
            {
                DateTime dTime = Day.AddDays((double)n);
                if (dTime.Month != mm)
                {
                    break;
                }
                str = dTime.DayOfWeek.ToString();
                // 日付入力
                wSheetA.Cells[ny,nx] = n + 1;
                nx++;
                if (nx > 8)
                {
                    nx = 2;
                    ny += 3;
                }
            }


            // 当月の記録を取得
            // Step1 毎週を入力
            foreach (ClsCondition cd in cList)
            {
                // No 0 means every week: each dated cell in that weekday's column gets the note
                // below it. A weekday name GetNo does not know gives -1, which points at column 1.
                if (cd.No == 0)
                {
                    // 毎週を入力
                    nx = ws.GetNo(cd.strWeek) + 2;
                    ny = 5;
                    for (int n = 0; n < 6; n++)
                    {
                        int iCellNo = GetCellNo(wSheetA, ny,nx);
                        if (iCellNo > 0)
                        {
                            SetCell(wSheetA, ny + 1, nx, cd.strBiko);
                        }
                        ny += 3;
                    }
                }
                else
                {
                    // For holiday-type rules, No is a day of the month and is compared with all 42
                    // grid cells.
                    if (cd.ChkHpliday() == true)
                    {
                        nx = 2;
                        ny = 5;
                        // 祭日・祝日
                        for (int i = 0; i < 6; i++)
                        {
                            for (int j = 0; j < 7; j++)
                            {
                                // nxA holds the row and nyA the column, in the order GetCellNo and
                                // SetCell take them.
                                int nxA = ny + i * 3;
                                int nyA = nx + j;
                                int iCellNo = GetCellNo(wSheetA, nxA, nyA);
                                if (cd.No == iCellNo)
                                {
                                    SetCell(wSheetA, nxA + 1, nyA, cd.strBiko);
                                }
                            }
                        }
                    }
                    else
                    {
                        // Otherwise No counts occurrences of the weekday. n rises for each dated
                        // cell going down the column, and the note is written under each row where
                        // n equals No. Example: the line "2,月,x" puts x under the second Monday.
                        nx = ws.GetNo(cd.strWeek) + 2;
                        ny = 5;
                        int n = 0;
                        for (int i = 0; i < 6; i++)
                        {
                            int iCellNo = GetCellNo(wSheetA, ny, nx);
                            if (iCellNo > 0) n++;
                            if (n == cd.No)
                            {
                                SetCell(wSheetA, ny + 1, nx, cd.strBiko);
                            }
                            ny += 3;
                        }
                    }
                }
            }

            // 当月の記念日を記入
            nx = 2;
            ny = 5;
            // Each of this month's dated notes goes under the cell whose day number equals its Dd.
            // Blank cells read as 0.
            for (int i = 0; i < 6; i++)
            {
                for (int j = 0; j < 7; j++)
                {
                    int nxA = ny + i * 3;
                    int nyA = nx + j;
                    int iCellNo = GetCellNo(wSheetA, nxA, nyA);
                    foreach (ClsMemory cMy in nList)
                    {
                        if (cMy.Dd == iCellNo)
                        {
                            SetCell(wSheetA, nxA + 1, nyA, cMy.strBiko);
                        }
                    }

                }
            }


        }
        /// <summary>
        /// cell に文字列をセット
        /// </summary>
        /// <param name="wSheet"></param>
        /// <param name="row"></param>
        /// <param name="col"></param>
        /// <param name="str"></param>
        private void SetCell(Worksheet wSheet, int row, int col, string str)
        {
            Range cell = wSheet.Cells[row, col];
            // Existing text is kept and the new note is appended after a line break, so several
            // notes landing on one day stack up in one cell.
            object val2 = cell.Value2;
            string str2 = Convert.ToString(val2);
            if (str2 != null && str2.Length > 0)
            {
                str2 = str2 + '\n' + str;
            }
            else
            {
                str2 = str;
            }
            wSheet.Cells[row, col] = str2;
        }
        /// <summary>
        /// 月の回数を返す
        /// </summary>
        /// <param name="wSheet"></param>
        /// <param name="row"></param>
        /// <param name="col"></param>
        /// <returns></returns>
        private int GetCellNo(Worksheet wSheet, int row, int col)
        {
            Range cell = wSheet.Cells[row, col];
            object val2 = cell.Value2;
            // Convert.ToInt16 reads a blank cell as 0, which the rule loops treat as having no
            // date. A cell holding text that is not a number makes it throw.
            int nn= Convert.ToInt16(val2);
            return nn;
        }

        //-----
        // データ
        //-----
        /// <summary>
        /// 年月
        /// </summary>
        private string strYM = "";
        /// <summary>
        /// 曜日・祭日等の条件表
        /// </summary>
        public ClsConditionList cList = new ClsConditionList();
        /// <summary>
        /// 記念日等のメモリー表
        /// </summary>
        public ClsMemoryList mList = new ClsMemoryList();
        /// <summary>
        /// 当月の記念日の表示
        /// </summary>
        public ClsMemoryList nList = new ClsMemoryList();
    }
}
