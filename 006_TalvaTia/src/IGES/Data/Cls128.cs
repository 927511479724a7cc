/*
 * Parses a type 128 parameter list into header integers, two value blocks sList and tList, a grid
 * of weights, a grid of 3D points and four trailing values in uvList. The header values k1, k2, m1
 * and m2 fix every block size, and each block starts where the previous one ends, so all offsets
 * below derive from aa, bb and cc. No figures are made here; the data stays in the public fields.
 */
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;
using System.Collections;

namespace TalvaTia.IGES.Data
{
    public class Cls128
    {
        public int No = 0;
        public int k1 = 0;
        public int k2 = 0;
        public int m1 = 0;
        public int m2 = 0;
        public int p1 = 0;
        public int p2 = 0;
        public int p3 = 0;
        public int p4 = 0;
        public int p5 = 0;
        public int n1 = 0;
        public int n2 = 0;
        public int aa = 0;
        public int bb = 0;
        public int cc = 0;
        public ArrayList sList = new ArrayList();
        public ArrayList tList = new ArrayList();
        public ArrayList wList = new ArrayList();
        public ArrayList pList = new ArrayList();
        public ArrayList uvList = new ArrayList();

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="strA"></param>
        public void Set(string[] strA)
        {
            this.k1 = ClsValue.StrToInt(strA[1]);
            this.k2 = ClsValue.StrToInt(strA[2]);
            this.m1 = ClsValue.StrToInt(strA[3]);
            this.m2 = ClsValue.StrToInt(strA[4]);
            this.p1 = ClsValue.StrToInt(strA[5]);
            this.p2 = ClsValue.StrToInt(strA[6]);
            this.p3 = ClsValue.StrToInt(strA[7]);
            this.p4 = ClsValue.StrToInt(strA[8]);
            this.p5 = ClsValue.StrToInt(strA[9]);
            // Both directions are sized the same way: aa = n1 + 2·m1 = 1 + k1 + m1, and aa + 1
            // values are read into sList; bb does the same for k2 and m2.
            this.n1 = 1 + k1 - m1;
            this.n2 = 1 + k2 - m2;
            this.aa = n1 + 2 * m1;
            this.bb = n2 + 2 * m2;
            // cc is the number of grid entries, (k1 + 1) per row times (k2 + 1) rows, and it sizes
            // both the weight block and the point block.
            this.cc = (1 + k1) * (1 + k2);
            // The lists are cleared, so a second call to Set replaces the earlier data instead of
            // extending it.
            sList.Clear();
            tList.Clear();
            wList.Clear();
            pList.Clear();
            uvList.Clear();
            // Example k1 = k2 = m1 = m2 = 1: n1 = n2 = 1, aa = bb = 3 and cc = 4, so sList is
            // fields 10–13, tList 14–17, the weights 18–21, the points 22–33 and uvList 34–37.
            for (int ii = 0; ii < aa + 1; ii++)
            {
                double ss = ClsValue.StrToDouble(strA[10 + ii]);
                this.sList.Add(ss);
            }
            for (int ii = 0; ii < bb + 1; ii++)
            {
                double tt = ClsValue.StrToDouble(strA[11 + aa + ii]);
                this.tList.Add(tt);
            }
            for (int ii = 0; ii < k2 + 1; ii++)
            {
                ArrayList muLists = new ArrayList();
                for (int jj = 0; jj < k1 + 1; jj++)
                {
                    // Each weight is read by row ii and column jj, with k1+1 entries per row.
                    double ww = ClsValue.StrToDouble(strA[12 + aa + bb + ii * (k1 + 1) + jj]);
                    muLists.Add(ww);
                }
                // wList ends up with k2 + 1 rows, each an ArrayList of k1 + 1 doubles.
                this.wList.Add(muLists);
            }
            // The points start right after the cc weights, with three fields each, giving cc
            // points in row order.
            for (int ii = 0; ii < (3 * cc); ii += 3)
            {
                ClsXYZ p = new ClsXYZ();
                p.x = ClsValue.StrToDouble(strA[12 + aa + bb + cc + ii + 0]);
                p.y = ClsValue.StrToDouble(strA[12 + aa + bb + cc + ii + 1]);
                p.z = ClsValue.StrToDouble(strA[12 + aa + bb + cc + ii + 2]);
                this.pList.Add(p);
            }
            for (int ii = 0; ii < 4; ii++)
            {
                // 12 + aa + bb + 4·cc is the field after the points, because cc weights plus 3·cc
                // coordinates make 4·cc fields.
                double uv = ClsValue.StrToDouble(strA[12 + aa + bb + 4 * cc + ii]);
                this.uvList.Add(uv);
            }
        }
    }
}
