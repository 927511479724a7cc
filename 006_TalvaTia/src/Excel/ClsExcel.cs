/*
 * Drives Excel through COM interop, keeping one shared Application, the last opened Workbook and
 * its first Worksheet in public fields that later calls read. MakeExcelData copies a template to a
 * new file if that file is missing, opens it, and can walk down a column to find the first empty
 * row. ChkColData gathers cell text into IdList, and the PutPicture methods stretch an image over
 * cells. ExcelWbkOpen or MakeExcelData must run first, because the sheet methods use wSheetA.
 */
using System;
using System.Linq;
using System.Collections;

namespace TalvaTia.Excel
{
    using Excel = Microsoft.Office.Interop.Excel;

    public class ClsExcel
    {
        /// <summary>
        /// Path of the workbook opened by MakeExcelData; it is set only after a successful open.
        /// </summary>
        public String strFlnm = "";
        /// <summary>
        /// Holds the text of each non-empty cell read by ChkColData; nothing here clears it, so
        /// repeated calls append.
        /// </summary>
        public System.Collections.ArrayList IdList = new System.Collections.ArrayList();

        public Excel.Worksheet wSheetA;
        public Excel.Application app;
        public Excel.Workbook wbk;

        /// <summary>
        /// Looks for the lock file that Excel keeps beside an open workbook; true means the file
        /// appears to be open somewhere.
        /// </summary>
        public Boolean ChkExec(String strFlnmB)
        {
            String Fl;
            bool bRes = false;

            Fl = GetTmpFlnm(strFlnmB);

            if (System.IO.File.Exists(Fl))
            {
                bRes = true;
            }
            return bRes;
        }

        /// <summary>
        /// Joins the folder part, "~$" and the file name with no separator added, so GetPath's
        /// result must already end with one.
        /// </summary>
        public String GetTmpFlnm(String strFlnmB)
        {
            String str, str2, path;

            str = TalvaTia.ClsFile.ClsFlnmData.GetFlnm(strFlnmB);
            str2 = TalvaTia.ClsFile.ClsFlnmData.GetPath(strFlnmB);

            path = str2 + "~$" + str;

            return path;
        }

