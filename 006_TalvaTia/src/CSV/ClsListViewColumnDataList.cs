/*
 * An ordered list of ClsListViewColumnData in which entry n describes list view column n. A caller
 * adds columns with SetTitle, widens their lengths with Set, then Calc turns lengths into widths
 * and CalcPos lays out left positions. Widths and alignments can also be taken from a live
 * ListView, or from comma strings and files. The Get methods write comma-terminated strings that
 * the matching Load methods read back.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using TalvaTia.SYS;

namespace TalvaTia.CSV
{
    /// <summary>
    /// ClsListViewColumnDataをスタックする配列クラスです。
    /// </summary>
    public class ClsListViewColumnDataList : System.Collections.ArrayList
    {
        public void Init()
        {
            this.Clear();
        }

        public void SetTitle(string str)
        {
            ClsListViewColumnData obj = new ClsListViewColumnData();
            obj.SetTitle(str);
            this.Add(obj);
        }

        public void Set(int no,string str)
        {
            // no must be an existing index, because the ArrayList indexer throws for any other
            // value.
            ClsListViewColumnData obj = (ClsListViewColumnData)this[no];
            obj.Set(str);
        }

        public void Calc()
        {
            foreach (ClsListViewColumnData obj in this)
            {
                // Nine pixels per character, with a floor of 40. Length 3 gives 27, which is
                // raised to 40, and Length 10 gives 90.
                obj.Width = obj.Length * 9; ;
                if (obj.Width < 40) obj.Width = 40; ;
            }
        }

        public void CalcPos()
        {
            // Positions start at 40, and each column begins where the previous one ends. Widths
            // 40, 90 and 60 give positions 40, 80 and 170, so the last width affects no position.
            int minpos = 40;
            int wd = 0;
            foreach (ClsListViewColumnData obj in this)
            {
                minpos += wd;
                obj.Pos = minpos;
                wd = obj.Width;
            }
        }

        public ArrayList GetTopMeimoku()
        {
            ArrayList dList = new ArrayList();

            foreach (ClsListViewColumnData obj in this)
            {
                dList.Add(obj.strTitle);
            }

            return dList;
        }

        public int Pos(int no)
        {
            ClsListViewColumnData obj = (ClsListViewColumnData)this[no];
            return obj.Pos;
        }

        public void SetWidth(ListView Lview)
        {
            // Existing entries take the view's width and alignment. Extra view columns get new
            // entries with an empty title and zero length, and entries beyond the view's column
            // count keep their old values. Positions are then recomputed.
            int cnt = Lview.Columns.Count;
            for (int no = 0; no < cnt; no++)
            {
                int cc = this.Count;
                if (no < cc)
                {
                    ClsListViewColumnData cD = (ClsListViewColumnData)this[no];
                    cD.Width = Lview.Columns[no].Width;
                    cD.TextAlign = Lview.Columns[no].TextAlign.ToString();
                }
                else
                {
                    ClsListViewColumnData obj = new ClsListViewColumnData();
                    obj.Width = Lview.Columns[no].Width;
                    obj.TextAlign = Lview.Columns[no].TextAlign.ToString();
                    this.Add(obj);
                }
            }

            CalcPos();
        }

        public void SetWidth(int val)
        {
            foreach (ClsListViewColumnData obj in this)
            {
                obj.Width = val;
            }

            CalcPos();
        }

        public ArrayList GetColumnWidthList()
        {
            ArrayList dList = new ArrayList();

            foreach (ClsListViewColumnData obj in this)
            {
                string st = obj.Width.ToString();
                dList.Add(st);
            }
            return dList;
        }

        /// <summary>
        /// Widths 40 and 90 give "40,90,". The trailing comma produces an empty last piece on
        /// Split, which LoadColumnWidths discards.
        /// </summary>
        public string GetColumnWidths()
        {
            string strD = "";
            string s;
            foreach (ClsListViewColumnData obj in this)
            {
                string st = obj.Width.ToString();
                s = st + ",";
                strD = strD + s;
            }
            return strD; ;
        }

        public string GetColumnTextAligns()
        {
            string strD = "";
            string s;
            foreach (ClsListViewColumnData obj in this)
            {
                string st = obj.TextAlign.ToString();
                s = st + ",";
                strD = strD + s;
            }
            return strD; ;
        }

        /// <summary>
        /// TAB時のカーソル移動を有効にするかのステータスを返す
        /// </summary>
        /// <returns></returns>
        public string GetSwTC()
        {
            string strD = "";
            string s;
            foreach (ClsListViewColumnData obj in this)
            {
                string st = obj.SwTC.ToString();
                s = st + ",";
                strD = strD + s;
            }
            return strD; ;
        }

        public void SetSwTC(string str)
        {
            string[] stA = str.Split(',');
            int ct = stA.Length;
            if (ct > Count) ct = Count;
            // Only indexes both in the string and in the list are changed. Column 0 is the "No"
            // column, which has no combo box, so its flag is not read.
            for (int n=1; n<ct; n++)
            {
                // Example: "0,1,0," against three entries caps ct from 4 to 3. The loop then sets
                // entry 1 to 1 and entry 2 to 0.
                int flg = ClsValue.StrToInt(stA[n]);
                ClsListViewColumnData obj = (ClsListViewColumnData)this[n];
                obj.SwTC = flg;
            }
        }

        public void SaveColumnWidthList(string strFlnm)
        {
            ArrayList dList = GetColumnWidthList();
            ClsSystem.PutStringData(strFlnm, dList);
        }

        public void LoadColumnWidthList(string strFlnm)
        {
            // Each stored line is one width for the entry at the same index. The list must already
            // hold at least as many entries as there are lines, because the indexer is used
            // without a bound check.
            ArrayList dList =ClsSystem.GetStringData(strFlnm);

            int ct = dList.Count;
            for (int n = 0; n < ct; n++)
            {
                string st = (string)dList[n];
                ClsListViewColumnData obj = (ClsListViewColumnData)this[n];
                obj.Width = ClsValue.StrToInt(st);
            }
        }

        public void LoadColumnWidths(string str)
        {
            string[] stA = str.Split(',');
            int ct = stA.Length;
            int no = this.Count;
            // Drops the empty piece after a trailing comma so that it does not become an extra
            // zero-width column. Example: "40,90," gives ct 3, which becomes 2.
            if (ct > 0 && stA[ct - 1].Length == 0) ct--;
            for (int n = 0; n < ct; n++)
            {
                if (n < no)
                {
                    ClsListViewColumnData obj = (ClsListViewColumnData)this[n];
                    obj.Width = ClsValue.StrToInt(stA[n]);
                }
                else
                {
                    // Entries missing from the list are created with only their width set. Their
                    // title and length stay empty and zero.
                    ClsListViewColumnData obj = new ClsListViewColumnData();
                    obj.Width = ClsValue.StrToInt(stA[n]);
                    this.Add(obj);
                }
            }
        }

        public void LoadColumnTextAlign(string str)
        {
            string[] stA = str.Split(',');
            int ct = stA.Length;
            int no = this.Count;
            int no1 = ct;
            // Unlike LoadColumnWidths, this adds no entries and ignores extra pieces. Example:
            // "Left,Right," against three entries gives the third an empty alignment, so it no
            // longer pads.
            if(no1 > no)no1 = no;

            for (int n = 0; n < no1; n++)
            {
                ClsListViewColumnData obj = (ClsListViewColumnData)this[n];
                obj.TextAlign = stA[n];
            }
        }

        public bool IsRight(int no)
        {
            ClsListViewColumnData obj = (ClsListViewColumnData)this[no];
            return obj.TextAlign.Equals("Right");
        }

        public string StrPadLeft(int no, string strA)
        {
            string str = strA;
            ClsListViewColumnData obj = (ClsListViewColumnData)this[no];
            // GetStrPadLeft checks "Right" again and pads to that column's own Length.
            if (obj.TextAlign.Equals("Right"))
            {
                str = obj.GetStrPadLeft(str);
            }

            return str;
        }
    }
}
