using System;
using System.IO;
using System.Windows.Forms;
using RenvaRel.BookSrch;
using RenvaRel.UcLib;
using RenvaRel.YMD;
using RenvaRel.ZipCode;

namespace RenvaRelExample
{
    /// <summary>
    /// Looks up a zip code in a zip-code file and words of a title in a book CSV, converts a date
    /// to its era form with the era list Wago.txt, and shows the month and day on a UcDate12F;
    /// the date typed there is printed when the form is closed.
    /// </summary>
    class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            if (args.Length < 5)
            {
                Console.WriteLine("usage: RenvaRelExample <zipcode.csv> <zip code> <books.csv> <title words> <yyyy/mm/dd>");
                return 2;
            }
            ClsZipCodeList zips = new ClsZipCodeList();
            zips.Load(args[0]);
            foreach (ClsZipCode z in zips.GetCodeSrch(ClsZipCode.CvtHifnRemove(args[1])))
            {
                Console.WriteLine(ClsZipCode.CvtHifnAdd(z.strCode2) + " " + z.strPref + z.strCity + z.strTown);
            }

            ClsDataTableList books = new ClsDataTableList();
            books.Load(args[2]);
            foreach (ClsDataTable b in books.GetSrch(args[3], " 　"))
            {
                Console.WriteLine(b.書名 + " / " + b.著者名 + " / " + b.出版社);
            }

            ClsYMD ymd = new ClsYMD();
            ymd.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Wago.txt"));
            string wago = ymd.CvtSeirekiToWago("和暦", args[4]);
            Console.WriteLine(args[4] + " = " + ymd.cWagoList.strWago + wago);

            Form form = new Form { Text = "UcDate12F", ClientSize = new System.Drawing.Size(200, 50) };
            UcDate12F date = new UcDate12F { Location = new System.Drawing.Point(10, 10) };
            date.Set(ymd.GetMonthFromYMD(args[4]), ymd.GetDayFromYMD(args[4]));
            form.Controls.Add(date);
            Application.Run(form);
            Console.WriteLine("UcDate12F: " + date.GetDataMD());
            return 0;
        }
    }
}
