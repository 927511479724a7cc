/*
 * Parses a type 126 parameter list and turns it into a chain of straight lines through its control
 * points. The header values k1 and m1 fix the size of each following block (cList, wList, the
 * control points and five trailing values), so every later index is an offset computed from them.
 * Only the control points feed vecFig.
 */
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;
using System.Collections;

namespace TalvaTia.IGES.Data
{
    public class Cls126
    {
        public int No = 0;
        public ClsFigList vecFig = new ClsFigList();

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            int k1 = ClsValue.StrToInt(strA[1]);
            int m1 = ClsValue.StrToInt(strA[2]);
            int k2 = ClsValue.StrToInt(strA[3]);
            int prop1 = ClsValue.StrToInt(strA[4]);
            int prop2 = ClsValue.StrToInt(strA[5]);
            int plane = ClsValue.StrToInt(strA[6]);
            // Example k1 = 3, m1 = 3: N = 1 and P = 7, so cList takes P + 1 = 8 values from fields
            // 7–14, wList takes k1 + 1 = 4 values from fields 15–18, the control points fill
            // fields 19–30, and the trailing five values sit in fields 31–35.
            int N = 1 + k1 - m1;
            int P = N + 2 * m1;
            ArrayList cList = new ArrayList();
            for (int ii = 0; ii < P + 1; ii++)
            {
                double cc = ClsValue.StrToDouble(strA[7 + ii]);
                cList.Add(cc);
            }
            ArrayList wList = new ArrayList();
            for (int ii = 0; ii < k1 + 1; ii++)
            {
                double ww = ClsValue.StrToDouble(strA[8 + P + ii]);
                wList.Add(ww);
            }
            ArrayList cpList = new ArrayList();
            // The k1+1 control points start at 9 + P + k1, directly after the weights, with three
            // values each.
            for (int ii = 0; ii < 3 * (k1 + 1); ii += 3)
            {
                ClsXYZ xyz = new ClsXYZ();
                xyz.x = ClsValue.StrToDouble(strA[9 + P + k1 + ii]);
                xyz.y = ClsValue.StrToDouble(strA[9 + P + k1 + ii + 1]);
                xyz.z = ClsValue.StrToDouble(strA[9 + P + k1 + ii + 2]);
                cpList.Add(xyz);
            }
            // 12 + P + 4·k1 is the first field after the control points, since 9 + P + k1 + 3·(k1
            // + 1) equals it.
            double ss = ClsValue.StrToDouble(strA[12 + P + 4 * k1]);
            double ff = ClsValue.StrToDouble(strA[13 + P + 4 * k1]);
            double ll = ClsValue.StrToDouble(strA[14 + P + 4 * k1]);
            double hh = ClsValue.StrToDouble(strA[15 + P + 4 * k1]);
            double ff2 = ClsValue.StrToDouble(strA[16 + P + 4 * k1]);

            // vecFig is cleared only after every field has been read, so an index past the end of
            // strA throws before the previous lines are discarded.
            vecFig.Clear();
            int jj = 0;
            ClsXYZ prevXYZ = new ClsXYZ();
            ClsXYZ nowXYZ = new ClsXYZ();
            // The first control point only seeds prevXYZ, and each later point closes a line from
            // the point before it, so k1 + 1 points give k1 lines and k1 = 0 gives none.
            foreach (ClsXYZ xyzA in cpList)
            {
                if (jj == 0)
                {
                    prevXYZ.Set(xyzA);
                }
                else
                {
                    nowXYZ.Set(xyzA);
                    ClsLine ln = new ClsLine(prevXYZ, nowXYZ);
                    vecFig.Add(ln);
                    prevXYZ.Set(nowXYZ);
                }
                jj++;
            }
        }
    }
}
