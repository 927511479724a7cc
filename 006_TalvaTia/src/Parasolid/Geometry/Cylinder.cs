/*
 * Reads a comma-separated cylinder surface record into link indexes, a point vector, an axis, a
 * radius and an x axis, then resolves the links through a DataList. Set must run before SetData.
 * Owner, Next and Prev are each wrapped in a newly built union object instead of being cast.
 */
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Geometry
{
    public class Cylinder
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeOwner = 0;
        public char Sense = '+';
        public ClsXYZ pVec = new ClsXYZ();
        public ClsXYZ Axis = new ClsXYZ();
        public double rr = 0.0;
        public ClsXYZ AxsX = new ClsXYZ();
        public AttribGroupU pAtGroup = null;
        public SurfaceOwnerU pOwner = null;
        public SurfaceU pNext = null;
        public SurfaceU pPrev = null;
        public GeometricOwner pGeOwner = null;
        /// <summary>
        /// Reads fields 2 to 19 by position, so the record needs at least 20 fields. Fields 10 to
        /// 19 are doubles: point vector, axis, radius, then x axis.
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
            if (a[9] == "-") Sense = '-';
            pVec.x = ClsValue.StrToDouble(a[10]);
            pVec.y = ClsValue.StrToDouble(a[11]);
            pVec.z = ClsValue.StrToDouble(a[12]);
            Axis.x = ClsValue.StrToDouble(a[13]);
            Axis.y = ClsValue.StrToDouble(a[14]);
            Axis.z = ClsValue.StrToDouble(a[15]);
            rr = ClsValue.StrToDouble(a[16]);
            AxsX.x = ClsValue.StrToDouble(a[17]);
            AxsX.y = ClsValue.StrToDouble(a[18]);
            AxsX.z = ClsValue.StrToDouble(a[19]);
        }
        /// <summary>
        /// Each of the five links adds one to nErr when its index is zero or it yields a non-null
        /// reference.
        /// </summary>
        public void SetData(DataList dList)
        {
            int nErr = 0;
            if (Group == 0) nErr++;
            else
            {
                pAtGroup = (AttribGroupU)dList.GetData(Group);
                if (pAtGroup != null) nErr++;
            }

            if (Owner == 0) nErr++;
            else
            {
                // The new wrapper is assigned even when the object matches no surface-owner type;
                // then its members stay null and its Index stays 0. A null lookup throws inside
                // t2.Set at GetType.
                object t = dList.GetData(Owner);
                SurfaceOwnerU t2 = new SurfaceOwnerU();
                t2.Set(t);
                pOwner = t2;
                if (pOwner != null) nErr++;
            }

            if (Next == 0) nErr++;
            else
            {
                // Next and Prev follow the same pattern with a SurfaceU wrapper, so whether a link
                // counts depends on whether the lookup throws, not on the type of the object
                // found.
                object t = dList.GetData(Next);
                SurfaceU t2 = new SurfaceU();
                t2.Set(t);
                pNext = t2;
                if (pNext != null) nErr++;
            }

            if (Prev == 0) nErr++;
            else
            {
                object t = dList.GetData(Prev);
                SurfaceU t2 = new SurfaceU();
                t2.Set(t);
                pPrev = t2;
                if (pPrev != null) nErr++;
            }

            if (GeOwner == 0) nErr++;
            else
            {
                pGeOwner = (GeometricOwner)dList.GetData(GeOwner);
                if (pGeOwner != null) nErr++;
            }

            // Example: Group is nonzero and resolves to null while the other four links count, so
            // nErr is 4. Because 4 < 5, the message box is shown.
            if (nErr < 5) MessageBox.Show("Cylinder Error");
        }
    }
}
