/*
 * Keeps print on/off switches for a 5 by 8 grid of fields and round-trips them through a text file
 * named by strFlnm, a relative path. Load resets every switch to 0 first and then applies each
 * well-formed line. Save writes all 40 cells, so a file it wrote restores the whole grid.
 */
using System.Collections;
using System.IO;
using TalvaTia.SYS;

namespace TalvaTia.Print
{
    /// <summary>
    /// Which fields are printed, in five groups (Sw[group, item]: 1 print, 0 not), kept in the
    /// text file PrintSet.INI, one "group,item,sw" line each.
    /// </summary>
    public class ClsSetPrint
    {
        public const int GroupMax = 5;
        public const int ItemMax = 8;
        public int[,] Sw = new int[GroupMax, ItemMax];
        public string strFlnm = "PrintSet.INI";

        public ClsSetPrint()
        {
            Init();
        }

        public void Init()
        {
            Sw = new int[GroupMax, ItemMax];
        }

        public void Load()
        {
            // Because Init runs first, a missing file or any cell the file does not name is left
            // at 0 (not printed).
            Init();
            if (!File.Exists(strFlnm)) return;
            ArrayList lst = ClsSystem.GetStringData(strFlnm);
            if (lst == null) return;
            foreach (string str in lst)
            {
                string[] a = str.Split(',');
                if (a.Length < 3) continue;
                int g = ClsValue.StrToInt(a[0]);
                int i = ClsValue.StrToInt(a[1]);
                // Lines whose indices fall outside the grid, such as "5,0,1", are skipped.
                if (g < 0 || g >= GroupMax || i < 0 || i >= ItemMax) continue;
                Sw[g, i] = ClsValue.StrToInt(a[2]);
            }
        }

        public void Save()
        {
            ArrayList lst = new ArrayList();
            for (int g = 0; g < GroupMax; g++)
                for (int i = 0; i < ItemMax; i++)
                    lst.Add(g + "," + i + "," + Sw[g, i]);
            ClsSystem.PutStringData(strFlnm, lst);
        }
    }
}
