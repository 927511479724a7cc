/*
 * Pairs every point of pList with every point of qList, appends one ClsPpLen per pair to this
 * list, and keeps the pairs with the smallest and largest Len in PtMin and PtMax. The p and q
 * counters give each pair the positions of its two points in their lists.
 */
using TalvaTia.Fig;

namespace TalvaTia.DpDevelop
{
    public class ClsPpLenList : System.Collections.ArrayList
    {
        public ClsXYZList pList = new ClsXYZList();
        public ClsXYZList qList = new ClsXYZList();
        public ClsPpLen PtMin = new ClsPpLen();
        public ClsPpLen PtMax = new ClsPpLen();

        public void GetMinMax()
        {
            // b0 counts the pairs seen so far. The first pair seeds both PtMin and PtMax, so that
            // later pairs have a value to compare against.
            int b0 = 0;
            int p = 0;
            foreach (ClsXYZ pt in pList)
            {
                int q = 0;
                foreach (ClsXYZ qt in qList)
                {
                    ClsPpLen D1 = new ClsPpLen();
                    D1.Set(p, pt, q, qt);
                    Add(D1);

                    if (b0 == 0)
                    {
                        PtMin.Set(D1);
                        PtMax.Set(D1);
                    }
                    else
                    {
                        // Strict comparisons keep the earlier pair on ties. If either list is
                        // empty, no pair is built and PtMin and PtMax stay as constructed.
                        if (PtMin.Len > D1.Len) PtMin.Set(D1);
                        if (PtMax.Len < D1.Len) PtMax.Set(D1);
                    }

                    q++;
                    b0++;
                }
                p++;
            }
        }
    }
}
