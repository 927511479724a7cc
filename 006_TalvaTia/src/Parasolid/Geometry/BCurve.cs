/*
 * Reads one comma-separated curve record into integer link indexes, then resolves those indexes
 * into object references through a DataList. Set must run before SetData, because SetData reads
 * only the indexes that Set fills. A zero index means the link is absent and is left unresolved.
 * SetData shows a message box when a nonzero index cannot be resolved.
 */
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Geometry
{
    public class BCurve
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeOwner = 0;
        public char Sense = '+';
        public int Nurbs = 0;
        public int Data = 0;
        public AttribGroupU pGroup = null;
        public CurveOwnerU pOwner = null;
        public CurveU pNext = null;
        public CurveU pPrev = null;
        public GeometricOwner pGeOwner = null;
        public NurbsCurve pNurbs = null;
        public CurveData pData = null;
        /// <summary>
        /// Fields 0 and 1 are skipped and parsing starts at field 2, so the string needs at least
        /// 12 comma-separated fields or indexing throws IndexOutOfRangeException.
        /// </summary>
        public void Set(string str)
        {
            string[] a = str.Split(',');
            Index = ClsValue.StrToInt(a[2]);
            Id = ClsValue.StrToInt(a[3]);
            Group = ClsValue.StrToInt(a[4]);
            Owner = ClsValue.StrToInt(a[5]);
            Next = ClsValue.StrToInt(a[6]);
            Prev = ClsValue.StrToInt(a[7]);
            GeOwner = ClsValue.StrToInt(a[8]);
            // Only an exact "-" flips the sense; any other text, including "+" or an empty field,
            // keeps the default '+'.
            if (a[9] == "-") Sense = '-';
            Nurbs = ClsValue.StrToInt(a[10]);
            Data = ClsValue.StrToInt(a[11]);
        }
        /// <summary>
        /// Each of the seven links adds one to nErr when its index is zero or when the lookup
        /// returns a non-null object, so nErr reaches 7 only when every nonzero index resolves.
        /// </summary>
        public void SetData(DataList dList)
        {
            int nErr = 0;
            if (Group == 0) nErr++;
            else
            {
                pGroup = dList.GetDataAttributeGroup(Group);
                if (pGroup != null) nErr++;
            }

            if (Owner == 0) nErr++;
            else
            {
                pOwner = dList.GetDataCurveOwnerU(Owner);
                if (pOwner != null) nErr++;
            }

            if (Next == 0) nErr++;
            else
            {
                pNext = dList.GetDataCurveU(Next);
                if (pNext != null) nErr++;
            }

            if (Prev == 0) nErr++;
            else
            {
                pPrev = dList.GetDataCurveU(Prev);
                if (pPrev != null) nErr++;
            }

            if (GeOwner == 0) nErr++;
            else
            {
                // A direct cast lets a null result through, but it throws InvalidCastException if
                // the stored object is of another type.
                pGeOwner = (GeometricOwner)dList.GetData(GeOwner);
                if (pGeOwner != null) nErr++;
            }

            if (Nurbs == 0) nErr++;
            else
            {
                pNurbs = (NurbsCurve)dList.GetData(Nurbs);
                if (pNurbs != null) nErr++;
            }

            if (Data == 0) nErr++;
            else
            {
                pData = (CurveData)dList.GetData(Data);
                if (pData != null) nErr++;
            }

            // Example: Nurbs is 12 but the lookup returns null, and the other six links count, so
            // nErr is 6. Since 6 < 6 is false, no message appears. Because the threshold is 6 and
            // not 7, one unresolved link among seven goes unreported; two unresolved links bring
            // nErr to 5 and show the box.
            if (nErr < 6) MessageBox.Show("BCurve Error");
        }
    }
}
