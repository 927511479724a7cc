/*
 * Reads a comma-separated circle record into link indexes, a center, normal, x axis and radius,
 * then resolves the links through a DataList. Set must run before SetData. Owner, unlike the other
 * links, is wrapped in a new CurveOwnerU built from the looked-up object.
 */
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Geometry
{
    public class Circle
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeOwner = 0;
        public char Sense = '+';
        public ClsXYZ Center = new ClsXYZ();
        public ClsXYZ Normal = new ClsXYZ();
        public ClsXYZ AxisX = new ClsXYZ();
        public double rr = 0.0;
        public AttribGroupU pGroup = null;
        public CurveOwnerU pOwner = null;
        public CurveU pNext = null;
        public CurveU pPrev = null;
        public GeometricOwner pGeOwner = null;
        /// <summary>
        /// Fields 10 to 19 are read as ten doubles: three for the center, three for the normal,
        /// three for the x axis and one for the radius, so the record needs at least 20 fields.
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
            Center.x = ClsValue.StrToDouble(a[10]);
            Center.y = ClsValue.StrToDouble(a[11]);
            Center.z = ClsValue.StrToDouble(a[12]);
            Normal.x = ClsValue.StrToDouble(a[13]);
            Normal.y = ClsValue.StrToDouble(a[14]);
            Normal.z = ClsValue.StrToDouble(a[15]);
            AxisX.x = ClsValue.StrToDouble(a[16]);
            AxisX.y = ClsValue.StrToDouble(a[17]);
            AxisX.z = ClsValue.StrToDouble(a[18]);
            rr = ClsValue.StrToDouble(a[19]);
        }
        /// <summary>
        /// Each of the five links adds one to nErr when its index is zero or it resolves to a
        /// non-null reference.
        /// </summary>
        public void SetData(DataList dList)
        {
            int nErr = 0;
            if (Group == 0) nErr++;
            else
            {
                // A direct cast passes null through, but it throws InvalidCastException if the
                // stored object is not an AttribGroupU.
                pGroup = (AttribGroupU)dList.GetData(Group);
                if (pGroup != null) nErr++;
            }

            if (Owner == 0) nErr++;
            else
            {
                // The wrapper is assigned even when the looked-up object matches none of the owner
                // types CurveOwnerU handles; then its members stay null and its Index stays 0. A
                // null lookup result makes t1.Set throw NullReferenceException, because that
                // method calls GetType on it.
                object t = dList.GetData(Owner);
                CurveOwnerU t1 = new CurveOwnerU();
                t1.Set(t);
                pOwner = t1;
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
                pGeOwner = (GeometricOwner)dList.GetData(GeOwner);
                if (pGeOwner != null) nErr++;
            }

            // Example: Next and Prev are nonzero and both resolve to null, so nErr is 3. Because 3
            // < 5, the message box is shown.
            if (nErr < 5) MessageBox.Show("Circle Error");
        }
    }
}
