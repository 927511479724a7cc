/*
 * Parses a comma-separated record into an ArrayList of boxed doubles, taking the index from field
 * 3 and every field from 4 onward as a value.
 */
using System.Collections;
using TalvaTia.SYS;
using System.Windows.Forms;
using TalvaTia.Fig;

namespace TalvaTia.Parasolid.Geometry
{
    public class BSplineVertices : ArrayList
    {
        public int Index = 0;
        public void Set(string str)
        {
            string[] a = str.Split(',');

            int nCount = a.Length;
            // The list is not cleared first, so calling Set again appends the new values after the
            // old ones.
            Index = ClsValue.StrToInt(a[3]);
            for (int i = 4; i < nCount; i++)
            {
                double t = ClsValue.StrToDouble(a[i]);
                Add(t);
            }
        }
    }
}
