/*
 * Fin record built from one comma-separated line. Set parses positions 2 to 11 as references and
 * position 12 as the sense. SetData must follow Set; it resolves each nonzero reference through
 * the DataList into a pointer and leaves zero references null. Each of the nine slots adds one to
 * a counter when it is zero or resolved, and a message box appears if the total falls short.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Topology
{
    public class Fin
    {
        #region variables
        public int Index = 0;
        public int Group = 0;
        public int Loop = 0;
        public int Foward = 0;
        public int Backword = 0;
        public int Vertex = 0;
        public int Other = 0;
        public int Edge = 0;
        public int Curve = 0;
        public int NxtatVx = 0;
        public char Sense = '+';
        #endregion
        #region pointers
        public SchemaDefinition.AttribGroupU pGroup;
        public Loop pLoop;
        public Fin pForwd;
        public Fin pBack;
        public Vertex pVertex;
        public Fin pOther;
        public Edge pEdge;
        public Geometry.CurveU pCurve;
        public Fin pNext;
        #endregion
        #region methods
        /// <summary>
        /// A line needs at least 13 fields, because position 12 holds the sense.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Group = SYS.ClsValue.StrToInt(arrStr[3]);
            Loop = SYS.ClsValue.StrToInt(arrStr[4]);
            Foward = SYS.ClsValue.StrToInt(arrStr[5]);
            Backword = SYS.ClsValue.StrToInt(arrStr[6]);
            Vertex = SYS.ClsValue.StrToInt(arrStr[7]);
            Other = SYS.ClsValue.StrToInt(arrStr[8]);
            Edge = SYS.ClsValue.StrToInt(arrStr[9]);
            Curve = SYS.ClsValue.StrToInt(arrStr[10]);
            NxtatVx = SYS.ClsValue.StrToInt(arrStr[11]);
            // Sense starts as '+' and becomes '-' only when the token is exactly "-". Any other
            // token leaves the current value, so a reused object keeps an earlier '-'.
            if (arrStr[12].Equals("-")) Sense = '-';
        }
        public void SetData(DataList dList)
        {
            int counter = 0;

            #region Fin
            if (Group == 0)
            {
                counter++;
            }
            else
            {
                pGroup = (SchemaDefinition.AttribGroupU)dList.GetData(Group);
                if (pGroup != null) counter++;
            }

            if (Loop == 0)
            {
                counter++;
            }
            else
            {
                pLoop = (Loop)dList.GetData(Loop);
                if (pLoop != null) counter++;
            }

            if (Foward == 0)
            {
                counter++;
            }
            else
            {
                // Foward and Backword fill pForwd and pBack. Like the other casts here, this
                // throws if the index names an object of another type.
                pForwd = (Fin)dList.GetData(Foward);
                if (pForwd != null) counter++;
            }

            if (Backword == 0)
            {
                counter++;
            }
            else
            {
                pBack = (Fin)dList.GetData(Backword);
                if (pBack != null) counter++;
            }

            if (Vertex == 0)
            {
                counter++;
            }
            else
            {
                pVertex = (Vertex)dList.GetData(Vertex);
                if (pVertex != null) counter++;
            }

            if (Other == 0)
            {
                counter++;
            }
            else
            {
                pOther = (Fin)dList.GetData(Other);
                if (pOther != null) counter++;
            }

            if (Edge == 0)
            {
                counter++;
            }
            else
            {
                pEdge = (Edge)dList.GetData(Edge);
                if (pEdge != null) counter++;
            }

            if (Curve == 0)
            {
                counter++;
            }
            else
            {
                // The curve comes through GetDataCurveU, the same path Edge uses, rather than
                // through a cast.
                pCurve = dList.GetDataCurveU(Curve);
                if (pCurve != null) counter++;
            }

            if (NxtatVx == 0)
            {
                counter++;
            }
            else
            {
                // The NxtatVx reference is stored in pNext, a field whose name does not match it.
                pNext = (Fin)dList.GetData(NxtatVx);
                if (pNext != null) counter++;
            }

            #endregion

            // Nine slots are checked. For example, a fin whose Edge and Other both fail to resolve
            // ends at 7 and shows the message.
            if (counter < 9)
            {
                MessageBox.Show("Fin Error");
            }
        }
        #endregion
    }
}
