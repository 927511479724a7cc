/*
 * Parses a three-value curve-data record and can resolve its analytic-form index into a
 * HelixCuForm through a DataList.
 */
using TalvaTia.SYS;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Geometry
{
    public class CurveData
    {
        public int Index = 0;
        public int SelfInt = 0;
        public int AnalyticForm = 0;
        public HelixCuForm pForm = null;
        public void Set(string str)
        {
            string[] a = str.Split(',');
            Index = ClsValue.StrToInt(a[2]);
            SelfInt = ClsValue.StrToInt(a[3]);
            AnalyticForm = ClsValue.StrToInt(a[4]);
        }
        /// <summary>
        /// A zero AnalyticForm leaves pForm null. nErr is computed but nothing reads it, so this
        /// method never reports a failed lookup. A stored object that is not a HelixCuForm makes
        /// the cast throw.
        /// </summary>
        public void SetData(DataList dList)
        {
            int nErr = 0;
            if (AnalyticForm == 0) nErr++;
            else
            {
                pForm = (HelixCuForm)dList.GetData(AnalyticForm);
                if (pForm != null) nErr++;
            }
        }
    }
}
