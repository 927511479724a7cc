/*
 * Holds a straight-line curve record: the shared curve header plus a point pVec and a direction
 * dVec, which Set reads from fields 2 to 15. SetData is called after the records are in the
 * DataList. It resolves the group, owner, neighbouring curves and geometric owner to objects, and
 * shows a message box unless all five links pass.
 */
using System;
using TalvaTia.Parasolid.Topology;
using TalvaTia.Fig;
using TalvaTia.Parasolid.SchemaDefinition;
namespace TalvaTia.Parasolid.Geometry
{
    public class Line
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0; public SchemaDefinition.AttribGroupU pGroup;
        public int Owner = 0; public CurveOwnerU pOwner;
        public int Next = 0; public CurveU pNext;
        public int Prev = 0; public CurveU pPrev;
        public int GeOwner = 0; public GeometricOwner pGeOwner;
        public char Sense = '+';
       
        public ClsXYZ pVec = new ClsXYZ();
        public ClsXYZ dVec = new ClsXYZ();
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            Index = SYS.ClsValue.StrToInt(Dat[2]);
            Id = SYS.ClsValue.StrToInt(Dat[3]);
            Group = SYS.ClsValue.StrToInt(Dat[4]);
            Owner = SYS.ClsValue.StrToInt(Dat[5]);
            Next = SYS.ClsValue.StrToInt(Dat[6]);
            Prev = SYS.ClsValue.StrToInt(Dat[7]);
            GeOwner = SYS.ClsValue.StrToInt(Dat[8]);
            if (Dat[9].Equals("-")) Sense = '-';
            pVec.x = SYS.ClsValue.StrToDouble(Dat[10]);
            pVec.y = SYS.ClsValue.StrToDouble(Dat[11]);
            pVec.z = SYS.ClsValue.StrToDouble(Dat[12]);
            dVec.x = SYS.ClsValue.StrToDouble(Dat[13]);
            dVec.y = SYS.ClsValue.StrToDouble(Dat[14]);
            dVec.z = SYS.ClsValue.StrToDouble(Dat[15]);
        }
        public void SetData(DataList dList)
        {
            int j = 0;
            if (Group == 0) {
                ++j;
            } else {
                // A direct cast, so a record of another type at this index throws
                // InvalidCastException.
                pGroup =(SchemaDefinition.AttribGroupU)dList.GetData(Group);
                if (pGroup != null)
                    ++j;
            }
            if (Owner == 0) {
                ++j;
            } else {
                // The owner is not cast. The raw object is passed to a new CurveOwnerU through its
                // Set, so pOwner holds that wrapper, not the record itself.
                object o = dList.GetData(Owner);
                SchemaDefinition.CurveOwnerU C = new SchemaDefinition.CurveOwnerU();
                C.Set(o);
                pOwner = C;
                if (pOwner != null)
                    ++j;
            }
            if (Next == 0) {
                ++j;
            } else {
                pNext = dList.GetDataCurveU(Next);
                if (pNext != null)
                    ++j;
            }
            if (Prev == 0) {
                ++j;
            } else {
                pPrev = dList.GetDataCurveU(Prev);
                if (pPrev != null)
                    ++j;
            }
            if (GeOwner == 0) {
                ++j;
            } else {
                pGeOwner = (GeometricOwner)dList.GetData(GeOwner);
                if (pGeOwner != null)
                    ++j;
            }
            // Five links, each counted when its index is 0 or its lookup gives a non-null object.
            if (j < 5) {
                System.Windows.Forms.MessageBox.Show("Line Error");
            }
        }
    }
}
