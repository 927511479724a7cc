/*
 * Holds a print switch and a width for each of 40 fields (5 groups by 8 items), plus a year style,
 * and reads and writes them as comma-separated text lines. Init puts a fresh ClsSetPrint3 in every
 * cell. After Load, any cell the file does not name therefore goes back to print on with width 10.
 */
using System.Collections;
using TalvaTia.SYS;

namespace TalvaTia.Print
{
    /// <summary>One printed field: Sw 1 print / 0 not, Ln the print width.</summary>
    public class ClsSetPrint3
    {
        public int Sw = 1;
        public int Ln = 10;
    }

    /// <summary>
    /// Print switch and width of each field in five groups, and the year style (SwYear 0 Western,
    /// 1 Japanese era). Saved as a .PrnINI3 text file: "Year,n" then "group,item,sw,ln" lines.
    /// </summary>
    public class ClsSetPrint3Array
    {
        public const int GroupMax = 5;
        public const int ItemMax = 8;
        public ClsSetPrint3[,] PSetArray = new ClsSetPrint3[GroupMax, ItemMax];
        public int SwYear = 0;

        public ClsSetPrint3Array()
        {
            Init();
        }

        public void Init()
        {
            SwYear = 0;
            for (int g = 0; g < GroupMax; g++)
                for (int i = 0; i < ItemMax; i++)
                    PSetArray[g, i] = new ClsSetPrint3();
        }

        public void Set(int g, int i, bool sw, string ln)
        {
            // Set maps the bool to 1 or 0 and parses the width with ClsValue.StrToInt. g and i go
            // straight into the array, so they must lie in 0..4 and 0..7.
            PSetArray[g, i].Sw = sw ? 1 : 0;
            PSetArray[g, i].Ln = ClsValue.StrToInt(ln);
        }

        public void Load(string strFlnm)
        {
            Init();
            ArrayList lst = ClsSystem.GetStringData(strFlnm);
            if (lst == null) return;
            foreach (string str in lst)
            {
                string[] a = str.Split(',');
                // Only a two-part line that starts with Year sets SwYear; "Year,1" gives 1. Every
                // other line needs at least four parts, such as "2,3,1,12".
                if (a.Length == 2 && a[0] == "Year")
                {
                    SwYear = ClsValue.StrToInt(a[1]);
                    continue;
                }
                if (a.Length < 4) continue;
                int g = ClsValue.StrToInt(a[0]);
                int i = ClsValue.StrToInt(a[1]);
                // A line whose group or item is out of range is ignored, and that cell keeps its
                // default.
                if (g < 0 || g >= GroupMax || i < 0 || i >= ItemMax) continue;
                PSetArray[g, i].Sw = ClsValue.StrToInt(a[2]);
                PSetArray[g, i].Ln = ClsValue.StrToInt(a[3]);
            }
        }

        public void Save(string strFlnm)
        {
            ArrayList lst = new ArrayList();
            // The year line goes first and all 40 cells follow. Load matches each line by content,
            // so their order does not matter.
            lst.Add("Year," + SwYear);
            for (int g = 0; g < GroupMax; g++)
                for (int i = 0; i < ItemMax; i++)
                    lst.Add(g + "," + i + "," + PSetArray[g, i].Sw + "," + PSetArray[g, i].Ln);
            ClsSystem.PutStringData(strFlnm, lst);
        }
    }
}
