/*
 * Stores a position together with three angles and moves that pair between comma-separated text,
 * ListView rows, files and a ClsXyzVec. ClsXyzRot reads six numbers, the position's x, y, z first
 * and then the angles, either from a string or from ListView sub-items 1 to 6, the same columns
 * GetListViewItem fills. ClsXyzRotList parses one line per item on Load and writes one line per
 * item on Save.
 */
using System;
using System.Windows.Forms;
using TalvaTia.SYS;

using System.Collections;

namespace TalvaTia.Fig
{
    public class ClsXyzRot
    {
        #region "データの連動"
        public ClsXYZ Pos = new ClsXYZ();
        public ClsXYZ Ang = new ClsXYZ();
        #endregion
        #region "Initialize"
        public void Init()
        {
            Pos.Init();
            Ang.Init();
        }
        #endregion
        #region "Set"
        public void Set(Double xx, Double yy, Double zz,
            Double xa, Double ya, Double za)
        {
            Pos.Set(xx, yy, zz);
            Ang.Set(xa, ya, za);
        }
        /// <summary>
        /// Needs at least six comma-separated fields. Parentheses are not stripped here;
        /// ClsXyzRotList.Set removes them before calling this.
        /// </summary>
        public void Set(string str)
        {
            string[] dd = str.Split(',');

            double x1 = ClsValue.StrToDouble(dd[0]);
            double y1 = ClsValue.StrToDouble(dd[1]);
            double z1 = ClsValue.StrToDouble(dd[2]);
            double xa = ClsValue.StrToDouble(dd[3]);
            double ya = ClsValue.StrToDouble(dd[4]);
            double za = ClsValue.StrToDouble(dd[5]);
            Set(x1, y1, z1, xa, ya, za);
        }
        public void Set(ClsXyzRot obj)
        {
            Pos.Set(obj.Pos);
            Ang.Set(obj.Ang);
        }
        /// <summary>
        /// Reads sub-items 1 to 6, the columns GetListViewItem writes; column 0 holds the row
        /// number and is ignored.
        /// </summary>
        public void Set(ListViewItem dat)
        {
            double x1 = ClsValue.StrToDouble(dat.SubItems[1].Text);
            double y1 = ClsValue.StrToDouble(dat.SubItems[2].Text);
            double z1 = ClsValue.StrToDouble(dat.SubItems[3].Text);
            double xa = ClsValue.StrToDouble(dat.SubItems[4].Text);
            double ya = ClsValue.StrToDouble(dat.SubItems[5].Text);
            double za = ClsValue.StrToDouble(dat.SubItems[6].Text);
            Set(x1, y1, z1, xa, ya, za);
        }
        #endregion
        #region "GetListViewItem"
        /// <summary>
        /// Values are shown with one decimal ("0.0"), so a row read back through Set(ListViewItem)
        /// keeps only that precision.
        /// </summary>
        public ListViewItem GetListViewItem(int no)
        {
            string[] sname = new string[10];
            sname[0] = no.ToString();
            sname[1] = Pos.x.ToString("0.0");
            sname[2] = Pos.y.ToString("0.0");
            sname[3] = Pos.z.ToString("0.0");
            sname[4] = Ang.x.ToString("0.0");
            sname[5] = Ang.y.ToString("0.0");
            sname[6] = Ang.z.ToString("0.0");
            ListViewItem rst = new ListViewItem(sname);
            return rst;
        }
        #endregion
        #region "GetData"
        public string GetData()
        {
            string rst = "";
            rst += Pos.toStringFmtCSV("0.000");
            rst += Ang.toStringFmtCSV("0.000");

            return rst;
        }
        #endregion
        public ClsXyzVec CvtXyzVec()
        {
            ClsXyzVec mdl = new ClsXyzVec();
            mdl.posA.Set(Pos);
            mdl.Angl.Set(Ang);
            return mdl;
        }
    }
    public class ClsXyzRotList : ArrayList
    {
        public void Init()
        {
            Clear();
        }
        /// <summary>
        /// Appends one item per line without clearing; "(" and ")" are removed from each line
        /// before the six-field parse.
        /// </summary>
        public void Set(ArrayList strList)
        {
            foreach (string str in strList)
            {
                string str2 = str.Replace("(", "");
                str2 = str2.Replace(")", "");

                ClsXyzRot pp = new ClsXyzRot();
                pp.Set(str2);

                this.Add(pp);
            }
        }
        #region "Load"
        public void Load(string strFlnm)
        {
            ArrayList list =
                ClsSystem.GetStringData(0, strFlnm);
            Set(list);
        }
        #endregion
        #region "Save"
        /// <summary>
        /// Writes one line per item: the position, a comma, then the angles, each from toStringFmt
        /// with three decimals.
        /// </summary>
        public void Save(string strFlnm)
        {
            ArrayList wrtList = new ArrayList();
            foreach (ClsXyzRot obj in this)
            {
                string str =
                    obj.Pos.toStringFmt("0.000") + "," +
                    obj.Ang.toStringFmt("0.000");

                wrtList.Add(str);
            }
            ClsSystem.PutStringData(strFlnm, wrtList);
        }
        #endregion
        #region "CsvList"
        public ArrayList CsvList()
        {
            ArrayList wrtList = new ArrayList();
            foreach (ClsXyzRot obj in this)
            {
                string str =
                    obj.Pos.toStringFmtCSV("0.000") +
                    obj.Ang.toStringFmtCSV("0.000");

                wrtList.Add(str);
            }
            return wrtList;
        }
        #endregion
    }
}
