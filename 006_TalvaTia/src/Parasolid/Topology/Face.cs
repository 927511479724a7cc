/*
 * Face record built from one comma-separated line. Set parses positions 2 to 16 into reference
 * fields and a raw sense string. SetData, which needs those fields and so must run after Set,
 * turns each nonzero reference into a pointer via the DataList. Zero means no link. Each of the
 * eleven slots adds one to a counter when it is zero or resolved, and a message box reports any
 * shortfall. The group and the surface take their own lookup paths, unlike the plain casts used
 * for the other slots.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Topology
{
    public class Face
    {
        #region variables
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public double tolerance = 0.0;
        public int Next = 0;
        public int Prev = 0;
        public int Loop = 0;
        public int Shell = 0;
        public int Surface = 0;
        public string Sence = "";
        public int NtSurface = 0;
        public int PrSurface = 0;
        public int NtFront = 0;
        public int PrFront = 0;
        public int FrontShell = 0;
        #endregion
        #region pointers
        public SchemaDefinition.AttribGroupU pGroup;
        public Face pNext;
        public Face pPrev;
        public Loop pLoop;
        public Shell pShell;
        public Geometry.SurfaceU pSurface;
        public Face pNextOnSurface;
        public Face pPrevOnSurface;
        public Face pNextFront;
        public Face pPrevFront;
        public Shell pFrontShell;
        #endregion

        #region methods
        /// <summary>
        /// Positions 2 to 16 are read, so a line needs at least 17 fields. Positions 0 and 1 are
        /// ignored.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Id = SYS.ClsValue.StrToInt(arrStr[3]);
            Group = SYS.ClsValue.StrToInt(arrStr[4]);
            // A "?" tolerance is not parsed, so the field keeps its current value, which is 0.0 on
            // a new object.
            if(!(arrStr[5].Equals("?"))){
                tolerance = SYS.ClsValue.StrToDouble(arrStr[5]);
            }
            Next = SYS.ClsValue.StrToInt(arrStr[6]);
            Prev = SYS.ClsValue.StrToInt(arrStr[7]);
            Loop = SYS.ClsValue.StrToInt(arrStr[8]);
            Shell = SYS.ClsValue.StrToInt(arrStr[9]);
            Surface = SYS.ClsValue.StrToInt(arrStr[10]);
            // The sense token is stored as the raw string, whereas Fin maps its sense token to a
            // char.
            Sence = arrStr[11];
            NtSurface = SYS.ClsValue.StrToInt(arrStr[12]);
            PrSurface = SYS.ClsValue.StrToInt(arrStr[13]);
            NtFront = SYS.ClsValue.StrToInt(arrStr[14]);
            PrFront = SYS.ClsValue.StrToInt(arrStr[15]);
            FrontShell = SYS.ClsValue.StrToInt(arrStr[16]);
        }
        public void SetData(DataList dList)
        {
            int counter = 0;
            #region FACE
            if (Group == 0)
            {
                counter++;
            }
            else
            {

                // The group is fetched with GetDataAttributeGroup rather than a cast. A miss shows
                // its own message here, and then the overall check at the end shows a second one.
                pGroup = dList.GetDataAttributeGroup(Group);
                if (pGroup != null)
                {
                    counter++;
                }
                else
                {
                    MessageBox.Show("Face AtGroup Null");
                }
            }

            if (Next == 0)
            {
                counter++;
            }
            else
            {
                // Each face link is cast explicitly, so an index that names an object of another
                // type throws InvalidCastException instead of counting as a miss.
                pNext = (Face)dList.GetData(Next);
                if (pNext != null) counter++;
            }

            if (Prev == 0)
            {
                counter++;
            }
            else
            {
                pPrev = (Face)dList.GetData(Prev);
                if (pPrev != null) counter++;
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

            if (Shell == 0)
            {
                counter++;
            }
            else
            {
                pShell = (Shell)dList.GetData(Shell);
                if (pShell != null) counter++;
            }

            if (Surface == 0)
            {
                counter++;
            }
            else
            {
                // The surface object is not cast. It is passed to a new SurfaceU through its
                // object-typed Set, so the type of the lookup result decides what SurfaceU holds.
                object o = dList.GetData(Surface);
                Geometry.SurfaceU su = new Geometry.SurfaceU();
                su.Set(o);
                pSurface = su;
                if (pSurface != null) counter++;
            }

            if (NtSurface == 0)
            {
                counter++;
            }
            else
            {
                pNextOnSurface = (Face)dList.GetData(NtSurface);
                if (pNextOnSurface != null) counter++;
            }

            if (PrSurface == 0)
            {
                counter++;
            }
            else
            {
                pPrevOnSurface = (Face)dList.GetData(PrSurface);
                if (pPrevOnSurface != null) counter++;
            }

            if (NtFront == 0)
            {
                counter++;
            }
            else
            {
                pNextFront = (Face)dList.GetData(NtFront);
                if (pNextFront != null) counter++;
            }

            if (PrFront == 0)
            {
                counter++;
            }
            else
            {
                pPrevFront = (Face)dList.GetData(PrFront);
                if (pPrevFront != null) counter++;
            }

            if (FrontShell == 0)
            {
                counter++;
            }
            else
            {
                pFrontShell = (Shell)dList.GetData(FrontShell);
                if (pFrontShell != null) counter++;
            }
            #endregion

            // Eleven slots are checked, and each failed lookup lowers the count by one. For
            // example, a single missing Loop gives 10 and shows the message.
            if (counter < 11)
            {
                MessageBox.Show("Face Error");
            }
        }
        #endregion
    }
}
