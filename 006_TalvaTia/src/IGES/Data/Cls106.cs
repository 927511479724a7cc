/*
 * Reads one point from a type 106 parameter list into point, taking the values in fields 3–5;
 * field 2 is not read.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.IGES.Data
{
    public class Cls106
    {
        public int No = 0;
        public ClsPoint point = new ClsPoint();

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            ClsXYZ xyz = new ClsXYZ();
            // When field 1 parses to 1, the first value becomes z and the next two become x and y;
            // any other value keeps the x, y, z order. Example "106,1,1,9,2,3" gives (2,3,9).
            if (ClsValue.StrToDouble(strA[1]) == 1)
            {
                xyz.x = ClsValue.StrToDouble(strA[4]);
                xyz.y = ClsValue.StrToDouble(strA[5]);
                xyz.z = ClsValue.StrToDouble(strA[3]);
            }
            else
            {
                xyz.x = ClsValue.StrToDouble(strA[3]);
                xyz.y = ClsValue.StrToDouble(strA[4]);
                xyz.z = ClsValue.StrToDouble(strA[5]);
            }
            this.point.Set(xyz);
        }
    }
}
