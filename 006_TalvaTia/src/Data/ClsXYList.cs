using System.Collections;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Data
{
    /// <summary>One XY point of a data series.</summary>
    public class ClsXY
    {
        public double x = 0.0;
        public double y = 0.0;

        /// <summary>No, X, Y の一行</summary>
        public ListViewItem GetListViewItem(int no)
        {
            return new ListViewItem(new string[] { no.ToString(), x.ToString(), y.ToString() });
        }
    }

    /// <summary>
    /// A named XY data series, kept in a file as one line: "name,x1,y1,x2,y2,...".
    /// </summary>
    public class ClsXYList : ArrayList
    {
        public string Name = "";

        public void Set(string str)
        {
            Clear();
            string[] a = str.Split(',');
            Name = a[0];
            for (int i = 1; i + 1 < a.Length; i += 2)
            {
                ClsXY xy = new ClsXY();
                xy.x = ClsValue.StrToDouble(a[i]);
                xy.y = ClsValue.StrToDouble(a[i + 1]);
                Add(xy);
            }
        }

        public string Save()
        {
            string str = Name;
            foreach (ClsXY xy in this)
            {
                str += "," + xy.x + "," + xy.y;
            }
            return str;
        }
    }
}
