/*
 * Holds one trimmed curve read from a comma-separated record: its references to other objects, a
 * sense sign, two end points and two parameter values. Set fills these from fixed field positions;
 * SetData then turns nonzero references into objects through DataList lookups and reports any it
 * cannot find with a message box. SetData reads only what Set stored, so Set must be called first.
 */
using System;
using TalvaTia.SYS;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;
namespace TalvaTia.Parasolid.Geometry
{
    public class TrimmedCurve
    {

        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GoOwner = 0;
        /// <summary>
        /// Defaults to '+'; Set changes it only when field 9 is exactly "-", so any other text,
        /// including "+" or blank, leaves '+'.
        /// </summary>
        public char Sense = '+';
        public int BasisCurve = 0;

        public ClsXYZ p1 = new ClsXYZ();
        public ClsXYZ p2 = new ClsXYZ();
        public double parm1 = 0;
        public double parm2 = 0;

        public AttribGroupU pGroup = null;
        public CurveOwnerU pOwner = null;
        public CurveU pNext = null;
        public CurveU pPrev = null;
        public GeometricOwner pGeOwner = null;
        public CurveU pBasisCurve = null;
        /// <summary>
        /// Reads fields 2 to 18, so a record needs at least 19 fields or an
        /// IndexOutOfRangeException is thrown.
        /// </summary>
        public void Set(string str)
        {
            string[] strL = str.Split(',');
            Index = ClsValue.StrToInt(strL[2]);
            Id = ClsValue.StrToInt(strL[3]);
            Group = ClsValue.StrToInt(strL[4]);
            Owner = ClsValue.StrToInt(strL[5]);
            Next = ClsValue.StrToInt(strL[6]);
            Prev = ClsValue.StrToInt(strL[7]);
            GoOwner = ClsValue.StrToInt(strL[8]);
            if (strL[9].Equals("-")) Sense = '-';
            BasisCurve = ClsValue.StrToInt(strL[10]);
            p1.x = ClsValue.StrToDouble(strL[11]);
            p1.y = ClsValue.StrToDouble(strL[12]);
            p1.z = ClsValue.StrToDouble(strL[13]);
            p2.x = ClsValue.StrToDouble(strL[14]);
            p2.y = ClsValue.StrToDouble(strL[15]);
            p2.z = ClsValue.StrToDouble(strL[16]);
            parm1 = ClsValue.StrToDouble(strL[17]);
            parm2 = ClsValue.StrToDouble(strL[18]);
        }
        public void SetData(DataList dList)
        {
            // Counts references that are zero or found; six means all are fine. For example, Group
            // 0 with Prev 7 not found gives c = 5, so the error message shows once.
            int c = 0;
            if (Group == 0) c++;
            else
            {
                pGroup = dList.GetDataAttributeGroup(Group);
                if (pGroup != null) c++;
            }
            if (Owner == 0) c++;
            else
            {
                pOwner = dList.GetDataCurveOwnerU(Owner);
                if (pOwner != null) c++;
            }
            if (Next == 0) c++;
            else
            {
                pNext = dList.GetDataCurveU(Next);
                if (pNext != null) c++;
            }
            if (Prev == 0) c++;
            else
            {
                pPrev = dList.GetDataCurveU(Prev);
                if (pPrev != null) c++;
            }
            if (GoOwner == 0) c++;
            else
            {
                // Unlike the typed lookups, this explicit cast throws InvalidCastException if the
                // object found is of another type.
                pGeOwner = (GeometricOwner)dList.GetData(GoOwner);
                if (pGeOwner != null) c++;
            }
            if (BasisCurve == 0) c++;
            else
            {
                pBasisCurve = dList.GetDataCurveU(BasisCurve);
                if (pBasisCurve != null) c++;
            }
            if (c < 6)
            {
                System.Windows.Forms.MessageBox.Show("TrimmedCurve Error");
            }
        }
    }
}
