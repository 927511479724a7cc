/*
 * Turns a type 110 parameter list into a ClsLine from two 3D points, taken from fields 1–3 and
 * 4–6.
 */
using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.IGES.Data
{
    public class Cls110
    {
        public int No = 0;
        public ClsLine Line = new ClsLine();

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            ClsXYZ xyz1 = new ClsXYZ();
            xyz1.x = ClsValue.StrToDouble(strA[1]);
            xyz1.y = ClsValue.StrToDouble(strA[2]);
            xyz1.z = ClsValue.StrToDouble(strA[3]);
            ClsXYZ xyz2 = new ClsXYZ();
            xyz2.x = ClsValue.StrToDouble(strA[4]);
            xyz2.y = ClsValue.StrToDouble(strA[5]);
            xyz2.z = ClsValue.StrToDouble(strA[6]);
            // Each Set replaces Line with a new ClsLine rather than updating the old one in place.
            this.Line = new ClsLine(xyz1, xyz2);
        }

    }
}
