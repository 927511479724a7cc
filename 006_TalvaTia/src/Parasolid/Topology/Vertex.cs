/*
 * Vertex record parsed from one comma-separated line and then linked by scanning the DataList, not
 * by looking up each index. SetData walks the list once. It compares each object's runtime type
 * name with Fin, Vertex and Point and takes the objects whose Index matches the stored references,
 * stopping after four matches. SetFin performs only the fin part of that scan. AtGroup and Owner
 * are parsed but not resolved here, and ShelBody is left unset.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.Parasolid.Topology
{
    public class Vertex
    {
        #region variables
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int Fin = 0;
        public int Prev = 0;
        public int Next = 0;
        public int Point = 0;
        public double tolerance = 0.0;
        public int Owner = 0;
        #endregion
        #region pointers
        public Fin pFin;
        public Vertex pPrev;
        public Vertex pNext;
        public Geometry.Point pPoint;
        public ShellOrBody ShelBody;
        #endregion

        #region methods
        /// <summary>
        /// A line needs at least 11 fields, because position 10 holds the owner.
        /// </summary>
        public void Set(string str)
        {
            string[] arrStr = str.Split(',');
            Index = SYS.ClsValue.StrToInt(arrStr[2]);
            Id = SYS.ClsValue.StrToInt(arrStr[3]);
            AtGroup = SYS.ClsValue.StrToInt(arrStr[4]);
            Fin = SYS.ClsValue.StrToInt(arrStr[5]);
            Prev = SYS.ClsValue.StrToInt(arrStr[6]);
            Next = SYS.ClsValue.StrToInt(arrStr[7]);
            Point = SYS.ClsValue.StrToInt(arrStr[8]);
            // A "?" tolerance leaves the field at its current value, which is 0.0 on a new object.
            if(arrStr[9].Equals("?")){
            }
            else{
                tolerance = SYS.ClsValue.StrToDouble(arrStr[9]);
            }
            Owner = SYS.ClsValue.StrToInt(arrStr[10]);
        }
        public void SetFin(DataList dList)
        {
            foreach (object o in dList)
            {
                if (o.GetType().ToString() == "TalvaTia.Parasolid.Topology.Fin")
                {
                    Fin f = (Fin)o;
                    // Stops at the first fin whose Index matches. If none matches, pFin keeps its
                    // previous value.
                    if (f.Index == Fin)
                    {
                        pFin = f;
                        break;
                    }
                }
            }
        }
        public void SetData(DataList dList)
        {
            int counter = 0;
            foreach (object o in dList)
            {

                if (o.GetType().ToString() == "TalvaTia.Parasolid.Topology.Fin")
                {
                    Fin f = (Fin)o;
                    if (f.Index == Fin)
                    {
                        pFin = f;
                        counter++;
                    }
                }
                if (o.GetType().ToString() == "TalvaTia.Parasolid.Topology.Vertex")
                {
                    Vertex v = (Vertex)o;
                    // These checks are separate, not else branches. If Prev and Next name the same
                    // index, one vertex fills both pointers and adds two to the counter.
                    if (v.Index == Prev)
                    {
                        pPrev = v;
                        counter++;
                    }
                    if (v.Index == Next)
                    {
                        pNext = v;
                        counter++;
                    }
                }

                if (o.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Point")
                {
                    TalvaTia.Parasolid.Geometry.Point p = (TalvaTia.Parasolid.Geometry.Point)o;
                    if (p.Index == Point)
                    {
                        pPoint = p;
                        counter++;
                    }
                }

                // Four matches covers the fin, both neighbours and the point, so the rest of the
                // list is skipped.
                if (counter >= 4)
                {
                    break;
                }
            }
            // A zero neighbour counts as satisfied. For example, with Prev 0 and Next 7, and the
            // fin, vertex 7 and point all found, the loop counts 3 and this line brings it to 4.
            if (Prev == 0) counter++;
            if (Next == 0) counter++;

            if (counter < 4)
            {
                MessageBox.Show("Vertex Error");
            }
        }
        #endregion
    }
}
