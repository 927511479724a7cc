/*
 * Checks ClsYMD and its era list: Western dates to era form and back, months and days clamped to
 * the calendar, school years starting in April, ages and month steps. Loaded reads the era list
 * from Wago.txt beside the test assembly, while other tests use a fresh ClsYMD or the built-in
 * list from Init, which ends at Heisei, so the same year can give a different era depending on
 * which list is loaded.
 */
using System;
using System.IO;
using RenvaRel.ClsCalendar;
using RenvaRel.YMD;
using Xunit;

namespace RenvaRel.Tests
{
    /// <summary>Era and Western dates through ClsYMD with the shipped era list Wago.txt.</summary>
    public class YmdTests
    {
        private static ClsYMD Loaded()
        {
            ClsYMD ymd = new ClsYMD();
            // Wago.txt must be copied to the output folder; the built-in list has no Reiwa entry.
            ymd.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Wago.txt"));
            return ymd;
        }

        [Fact]
        public void WesternDateTakesItsEraFromTheListFile()
        {
            ClsYMD ymd = Loaded();
            // In era form 2024 gives year 06 with two-digit month and day; the era name is left in
            // cWagoList.strWago, not in the returned text.
            Assert.Equal("06/05/03", ymd.CvtSeirekiToWago("和暦", "2024年05月03日"));
            Assert.Equal("令和", ymd.cWagoList.strWago);
            // Asked for Western form, the date comes back unchanged.
            Assert.Equal("2024/05/03", ymd.CvtSeirekiToWago("西暦", "2024/05/03"));
        }

        [Theory]
        [InlineData(1926, "昭和", 1)]
        [InlineData(1988, "昭和", 63)]
        [InlineData(1989, "平成", 1)]
        [InlineData(2018, "平成", 30)]
        [InlineData(2019, "令和", 1)]
        public void EraBoundariesFallOnTheYearAfterTheStoredYear(int year, string era, int eraYear)
        {
            ClsWagoList list = Loaded().cWagoList;
            // Each pair of cases brackets an era change, e.g. 1988 is Showa 63 and 1989 is Heisei
            // 1.
            Assert.Equal(eraYear, list.Seireki2Wago(year));
            Assert.Equal(era, list.strWago);
        }

        [Fact]
        public void EraDateTextGivesTheWesternYear()
        {
            ClsYMD ymd = Loaded();
            ymd.Set("令和6年5月3日");
            Assert.Equal("2024/05/03", ymd.GetDate());
            ymd.Set("昭和50年10月10日");
            // yy holds the Western year: Showa 50 is 1975.
            Assert.Equal(1975, ymd.yy);
            // No era name: the first entry, 西暦, adds nothing.
            ymd.Set("2001/2/3");
            Assert.Equal("2001/02/03", ymd.GetDate());
            // GetSeirekiYear takes the era name and era year as text: Heisei 10 is 1998.
            Assert.Equal(1998, ymd.cWagoList.GetSeirekiYear("平成", "10"));
        }

        [Fact]
        public void BuiltInListStopsAtHeisei()
        {
            ClsYMD ymd = new ClsYMD();
            ymd.Init();
            // Without Reiwa, 2024 is counted on from Heisei: 2024 - 1988 = 36.
            Assert.Equal(36, ymd.cWagoList.Seireki2Wago(2024));
            Assert.Equal("平成", ymd.cWagoList.strWago);
            // 1925 comes before Showa 1 (1926), the start of the built-in list, and gives 0.
            Assert.Equal(0, ymd.cWagoList.Seireki2Wago(1925));
        }

        [Theory]
        [InlineData("2024/02/30", "2024/02/29")]
        [InlineData("2023/02/29", "2023/02/28")]
        [InlineData("1900/02/29", "1900/02/28")]
        [InlineData("2000/02/30", "2000/02/29")]
        [InlineData("2024/13/31", "2024/12/31")]
        [InlineData("2024/04/31", "2024/04/30")]
        [InlineData("2024/06", "2024/06/01")]
        public void ChkYMDCorrectsMonthAndDay(string input, string expected)
        {
            // The month is cut to 12, then the day to that month's last day, and a date without
            // its day gets 01; 1900 is no leap year, 2000 is.
            Assert.Equal(expected, new ClsYMD().ChkYMD(input));
        }

        [Fact]
        public void MonthAndDayChecksClampToTheCalendar()
        {
            ClsYMD ymd = new ClsYMD();
            Assert.Equal("12", ymd.ChkMonth("15"));
            // An empty month stays empty.
            Assert.Equal("", ymd.ChkMonth(""));
            // The two-argument ChkDay gives February 29 days, with no year to check.
            Assert.Equal("29", ymd.ChkDay("2", "31"));
            Assert.Equal("30", ymd.ChkDay("11", "31"));
            // School-year February: year 2003's February is in 2004, a leap year.
            Assert.Equal("29", ymd.ChkDay(2003, 2, 30));
            Assert.Equal("28", ymd.ChkDay(2004, 2, 30));
        }

        [Fact]
        public void SchoolYearAndAgeCountFromApril()
        {
            ClsYMD ymd = new ClsYMD();
            // Dates before April belong to the previous school year: February 2005 is school year
            // 2004.
            Assert.Equal("2004", ymd.GetNendoStrYMD("2005/02/10"));
            Assert.Equal("2005", ymd.GetNendoStrYMD("2005/04/01"));
            ClsYMD now = new ClsYMD();
            now.Set(2010, 3, 1);
            ClsYMD born = new ClsYMD();
            born.Set(2000, 4, 1);
            // Age counts whole years: born 2000/04/01, it is 9 on 2010/03/01 and 10 on 2010/04/01.
            Assert.Equal(9, now.GetYear(born));
            now.Set(2010, 4, 1);
            Assert.Equal(10, now.GetYear(born));
            // GetYmd steps by whole months: one forward gives the next month's last day, one back
            // the previous month's first day.
            Assert.Equal("2017/02/28", ymd.GetYmd("2017/01/15", 1));
            Assert.Equal("2016/12/01", ymd.GetYmd("2017/01/15", -1));
        }

        [Fact]
        public void HeiseiAndShowaConvertByTheirFixedOffsets()
        {
            ClsYMD ymd = new ClsYMD();
            // Heisei 14 is 2002 (add 1988) and Showa 14 is 1939 (add 1925); the reverse Heisei
            // case gives year 0014.
            Assert.Equal("2002/10/10", ymd.GetSeireki("平成", "14", "10", "10"));
            Assert.Equal("1939/10/10", ymd.GetSeireki("昭和", "14/10/10"));
            Assert.Equal("0014/10/10", ymd.CvtSeirekiToHeise("2002/10/10"));
            // With 西暦 the parts are joined as given, without zero padding.
            Assert.Equal("2024/5/3", ymd.GetSeireki("西暦", "2024", "5", "3"));
            // A one-digit Heisei year, month and day is converted too.
            Assert.Equal("1989/2/3", ymd.GetSeireki("平成", "1", "2", "3"));
        }

        [Fact]
        public void CalendarDateIsWrittenAsYearMonthDay()
        {
            // Month and day are zero-padded to two digits.
            Assert.Equal("2024/05/03", ClsDateYMD.GetYMD(new DateTime(2024, 5, 3)));
        }
    }
}
