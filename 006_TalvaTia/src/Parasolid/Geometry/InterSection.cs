/*
 * Holds an intersection curve record made of the shared curve header, two surfaces, a chart and
 * start and end limits, all stored as integer indices by Set. SetData runs once the records are in
 * the DataList and replaces each non-zero index with the referenced object. It uses typed lookups
 * for groups, owners, curves and surfaces and plain casts for the rest. If any of the ten links
 * fails, a message box appears, but the links that did resolve are kept.
 */
using System;
using TalvaTia.Parasolid.Topology;
namespace TalvaTia.Parasolid.Geometry
{
    public class InterSection
    {
        public int Index = 0;
        public int Id = 0;
        public int Group = 0; public SchemaDefinition.AttribGroupU pGroup;
        public int Owner = 0; public SchemaDefinition.CurveOwnerU pOwner;
        public int Next = 0; public CurveU pNext;
        public int Prev = 0; public CurveU pPrev;
        public int GeOwner =  0; public GeometricOwner pGeOwner;
        /// <summary>
        /// Becomes '-' only when field 9 is exactly "-".
        /// </summary>
        public char Sense = '+';

        public int SurfaceA = 0; public SurfaceU pSurfaceA;
        public int SurfaceB = 0; public SurfaceU pSurfaceB;
        public int ChartA = 0; public Chart pChartA;
        public int Start = 0; public Limit pStart;
        public int End = 0; public Limit pEnd;

        /// <summary>
        /// Needs at least 15 comma-separated fields at fixed positions 2 to 14. A repeated call can
        /// turn Sense to '-' but never back to '+'.
        /// </summary>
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
            if(Dat[9].Equals("-")) Sense = '-';

            SurfaceA = SYS.ClsValue.StrToInt(Dat[10]);
            SurfaceB = SYS.ClsValue.StrToInt(Dat[11]);
            ChartA = SYS.ClsValue.StrToInt(Dat[12]);
            Start = SYS.ClsValue.StrToInt(Dat[13]);
            End = SYS.ClsValue.StrToInt(Dat[14]);
        }
        public void SetData(DataList dList)
        {
            // Each of the ten links adds one to j when its index is 0 or its lookup is non-null.
            // For example, SurfaceB = 12 with no record 12 leaves j at 9 and shows the error.
            int j = 0;
            if(Group == 0) {
                ++j;
            }else{
                pGroup = dList.GetDataAttributeGroup(Group);
                if (pGroup != null)
                    ++j;
            }
            if(Owner == 0) {
                ++j;
            }else{
                pOwner = dList.GetDataCurveOwnerU(Owner);
                if (pOwner != null)
                    ++j;
            }
            if(Next == 0) {
                ++j;
            }else{
                pNext = dList.GetDataCurveU(Next);
                if (pNext != null)
                    ++j;
            }
            if(Prev == 0) {
                ++j;
            }else{
                pPrev = dList.GetDataCurveU(Prev);
                if (pPrev != null)
                    ++j;
            }
            if(GeOwner == 0) {
                ++j;
            }else{
                // These direct casts throw InvalidCastException when the record at that index has
                // another type; only a null result counts as a failed link.
                pGeOwner = (GeometricOwner)dList.GetData(GeOwner);
                if (pGeOwner != null)
                    ++j;
            }
            if(SurfaceA == 0) {
                ++j;
            }else{
                pSurfaceA = dList.GetDataSurfaceU(SurfaceA);
                if (pSurfaceA != null)
                    ++j;
            }
            if(SurfaceB == 0) {
                ++j;
            }else{
                pSurfaceB = dList.GetDataSurfaceU(SurfaceB);
                if (pSurfaceB != null)
                    ++j;
            }
            if(ChartA == 0) {
                ++j;
            }else{
                pChartA = (Chart)dList.GetData(ChartA);
                if (pChartA != null)
                    ++j;
            }
            if(Start == 0) {
                ++j;
            }else{
                pStart = (Limit)dList.GetData(Start);
                if (pStart != null)
                    ++j;
            }
            if(End == 0) {
                ++j;
            }else{
                pEnd = (Limit)dList.GetData(End);
                if (pEnd != null)
                    ++j;
            }
            if (j < 10) {
                System.Windows.Forms.MessageBox.Show("InterSection Error");
            }
        }
    }
}
