/*
 * Holds a NURBS surface header with separate u and v settings: periodic and closed flags, degrees,
 * vertex and knot counts and knot types. It also holds a rational flag, a form code and a vertex
 * dimension. Set reads fields 2 to 22 by position. SetData resolves the vertex index and the u and
 * v knot multiplicity and knot value indices into BSplineVertices, KnotMult and KnotSet objects.
 * All five links must be absent or found, otherwise a message box reports the failure.
 */
using System;
namespace TalvaTia.Parasolid.Geometry
{
    public class NurbsSurf
    {
        public int Index = 0;
        /// <summary>
        /// The T/F flags start as 'T'. Set writes 'F' only for an exact "F" field and never resets
        /// a flag that is already 'F'.
        /// </summary>
        public char Uperiodic = 'T';
        public char Vperiodic = 'T';
        public int Udegree = 0;
        public int Vdegree = 0;
        public int NuVertices = 0;
        public int NvVertices = 0;
        public int UkontType = 0;
        public int VkontType = 0;
        public int NuKnots = 0;
        public int NvKnots = 0;
        public char Rational = 'T';
        public char Uclosed = 'T';
        public char Vclosed = 'T';
        public int SurfaceFrm = 0;
        public int VertexDim = 0;
        public int BSplineVt = 0; public BSplineVertices pBSplineVt;
        public int UknotMult = 0; public KnotMult pUKontMult;
        public int VknotMult = 0; public KnotMult pVKnotMult;
        public int Uknots = 0; public KnotSet pUKontSet;
        public int Vknots = 0; public KnotSet pVKontSet;
        /// <summary>
        /// Needs at least 23 fields; the flags sit at positions 3, 4 and 13 to 15, and the record
        /// indices sit at 18 to 22.
        /// </summary>
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            Index = SYS.ClsValue.StrToInt(Dat[2]);
            if(Dat[3].Equals("F")) Uperiodic = 'F';
            if(Dat[4].Equals("F")) Vperiodic = 'F';
            Udegree = SYS.ClsValue.StrToInt(Dat[5]);
            Vdegree = SYS.ClsValue.StrToInt(Dat[6]);
            NuVertices = SYS.ClsValue.StrToInt(Dat[7]);
            NvVertices = SYS.ClsValue.StrToInt(Dat[8]);
            UkontType = SYS.ClsValue.StrToInt(Dat[9]);
            VkontType = SYS.ClsValue.StrToInt(Dat[10]);
            NuKnots = SYS.ClsValue.StrToInt(Dat[11]);
            NvKnots = SYS.ClsValue.StrToInt(Dat[12]);
            if(Dat[13].Equals("F")) Rational = 'F';
            if(Dat[14].Equals("F")) Uclosed = 'F';
            if(Dat[15].Equals("F")) Vclosed = 'F';
            SurfaceFrm = SYS.ClsValue.StrToInt(Dat[16]);
            VertexDim = SYS.ClsValue.StrToInt(Dat[17]);

            BSplineVt = SYS.ClsValue.StrToInt(Dat[18]);
            UknotMult = SYS.ClsValue.StrToInt(Dat[19]);
            VknotMult = SYS.ClsValue.StrToInt(Dat[20]);
            Uknots = SYS.ClsValue.StrToInt(Dat[21]);
            Vknots = SYS.ClsValue.StrToInt(Dat[22]);
        }
        public void SetData(DataList dList)
        {
            // Each of the five links adds one to j when its index is 0 or its object is found. For
            // example, a missing Vknots record leaves j at 4 and shows the error.
            int j = 0;
            if(BSplineVt == 0) {
                ++j;
            }else{
                // Direct casts throw InvalidCastException if the record at that index has another
                // type.
                pBSplineVt = (BSplineVertices)dList.GetData(BSplineVt);
                if (pBSplineVt != null)
                    ++j;
            }
            if(UknotMult == 0) {
                ++j;
            }else{
                pUKontMult = (KnotMult)dList.GetData(UknotMult);
                if (pUKontMult != null)
                    ++j;
            }
            if(VknotMult == 0) {
                ++j;
            }else{
                pVKnotMult = (KnotMult)dList.GetData(VknotMult);
                if (pVKnotMult != null)
                    ++j;
            }
            if(Uknots == 0) {
                ++j;
            }else{
                pUKontSet = (KnotSet)dList.GetData(Uknots);
                if (pUKontSet != null)
                    ++j;
            }
            if(Vknots == 0) {
                ++j;
            }else{
                pVKontSet = (KnotSet)dList.GetData(Vknots);
                if (pVKontSet != null)
                    ++j;
            }
            if (j < 5) {
                System.Windows.Forms.MessageBox.Show("NurbsSurf Error");
            }
        }
    }
}
