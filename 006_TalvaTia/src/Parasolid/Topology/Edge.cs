/*
 * Edge record built from one comma-separated line. Set parses the numeric reference fields.
 * SetData uses those fields, so it must run after Set, and it resolves each nonzero reference
 * through the DataList into a typed pointer. A reference of zero means no link and leaves its
 * pointer null. Each of the eight reference slots adds one to a counter when it is either zero or
 * resolved, and a message box appears if any slot fails to resolve.
 */
using System;
using System.Windows.Forms;


namespace TalvaTia.Parasolid.Topology
{
    public class Edge
    {
        #region variables
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public double tolerance = 0.0;
        public int Fin = 0;
        public int Next = 0;
        public int Prev = 0;
        public int Curve = 0;
        public int NextC = 0;
        public int PrevC = 0;
        public int Owner = 0;
        #endregion
        #region pointers
        public SchemaDefinition.AttribGroupU pGroup;
        public Fin pFin;
        public Edge pNext;
        public Edge pPrev;
        public Geometry.CurveU pCurve;
        public Edge pNextC;
        public Edge pPrevC;
        public ShellOrBody pOwner;
        #endregion
        #region methods
        /// <summary>
        /// Fields are read from position 2 onward, so positions 0 and 1 are not used here. A line
        /// with fewer than 13 fields throws IndexOutOfRangeException.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Id = SYS.ClsValue.StrToInt(arrStr[3]);
            Group = SYS.ClsValue.StrToInt(arrStr[4]);
            // A tolerance of "?" skips parsing and keeps the current value, which is 0.0 on a new
            // object.
            if(!(arrStr[5].Equals("?"))){
                tolerance = SYS.ClsValue.StrToDouble(arrStr[5]);
            }
            Fin = SYS.ClsValue.StrToInt(arrStr[6]);
            Next = SYS.ClsValue.StrToInt(arrStr[7]);
            Prev = SYS.ClsValue.StrToInt(arrStr[8]);
            Curve = SYS.ClsValue.StrToInt(arrStr[9]);
            NextC = SYS.ClsValue.StrToInt(arrStr[10]);
            PrevC = SYS.ClsValue.StrToInt(arrStr[11]);
            Owner = SYS.ClsValue.StrToInt(arrStr[12]);
        }
        public void SetData(DataList dList)
        {
            int counter = 0;
            #region EDGE
            if (Group == 0)
            {
                counter++;
            }
            else
            {
                // The explicit cast throws InvalidCastException if GetData returns a non-null
                // object of another type. Only a null result counts as a failed slot.
                pGroup = (SchemaDefinition.AttribGroupU)dList.GetData(Group);
                if (pGroup != null) counter++;
            }
            if (Fin == 0)
            {
                counter++;
            }
            else
            {
                pFin = (Fin)dList.GetData(Fin);
                if (pFin != null) counter++;
            }
            if (Next == 0)
            {
                counter++;
            }
            else
            {
                pNext = (Edge)dList.GetData(Next);
                if (pNext != null) counter++;
            }
            if (Prev == 0)
            {
                counter++;
            }
            else
            {
                pPrev = (Edge)dList.GetData(Prev);
                if (pPrev != null) counter++;
            }
            if (Curve == 0)
            {
                counter++;
            }
            else
            {
                // The curve is fetched with GetDataCurveU rather than with GetData and a cast, so
                // the DataList returns the CurveU type directly.
                pCurve = dList.GetDataCurveU(Curve);
                if (pCurve != null) counter++;
            }
            if (NextC == 0)
            {
                counter++;
            }
            else
            {
                pNextC = (Edge)dList.GetData(NextC);
                if (pNextC != null) counter++;
            }
            if (PrevC == 0)
            {
                counter++;
            }
            else
            {
                pPrevC = (Edge)dList.GetData(PrevC);
                if (pPrevC != null) counter++;
            }

            if (Owner == 0)
            {
                counter++;
            }
            else
            {
                // The owner can be a body or a shell, so the object found is handed to a new
                // ShellOrBody. Its Set fills the matching pointer by runtime type name.
                object o = dList.GetData(Owner);
                ShellOrBody sb = new ShellOrBody();
                sb.Set(o);
                pOwner = sb;

                if (pOwner != null) counter++;
            }

            #endregion

            // Eight slots are checked, so 8 means every reference was zero or found. For example,
            // a Fin of 5 that GetData cannot find leaves counter at 7 and shows the message.
            // Resolution goes on past a failure, so the other pointers are still filled.
            if (counter < 8)
            {
                MessageBox.Show("Edge Error");
            }
        }
        #endregion
    }
}
