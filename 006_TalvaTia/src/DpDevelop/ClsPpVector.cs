/*
 * Builds four triangles that all share the vertices pb and qb, takes each triangle's normal, and
 * forms four difference vectors, each pairing an a-side normal with a b-side normal. NvSort then
 * orders the type codes 0–3 by the Distance3D of those differences, so that GetVtype and GetValue
 * report the smallest one. Call order is Set, then NvSort, then GetVtype or GetValue.
 */
using TalvaTia.Fig;

namespace TalvaTia.DpDevelop
{
    public class ClsPpVector
    {
        public const int TypeVaa = 0;
        public const int TypeVab = 1;
        public const int TypeVba = 2;
        public const int TypeVbb = 3;
        /// <summary>
        /// Holds the type codes as boxed ints. NvSort reorders them so that index 0 has the
        /// smallest difference, and the list is empty until NvSort runs.
        /// </summary>
        public System.Collections.ArrayList iList = new System.Collections.ArrayList();
        public ClsTriAngle pTa = new ClsTriAngle();
        public ClsTriAngle qTa = new ClsTriAngle();
        public ClsTriAngle pTb = new ClsTriAngle();
        public ClsTriAngle qTb = new ClsTriAngle();
        public ClsXYZ nVaa = new ClsXYZ();
        public ClsXYZ nVab = new ClsXYZ();
        public ClsXYZ nVba = new ClsXYZ();
        public ClsXYZ nVbb = new ClsXYZ();

        public void Set(ClsXYZ pa, ClsXYZ pb, ClsXYZ pc, ClsXYZ qa, ClsXYZ qb, ClsXYZ qc)
        {
            pTa.Set(pa, qb, pb);
            qTa.Set(qa, qb, pb);
            pTb.Set(pb, qb, pc);
            qTb.Set(pb, qb, qc);


            ClsXYZ pNVa = pTa.GetNormalVector();
            ClsXYZ pNVb = pTb.GetNormalVector();
            ClsXYZ qNVa = qTa.GetNormalVector();
            ClsXYZ qNVb = qTb.GetNormalVector();

            // The first suffix letter picks the a-side normal (a for pTa, b for qTa), and the
            // second picks the b-side normal (a for pTb, b for qTb).
            nVaa = (pNVa - pNVb);
            nVab = (pNVa - qNVb);
            nVba = (qNVa - pNVb);
            nVbb = (qNVa - qNVb);
        }

        public void NvSort()
        {
            iList.Clear();
            System.Collections.ArrayList vL = new System.Collections.ArrayList();
            for (int p = 0; p < 4; p++)
            {
                iList.Add(p);
                switch (p)
                {
                    case 0: vL.Add(nVaa.Distance3D()); break;
                    case 1: vL.Add(nVab.Distance3D()); break;
                    case 2: vL.Add(nVba.Distance3D()); break;
                    case 3: vL.Add(nVbb.Distance3D()); break;
                }
            }

            // Selection sort in ascending order: each pass swaps the smallest remaining value and
            // its code into position i. For example, values 3,1,2,1 sort into codes 1,3,2,0.
            for (int i = 0; i < 3; i++)
            {
                double dMin = (double)vL[i];
                int m = i;
                for (int j = (i + 1); j < 4; j++)
                {
                    double dD = (double)vL[j];
                    if (dMin > dD)
                    {
                        m = j;
                        dMin = dD;
                    }
                }

                if (m != i)
                {
                    dMin = (double)vL[i];
                    vL[i] = vL[m];
                    vL[m] = dMin;

                    int a = (int)iList[i];
                    iList[i] = iList[m];
                    iList[m] = a;
                }
            }
        }

        public int GetVtype()
        {
            // This throws if NvSort has not yet filled iList.
            int t = (int)iList[0];
            return t;
        }

        public double GetValue()
        {
            double v = 0;
            // Distance3D is recomputed for the chosen type rather than read from the sorted
            // values.
            switch (GetVtype())
            {
                case TypeVaa: v = nVaa.Distance3D(); break;
                case TypeVab: v = nVab.Distance3D(); break;
                case TypeVba: v = nVba.Distance3D(); break;
                case TypeVbb: v = nVbb.Distance3D(); break;
                default: break;
            }

            return v;
        }
    }
}
