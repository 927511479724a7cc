/*
 * Keeps an ordered list of tool-setting rows and converts it to and from text lines whose first
 * line is a header; Save writes that header and Set(ArrayList) skips it. Rows are numbered from 1
 * in the text and in the list view, but the Get accessors take zero-based list indexes. The
 * GetPnoZn family looks up rows by their pNo field and derives per-position counts from the Cnt
 * values of the first two matching rows.
 */
using System;
using System.Collections;
using System.Windows.Forms;

namespace TalvaTia.JALMEVEL
{
    /// <summary>
    /// 加工工具リスト
    /// </summary>
    public class ClsSetToolList : ArrayList 
    {
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            Clear();
        }

        /// <summary>
        /// セット
        /// </summary>
        public void Set( ArrayList strList )
        {
            Clear();
            string buf;
            foreach (string str in strList) {
                buf = str;
                // Any line starting with the header text is skipped, so Save's output can be fed
                // straight back in; every other line is parsed as one tool.
                if( buf.StartsWith("加工工具設定") ){ continue; }
                ClsSetTool tool = new ClsSetTool();
                tool.Set(buf);
                Add(tool);
            }
        }

        /// <summary>
        /// セット
        /// </summary>
        public void SetData(ClsSetToolList dList)
        {
            Init();
            // The same ClsSetTool objects are added, not copies, so later edits made through
            // either list show in both.
            foreach (ClsSetTool tool in dList) {
                Add(tool);
            }
        }

        /// <summary>
        /// セット
        /// </summary>
        public void Set( ListViewItem dat )
        {
            // The first column holds the 1-based row number from Save, which decides the element
            // that is replaced. The seven columns are joined back into the line format that
            // ClsSetTool.Set expects.
            int no = SYS.ClsValue.StrToInt(dat.SubItems[0].Text );
            string buf = ""; 
            buf += dat.SubItems[0].Text + ",";
            buf += dat.SubItems[1].Text + ",";
            buf += dat.SubItems[2].Text + ",";
            buf += dat.SubItems[3].Text + ",";
            buf += dat.SubItems[4].Text + ",";
            buf += dat.SubItems[5].Text + ",";
            buf += dat.SubItems[6].Text + ",";

            ClsSetTool tool = new ClsSetTool();
            tool.Set(buf);
            this[no-1] = tool;

        }

        /// <summary>
        /// セーブ
        /// </summary>
        public ArrayList Save()
        {
            ArrayList strList = new ArrayList();
            // Numbering starts at 1 to match the row numbers that Set(ListViewItem) turns back
            // into an index with no-1.
            int no = 1;

            strList.Add("加工工具設定");
            foreach (ClsSetTool tool in this) {
                string buf = tool.Save(no);
                no++;
                strList.Add(buf);
            }
            return strList;
        }

        /// <summary>
        /// 取得
        /// </summary>
        public ClsSetTool Get( int no )
        {
            ClsSetTool tool = (ClsSetTool) this[no];
            return tool;
        }

        /// <summary>
        /// 軸径の取得
        /// </summary>
        public int GetPn( int no )
        {
            ClsSetTool tool = (ClsSetTool)this[no];
            return tool.pNo;
        }

        /// <summary>
        /// 上刃径の取得
        /// </summary>
        public int GetT1(int no)
        {
            ClsSetTool tool = (ClsSetTool)this[no];
            return tool.tNa;
        }

        /// <summary>
        /// 下刃径の取得
        /// </summary>
        public int GetT2(int no)
        {
            ClsSetTool tool = (ClsSetTool)this[no];
            return tool.tNb;
        }

        /// <summary>
        /// 主軸回転数の取得
        /// </summary>
        public int GetSn(int no)
        {
            ClsSetTool tool = (ClsSetTool)this[no];
            return tool.sNo;
        }

        /// <summary>
        /// X送りの取得
        /// </summary>
        public int GetFn(int no)
        {
            ClsSetTool tool = (ClsSetTool)this[no];
            return tool.fNo;
        }

        /// <summary>
        /// 条数の取得
        /// </summary>
        public int GetCn(int no)
        {
            ClsSetTool tool = (ClsSetTool)this[no];
            return tool.Cnt;
        }

        /// <summary>
        /// 軸径の取得
        /// </summary>
        public string GetPnoZn(int no)
        {
            // Collects the Cnt of every row whose pNo equals no, in list order, each followed by a
            // comma; for example, matching rows with Cnt 3 and 2 give "3,2,".
            string buf = "";
            foreach (ClsSetTool tool in this)
            {
                if (tool.pNo == no)
                {
                    buf += tool.Cnt.ToString() + ",";
                }
            }
            return buf;
        }

        /// <summary>
        /// 軸径の取得
        /// </summary>
        public int GetPnoCnt(int no)
        {
            int cnt = 0;
            foreach (ClsSetTool tool in this)
            {
                if (tool.pNo == no)
                {
                    cnt++;
                }
            }
            return cnt;
        }

        /// <summary>
        /// 軸径の取得
        /// </summary>
        public int GetPnCount(int pn , int ct )
        {
            string buf = GetPnoZn(pn);
            string[] bufs = buf.Split(',');

            // Only the first two matching rows are used: ca is the first match's Cnt and cb the
            // second's.
            int ca = SYS.ClsValue.StrToInt(bufs[0] );
            int cb = SYS.ClsValue.StrToInt(bufs[1]);

            int zn = 0;
            // Worked values: with ca=1, ct of 1 or 2 gives 1 and a larger ct gives 0. With ca=3
            // and cb=2, ct=1 gives 2, ct=3 gives 0 and ct=4 gives 1. At ct=5 the computed 0 is
            // raised to 1, and ct=6 gives 0.
            if (ca == 1)
            {
                zn = 0;
                if (ct == 1) zn = 1; // 0=除外

                if (ct == 2) zn = 1;
            }
            else
            {
                if (ct <= ca)
                {
                    zn = ca - ct;
                }
                else if (ct <= ca + cb)
                {
                    zn = ca + cb - ct;
                    if (zn == 0) zn = 1;
                }
            }
            return zn;
        }

        /// <summary>
        /// 軸径の取得
        /// </summary>
        public int GetPnCount2(int pn, int ct)
        {
            string buf = GetPnoZn(pn);
            string[] bufs = buf.Split(',');

            int ca = SYS.ClsValue.StrToInt(bufs[0]);
            int cb = SYS.ClsValue.StrToInt(bufs[1]);

            int zn = 0;
            // Returns 1 while ct is at most the first matching row's Cnt and 0 after it; for
            // example, ca=3 gives 1 for ct from 1 to 3.
            if (ct <= ca)
            {
                zn = 1;
            }
            else
            {
                zn = 0;
            }
            return zn;
        }

        /// <summary>
        /// 軸径の取得
        /// </summary>
        public int GetPnCount3(int pn, int ct)
        {
            string buf = GetPnoZn(pn);
            string[] bufs = buf.Split(',');

            int ca = SYS.ClsValue.StrToInt(bufs[0]);
            int cb = SYS.ClsValue.StrToInt(bufs[1]);

            int zn = 0;
            if (ca == 1)
            {
                zn = 0;
                if (ct == 1) zn = 1; // 0=除外

                if (ct == 2) zn = 1;
            }
            else
            {
                // Matches GetPnCount except that the second range is not raised to 1, so with ca=3
                // and cb=2 the value at ct=5 stays 0.
                if (ct <= ca)
                {
                    zn = ca - ct;
                }
                else if (ct <= ca + cb)
                {
                    zn = ca + cb - ct;
                }
            }
            return zn;
        }
     

    }
}
