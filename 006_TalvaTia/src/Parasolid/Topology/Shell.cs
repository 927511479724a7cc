/*
 * Shell record. Set parses positions 2 to 11 of one comma-separated line into references. SetData
 * must follow Set; it resolves each of the eight nonzero references through the DataList with an
 * explicit cast. Zero means no link. Every zero or resolved slot adds one to a counter, and a
 * message box shows when any slot fails.
 */
using System;
using System.Windows.Forms;
namespace TalvaTia.Parasolid.Topology
{
    public class Shell
    {
        #region variables
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int Body = 0;
        public int Next = 0;
        public int Face = 0;
        public int Edge = 0;
        public int Vertex = 0;
        public int Region = 0;
        public int FrFace = 0;
        #endregion
        #region pointers
        public SchemaDefinition.AttribGroupU pAtGroup;
        public Body pBody;
        public Shell pNext;
        public Face pFace;
        public Edge pEdge;
        public Vertex pVertex;
        public Region pRegion;
        public Face pFrontFace;
        #endregion

        #region methods
        /// <summary>
        /// Reads up to position 11, so a line needs at least 12 fields.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Id = SYS.ClsValue.StrToInt(arrStr[3]);
            AtGroup = SYS.ClsValue.StrToInt(arrStr[4]);
            Body = SYS.ClsValue.StrToInt(arrStr[5]);
            Next = SYS.ClsValue.StrToInt(arrStr[6]);
            Face = SYS.ClsValue.StrToInt(arrStr[7]);
            Edge = SYS.ClsValue.StrToInt(arrStr[8]);
            Vertex = SYS.ClsValue.StrToInt(arrStr[9]);
            Region = SYS.ClsValue.StrToInt(arrStr[10]);
            FrFace = SYS.ClsValue.StrToInt(arrStr[11]);
        }
        public void SetData(DataList dList)
        {
            int counter = 0;
            #region Shell
            if (AtGroup == 0)
            {
                counter++;
            }
            else
            {
                // AtGroup is resolved by casting GetData's result to AttribGroupU, whereas Face
                // uses GetDataAttributeGroup.
                pAtGroup = (SchemaDefinition.AttribGroupU)dList.GetData(AtGroup);
                if (pAtGroup != null) counter++;
            }

            if (Body == 0)
            {
                counter++;
            }
            else
            {
                pBody = (Body)dList.GetData(Body);
                if (pBody != null) counter++;
            }

            if (Next == 0)
            {
                counter++;
            }
            else
            {
                pNext = (Shell)dList.GetData(Next);
                if (pNext != null) counter++;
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

            if (Edge == 0)
            {
                counter++;
            }
            else
            {
                pEdge = (Edge)dList.GetData(Edge);
                if (pEdge != null) counter++;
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
            if (Region == 0)
            {
                counter++;
            }
            else
            {
                pRegion = (Region)dList.GetData(Region);
                if (pRegion != null) counter++;
            }
            if (FrFace == 0)
            {
                counter++;
            }
            else
            {
                // FrFace fills pFrontFace. A miss here counts the same as any other slot.
                pFrontFace = (Face)dList.GetData(FrFace);
                if (pFrontFace != null) counter++;
            }
            #endregion
            // Eight slots are checked. For example, with Region and Vertex both missing the count
            // is 6 and the message shows.
            if (counter < 8)
            {
                MessageBox.Show("Shell Error");
            }
        }
        #endregion
    }
}
