/*
 * Stores one matrix cell: the indices of an upper and a lower point, their 3D distance, and a
 * vector record built from each point and its two neighbours. GetValue scores the cell by
 * weighting the distance against that record.
 */
using TalvaTia.Fig;

namespace TalvaTia.DpDevelop
{
    public class ClsPpLen
    {
        public int pN = -1;
        public int qN = -1;
        public double Len = 0.0;
        public ClsPpVector PpVector = new ClsPpVector();

        ClsXYZ pa = new ClsXYZ();
        ClsXYZ pb = new ClsXYZ();
        ClsXYZ pc = new ClsXYZ();
        ClsXYZ qa = new ClsXYZ();
        ClsXYZ qb = new ClsXYZ();
        ClsXYZ qc = new ClsXYZ();

        public void Init()
        {
            pN = -1;
            qN = -1;
            Len = 0.0;
        }
        public void Set(int pNo, ClsXYZ Pb, int qNo, ClsXYZ Qb)
        {
            pN = pNo;
            qN = qNo;
            pb.Set(Pb);
            qb.Set(Qb);
            Len = pb.Distance3D(qb);

        }
        public void Set(int pNo, int qNo, ClsXYZ Pa, ClsXYZ Pb, ClsXYZ Pc, ClsXYZ Qa, ClsXYZ Qb, ClsXYZ Qc)
        {
            // Fills the indices and Len first, then copies the neighbour points and rebuilds and
            // sorts PpVector from them.
            Set(pNo, Pb, qNo, Qb);
            pa.Set(Pa);
            pb.Set(Pb);
            pc.Set(Pc);
            qa.Set(Qa);
            qb.Set(Qb);
            qc.Set(Qc);
            PpVector.Set(pa, pb, pc, qa, qb, qc);
            PpVector.NvSort();
        }
        /// <summary>
        /// PpVector is rebuilt from the copied points, not shared with obj.
        /// </summary>
        public void Set(ClsPpLen obj)
        {
            pN = obj.pN;
            qN = obj.qN;
            Len = obj.Len;

            pa.Set(obj.pa);
            pb.Set(obj.pb);
            pc.Set(obj.pc);
            qa.Set(obj.qa);
            qb.Set(obj.qb);
            qc.Set(obj.qc);
            PpVector.Set(pa, pb, pc, qa, qb, qc);
            PpVector.NvSort();

        }
        /// <summary>
        /// Example: alpha 0.1, Len 2, MinLen 1, beta 0.9 and a vector value of 0.5 give 0.2 + 0.45
        /// = 0.65. Len may already have been scaled by ClsDevelopNoLoop.SetLen.
        /// </summary>
        public double GetValue(double MinLen,double alpha,double beta)
        {
            double val = 0.0;
            val = alpha * Len / MinLen + beta * PpVector.GetValue();
            return val;
        }
    }
}