        public Excel.Worksheet ExcelWbkOpen(String strFlnmB)
        {
            // Only the first call starts Excel and shows it; later calls reuse the same instance.
            if (app == null)
            {
                app = new Excel.Application();
                app.Visible = true;
            }

            wbk = app.Workbooks.Open(strFlnmB);
            int cnt = wbk.Worksheets.Count;
            // Worksheets are 1-based, so index 1 is the first sheet; a workbook with no sheets
            // yields null.
            if (cnt > 0)
            {
                wSheetA = (Excel.Worksheet)wbk.Worksheets[1];
                return wSheetA;

            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Does not create app, so ExcelWbkOpen must have run before; wbk and wSheetA are replaced
        /// by the new workbook.
        /// </summary>
        public Excel.Worksheet ExcelWbkOpenAnother(String strFlnmB)
        {

            wbk = app.Workbooks.Open(strFlnmB);
            int cnt = wbk.Worksheets.Count;
            if (cnt > 0)
            {
                wSheetA = (Excel.Worksheet)wbk.Worksheets[1];
                return wSheetA;

            }
            else
            {
                return null;
            }
        }

        public int MakeExcelData(String strExcel, String strNewData, int StRow, int ChkCol)
        {
            int row = StRow;

            // Refuses to work while this Excel instance has an active workbook; the user is asked
            // to close it and -1 is returned.
            if (IsWorking() == false)
            {
                // The template is copied only when the target is missing, so an existing output
                // file is reopened rather than overwritten.
                if (System.IO.File.Exists(strNewData) == false)
                {
                    System.IO.File.Copy(strExcel, strNewData, true);
                }

                wSheetA = ExcelWbkOpen(strNewData);
                if (wSheetA == null)
                {
                    return -2;
                }

                // Scans down ChkCol to the first empty cell; for example, StRow 2 with values in
                // rows 2 to 4 returns 5, the next free row.
                while (true)
                {
                    Excel.Range rng = wSheetA.Cells[row, ChkCol];
                    rng.Select();
                    dynamic aa = rng.Value2;

                    if (aa == null)
                    {
                        break;
                    }

                    row++;
                }

                strFlnm = strNewData;
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Excel が　Open 状態です。閉じてください", "Error");
                wSheetA = null;
                return -1;
            }

            return row;
        }

        /// <summary>
        /// Same as the int overload without the scan; returns false when Excel is busy or the
        /// workbook has no sheet.
        /// </summary>
        public Boolean MakeExcelData(String strExcel, String strNewData)
        {
            bool bRes = true;

            if (IsWorking() == false)
            {
                if (System.IO.File.Exists(strNewData) == false)
                {
                    System.IO.File.Copy(strExcel, strNewData, true);
                }

                wSheetA = ExcelWbkOpen(strNewData);
                if (wSheetA == null)
                {
                    return false;
                }

                strFlnm = strNewData;
            }
            else
            {
                System.Windows.Forms.MessageBox.Show("Excel が　Open 状態です。閉じてください", "Error");
                wSheetA = null;
                bRes = false;
            }

            return bRes;
        }


        /// <summary>
        /// Reads from StRow down to the first empty cell and returns that cell's row.
        /// </summary>
        public int ChkColData(int StRow, int ChkCol)
        {
            int row = StRow;

            while (true)
            {
                Excel.Range rng = wSheetA.Cells[row, ChkCol];
                rng.Select();
                dynamic aa = rng.Value2;

                if (aa == null)
                {
                    break;
                }

                String str = aa.ToString();

                IdList.Add(str);
                row++;
            }
            return row;
        }


        /// <summary>
        /// Col is not used; strColA, strColB and Row build the range, so "B", "D" and 3 give
        /// "B3:D3".
        /// </summary>
        public void PutPictureA(int Row, int Col, String strColA, String strColB, String strFlnm)
        {

            String str = strColA + Row.ToString() + ":" + strColB + Row.ToString();
            Excel.Range Point = wSheetA.get_Range(str);
            Point.Select();
            Excel.Shapes shp = wSheetA.Shapes;

            // The range's position and size in points become the picture's box, so the image is
            // stretched to fill it, embedded rather than linked.
            float x1 = float.Parse(Point.Left.ToString());
            float y1 = float.Parse(Point.Top.ToString());
            float x2 = float.Parse(Point.Width.ToString());
            float y2 = float.Parse(Point.Height.ToString());
            Excel.Shape shpx = shp.AddPicture(strFlnm, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, x1, y1, x2, y2);
            // Makes the picture move and resize with its cells.
            shpx.Placement = Excel.XlPlacement.xlMoveAndSize;
        }

        /// <summary>
        /// Same as PutPictureA, but fits the picture to the single cell at Row, Col.
        /// </summary>
        public void PutPictureB(int Row, int Col, String strFlnm)
        {

            Excel.Range Point = wSheetA.Cells[Row, Col];
            Point.Select();
            Excel.Shapes shp = wSheetA.Shapes;

            float x1 = float.Parse(Point.Left.ToString());
            float y1 = float.Parse(Point.Top.ToString());
            float x2 = float.Parse(Point.Width.ToString());
            float y2 = float.Parse(Point.Height.ToString());
            Excel.Shape shpx = shp.AddPicture(strFlnm, Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoTrue, x1, y1, x2, y2);
            shpx.Placement = Excel.XlPlacement.xlMoveAndSize;
        }

        public void SheetCelSelect(int row, int col)
        {
            Excel.Range Point = wSheetA.Cells[row, col];
            Point.Select();

        }


        /// <summary>
        /// Sees only the Excel instance this object started; an Excel opened elsewhere reads as not
        /// working.
        /// </summary>
        public bool IsWorking()
        {
            bool bRes = false;

            if (app != null)
            {
                if (app.ActiveWorkbook != null)
                {
                    bRes = true;
                }
            }

            return bRes;
        }
    }
}
