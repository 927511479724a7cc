/*
 * Reads a comma-separated surface record into integer link indexes, then resolves them into
 * references through a DataList. Set has to run before SetData. A zero index marks an absent link.
 * A message box appears when a nonzero index fails to resolve.
 */
using TalvaTia.Parasolid.SchemaDefinition;
using TalvaTia.SYS;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Geometry
{
    public class BSurface
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GoOwner = 0;
        public char Sense = '+';
        public int Nurbs = 0;
        public int Data = 0;
        public AttribGroupU pGroup = null;
        public SurfaceOwnerU pOwner = null;
        public SurfaceU pNext = null;
        public SurfaceU pPrev = null;
        public GeometricOwner pGeOwner = null;
        public NurbsSurf pNurbs = null;
        public SurfaceData pData = null;
        /// <summary>
        /// Fields 2 to 11 are read by position, so a record with fewer than 12 fields throws
        /// IndexOutOfRangeException. Only an exact "-" in field 9 changes the sense.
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
            GoOwner = ClsValue.StrToInt(a[8]);
            if (a[9] == "-") Sense = '-';
            Nurbs = ClsValue.StrToInt(a[10]);
            Data = ClsValue.StrToInt(a[11]);
        }
        /// <summary>
        /// For each of the seven links, nErr goes up when the index is zero or the lookup yields a
        /// non-null object. The three links resolved through GetData are cast directly, so a stored
        /// object of the wrong type throws instead of counting as missing.
        /// </summary>
        public void SetData(DataList dList)
        {
            int nErr = 0;
            if (Group == 0) nErr++;
            else
            { pGroup = dList.GetDataAttributeGroup(Group); if (pGroup != null) nErr++; }

            if (Owner == 0) nErr++;
            else
            { pOwner = dList.GetDataSurfaceOwnerU(Owner); if (pOwner != null) nErr++; }

            if (Next == 0) nErr++;
            else
            { pNext = dList.GetDataSurfaceU(Next); if (pNext != null) nErr++; }

            if (Prev == 0) nErr++;
            else
            { pPrev = dList.GetDataSurfaceU(Prev); if (pPrev != null) nErr++; }

            if (GoOwner == 0) nErr++;
            else
            { pGeOwner = (GeometricOwner)dList.GetData(GoOwner); if (pGeOwner != null) nErr++; }

            if (Nurbs == 0) nErr++;
            else
            { pNurbs = (NurbsSurf)dList.GetData(Nurbs); if (pNurbs != null) nErr++; }

            if (Data == 0) nErr++;
            else
            { pData = (SurfaceData)dList.GetData(Data); if (pData != null) nErr++; }

            // Example: all indexes are nonzero and Prev resolves to null, so nErr is 6. Because 6
            // < 7, the message box is shown. With every link zero or resolved, nErr is 7 and
            // nothing is shown.
            if (nErr < 7) MessageBox.Show("BSurface Error");
        }
    }
}
