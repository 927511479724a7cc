/*
 * Holds a NURBS curve header: degree, vertex and knot counts, knot type, the periodic, closed and
 * rational flags and a form code. It also holds the indices of the vertex, knot multiplicity and
 * knot value records. Set reads fields 2 to 14 by position. SetData then resolves the three
 * indices into BSplineVertices, KnotMult and KnotSet objects and reports any that could not be
 * found.
 */
using System;
namespace TalvaTia.Parasolid.Geometry
{
    public class NurbsCurve
    {
        public int Index = 0;
        public int degree = 0;
        public int nVertices = 0;
        public int VertexDim = 0;
        public int nKonts = 0;
        public int KnotType = 0;
        /// <summary>
        /// These flags start as 'T', and Set changes a flag to 'F' only when its field is exactly
        /// "F".
        /// </summary>
        public char Periodic = 'T';
        public char Closed = 'T';
        public char Rational = 'T';
        public int CurveForm = 0;
        public int BsVertices = 0; public BSplineVertices pBsplineVertices;
        public int KMult = 0; public KnotMult pKnotMult;
        public int KSet = 0; public KnotSet pKnotSet;
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            Index = SYS.ClsValue.StrToInt(Dat[2]);
            degree = SYS.ClsValue.StrToInt(Dat[3]);
            nVertices = SYS.ClsValue.StrToInt(Dat[4]);
            VertexDim = SYS.ClsValue.StrToInt(Dat[5]);
            nKonts = SYS.ClsValue.StrToInt(Dat[6]);
            KnotType = SYS.ClsValue.StrToInt(Dat[7]);
            if(Dat[8].Equals("F")) Periodic = 'F';
            if(Dat[9].Equals("F")) Closed = 'F';
            if(Dat[10].Equals("F")) Rational = 'F';
            CurveForm = SYS.ClsValue.StrToInt(Dat[11]);

            BsVertices = SYS.ClsValue.StrToInt(Dat[12]);
            KMult = SYS.ClsValue.StrToInt(Dat[13]);
            KSet = SYS.ClsValue.StrToInt(Dat[14]);
        }
        public void SetData(DataList dList)
        {
            // j counts the three links that are absent or found. A count below 3 shows the error
            // message, and the links that were found stay set.
            int j = 0;
            if(BsVertices == 0) {
                ++j;
            }else{
                // The casts throw InvalidCastException if the indexed record has another type.
                pBsplineVertices =(BSplineVertices) dList.GetData(BsVertices);
                if (pBsplineVertices != null)
                    ++j;
            }
            if(KMult == 0) {
                ++j;
            }else{
                pKnotMult = (KnotMult)dList.GetData(KMult);
                if (pKnotMult != null)
                    ++j;
            }
            if(KSet == 0) {
                ++j;
            }else{
                pKnotSet = (KnotSet)dList.GetData(KSet);
                if (pKnotSet != null)
                    ++j;
            }
            if (j < 3) {
                System.Windows.Forms.MessageBox.Show("NurbsCurve Error");
            }
        }
    }
}
