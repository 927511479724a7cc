/*
 * Checks that MakeCalendar writes a month into a new workbook, named from the year and month,
 * beside a template it leaves unchanged. Day numbers are filled in, plus notes from cList, which
 * repeats by week and weekday, and from mList, which is keyed by month and day. Each test gets its
 * own temporary folder, and Cell reads results back with 1-based rows and columns. A return of 0
 * means the month was written, -1 a badly formed month and -3 a missing template.
 */
using System;
using System.IO;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using RenvaRel.ClsCalendar;
using Xunit;

namespace RenvaRel.Tests
{
    /// <summary>A month calendar written into a copy of a workbook template through the Excel stand-in.</summary>
    public class CalendarTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "renvarel-cal-" + Guid.NewGuid().ToString("N"));

        public CalendarTests() { Directory.CreateDirectory(dir); }
        public void Dispose() { Directory.Delete(dir, true); }

        private string Template()
        {
            string path = Path.Combine(dir, "Cal.xlsx");
            XSSFWorkbook book = new XSSFWorkbook();
            book.CreateSheet("カレンダー").CreateRow(0).CreateCell(0).SetCellValue("予定表");
            using (FileStream fs = File.Create(path)) book.Write(fs);
            // The program's paths are Windows paths; Calendar finds the folder by its '\'.
            return path.Replace('/', '\\');
        }

        private static object Cell(ISheet sheet, int row, int col)
        {
            // Converts to NPOI's 0-based indexes; a missing row or cell reads as null.
            ICell c = sheet.GetRow(row - 1)?.GetCell(col - 1);
            if (c == null) return null;
            return c.CellType == CellType.Numeric ? (object)c.NumericCellValue : c.StringCellValue;
        }

        [Fact]
        public void MakeCalendarFillsDaysAndNotesOfTheMonth()
        {
            string template = Template();
            Calendar cal = new Calendar();
            // Each line is week, weekday and note. Week 0 puts the note on every such weekday, as
            // the Monday asserts show.
            cal.cList.SetA("0,月,朝会\r\n3,祝日,憲法記念日\r\n");
            ClsSetWeek week = new ClsSetWeek();
            week.Init();
            cal.cList.Set(week.GetData("第2週"), "水", "委員会");
            cal.mList.Set(5, 5, "こどもの日");
            cal.mList.Set(6, 1, "衣替え");

            Assert.Equal(0, cal.MakeCalendar("2024/05", template));

            ISheet sheet;
            using (FileStream fs = File.OpenRead(Path.Combine(dir, "202405.xlsx"))) sheet = new XSSFWorkbook(fs).GetSheetAt(0);
            Assert.Equal("2024年05月", Cell(sheet, 2, 4));
            // 2024/05/01 is a Wednesday: column 5 of the first week row; the 31st is a Friday.
            Assert.Null(Cell(sheet, 5, 4));
            // Day rows start at row 5 and step by 3, with notes on the row below. Columns run from
            // Sunday at 2 to Saturday at 8, so the 31st falls in the fifth day row, row 17, at
            // column 7.
            Assert.Equal(1.0, Cell(sheet, 5, 5));
            Assert.Equal(31.0, Cell(sheet, 17, 7));
            // Every Monday, the second Wednesday, the holiday on the 3rd and the anniversary.
            Assert.Equal("朝会", Cell(sheet, 9, 3));
            Assert.Equal("朝会", Cell(sheet, 18, 3));
            // Row 6, column 3 is the Monday before the 1st, so weekly notes must skip days outside
            // the month.
            Assert.Null(Cell(sheet, 6, 3));
            Assert.Equal("委員会", Cell(sheet, 9, 5));
            Assert.Null(Cell(sheet, 6, 5));
            Assert.Equal("憲法記念日", Cell(sheet, 6, 7));
            Assert.Equal("こどもの日", Cell(sheet, 9, 2));
            // The template itself stays as it was.
            using (FileStream fs = File.OpenRead(Path.Combine(dir, "Cal.xlsx")))
                Assert.Null(new XSSFWorkbook(fs).GetSheetAt(0).GetRow(1));
        }

        [Fact]
        public void NotesOnOneDayPileUpOnSeparateLines()
        {
            Calendar cal = new Calendar();
            // Both notes fall on Friday the 3rd and must be joined with a newline.
            cal.cList.Set(0, "金", "清掃");
            cal.cList.Set(3, "祝", "憲法記念日");
            Assert.Equal(0, cal.MakeCalendar("2024/05", Template()));
            using (FileStream fs = File.OpenRead(Path.Combine(dir, "202405.xlsx")))
                Assert.Equal("清掃\n憲法記念日", Cell(new XSSFWorkbook(fs).GetSheetAt(0), 6, 7));
        }

        [Fact]
        public void SixthWeekRowGetsItsNotes()
        {
            // 2024/06/01 is a Saturday, so the 30th, a Sunday, stands in a sixth week row.
            Calendar cal = new Calendar();
            cal.cList.Set(0, "日", "当番");
            cal.mList.Set(6, 30, "締切");
            Assert.Equal(0, cal.MakeCalendar("2024/06", Template()));
            using (FileStream fs = File.OpenRead(Path.Combine(dir, "202406.xlsx")))
            {
                ISheet sheet = new XSSFWorkbook(fs).GetSheetAt(0);
                Assert.Equal(30.0, Cell(sheet, 20, 2));
                Assert.Equal("当番\n締切", Cell(sheet, 21, 2));
            }
        }

        [Fact]
        public void BadMonthOrMissingTemplateIsRefused()
        {
            Calendar cal = new Calendar();
            // A month without two digits returns -1 and a missing template returns -3, and neither
            // run may leave an output file.
            Assert.Equal(-1, cal.MakeCalendar("2024/5", Template()));
            Assert.Equal(-3, cal.MakeCalendar("2024/05", Path.Combine(dir, "none.xlsx")));
            Assert.False(File.Exists(Path.Combine(dir, "202405.xlsx")));
        }
    }
}
