// Stand-in for Microsoft Excel's interop (Microsoft.Office.Interop.Excel), which is not served:
// the application and its workbooks. A workbook is a real .xlsx / .xls file read through NPOI;
// there is no Excel window, so every change made to a cell is written back to the file at once,
// where the user would have seen it on screen.
using System.Collections.Generic;
using System.IO;
using NPOI.SS.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public partial class Application
    {
        /// <summary>Whether Excel's window shows; there is no window here.</summary>
        public bool Visible { get; set; }

        public Workbooks Workbooks { get; }

        /// <summary>The workbook opened last, or null when none is open.</summary>
        public Workbook ActiveWorkbook { get; internal set; }

        public Application()
        {
            Workbooks = new Workbooks(this);
        }
    }

    public partial class Workbooks
    {
        readonly Application app;

        internal Workbooks(Application app)
        {
            this.app = app;
        }

        /// <summary>Opens a workbook file; the other arguments of Excel's Open are not used.</summary>
        public Workbook Open(string Filename, params object[] options)
        {
            Workbook book = new Workbook(Filename);
            app.ActiveWorkbook = book;
            return book;
        }
    }

    public partial class Workbook
    {
        internal readonly IWorkbook book;
        readonly string path;

        internal Workbook(string fileName)
        {
            path = fileName;
            using (MemoryStream ms = new MemoryStream(File.ReadAllBytes(fileName)))
            {
                book = WorkbookFactory.Create(ms);
            }
            List<Worksheet> sheets = new List<Worksheet>();
            for (int i = 0; i < book.NumberOfSheets; i++) sheets.Add(new Worksheet(this, book.GetSheetAt(i)));
            Worksheets = new Sheets(sheets);
        }

        public Sheets Worksheets { get; }

        /// <summary>Writes the workbook back to its file.</summary>
        internal void Store()
        {
            using (FileStream fs = File.Create(path))
            {
                book.Write(fs);
            }
        }
    }

    public partial class Sheets
    {
        readonly List<Worksheet> list;

        internal Sheets(List<Worksheet> list)
        {
            this.list = list;
        }

        public int Count => list.Count;

        /// <summary>A sheet by its number, counted from 1, or by its name.</summary>
        public object this[object Index] =>
            Index is string name ? list.Find(s => s.sheet.SheetName == name) : list[System.Convert.ToInt32(Index) - 1];
    }
}
