/*
 * Loop record. Set reads positions 2 to 7 of one comma-separated line into references. SetData,
 * called after Set, resolves the four nonzero references through the DataList. A slot counts when
 * it is zero or found, and a message box shows if fewer than four count.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Topology
{
    public class Loop
    {
        #region variables
        public int Index = 0;
        public int Id = 0;
        public int Group = 0;
        public int Fin = 0;
        public int Face = 0;
        public int Next = 0;
        #endregion
        #region pointers
        public SchemaDefinition.AttribGroupU pGroup;
        public Fin pFin;
        public Face pFace;
        public Loop pLoop;
        #endregion

        #region methods
        /// <summary>
        /// Reads positions 2 to 7, so a line needs at least 8 fields.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Id = SYS.ClsValue.StrToInt(arrStr[3]);
            Group = SYS.ClsValue.StrToInt(arrStr[4]);
            Fin = SYS.ClsValue.StrToInt(arrStr[5]);
            Face = SYS.ClsValue.StrToInt(arrStr[6]);
            Next = SYS.ClsValue.StrToInt(arrStr[7]);
        }
        public void SetData(DataList dList)
        {
            int counter = 0;
            #region LOOP
            if (Group == 0)
            {
                counter++;
            }
            else
            {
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

            if (Face == 0)
            {
                counter++;
            }
            else
            {
                pFace = (Face)dList.GetData(Face);
                if (pFace != null) counter++;
            }

            if (Next == 0)
            {
                counter++;
            }
            else
            {
                // The next loop is stored in pLoop. The explicit cast throws if the index names an
                // object of another type.
                pLoop = (Loop)dList.GetData(Next);
                if (pLoop != null) counter++;
            }
            #endregion
            // For example, with Group 0, Fin found, Face missing and Next 0, the count is 3 and
            // the message shows.
            if (counter < 4)
            {
                MessageBox.Show("Loop Error");
            }
        }
        #endregion
    }
}
