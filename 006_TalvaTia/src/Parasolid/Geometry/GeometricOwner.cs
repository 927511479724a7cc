/*
 * Links a geometry record to its owner and to neighbouring owner records in a doubly linked chain.
 * Set stores integer indices from fields 2 to 6. SetData must run after the referenced records are
 * in the DataList, and it turns each non-zero index into an object reference.
 */
using System;
namespace TalvaTia.Parasolid.Geometry
{
    public class GeometricOwner
    {
        public int Index = 0;
        public int Owner = 0; public GeometryU pGeometry;
        public int Next = 0; public GeometricOwner pNext;
        public int Prev = 0; public GeometricOwner pPrev;
        public int Shared = 0;  public GeometryU pShared;
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            Index = SYS.ClsValue.StrToInt(Dat[2]);
            Owner = SYS.ClsValue.StrToInt(Dat[3]);
            Next = SYS.ClsValue.StrToInt(Dat[4]);
            Prev = SYS.ClsValue.StrToInt(Dat[5]);
            Shared = SYS.ClsValue.StrToInt(Dat[6]);
        }
        public void SetData(DataList dList)
        {
            // j counts the links that are either absent (index 0) or resolved to a non-null
            // object; unless all four pass and j reaches 4, a message box reports the failure.
            int j = 0;
            if(Owner == 0) {
                ++j;
            }else{
                pGeometry = dList.GetDataGeometryU(Owner);
                if (pGeometry != null)
                    ++j;
            }
            if(Next == 0) {
                ++j;
            }else{
                // A direct cast throws InvalidCastException if the record at that index has
                // another type, rather than giving null.
                pNext = (GeometricOwner)dList.GetData(Next);
                if (pNext != null)
                    ++j;
            }
            if(Prev == 0) {
                ++j;
            }else{
                pPrev = (GeometricOwner)dList.GetData(Prev);
                if (pPrev != null)
                    ++j;
            }
            if(Shared == 0) {
                ++j;
            }else{
                pShared = dList.GetDataGeometryU(Shared);
                if (pShared != null)
                    ++j;
            }
            if (j < 4) {
                System.Windows.Forms.MessageBox.Show("GeometricOwner Error");
            }
        }
    }
}
