/*
 * Holds the link fields of a generic curve record: integer indexes for its attribute group, owner,
 * neighbours and geometric owner, with matching reference fields that start as null, plus a sense
 * that defaults to '+'.
 */
using TalvaTia.Parasolid.SchemaDefinition;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.Geometry
{
    public class AnyCurve
    {
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeoOwner = 0;
        public char Sense = '+';
        public AttribGroupU pAtGroup = null;
        public CurveOwnerU pOwner = null;
        public CurveU pNext = null;
        public CurveU pPrev = null;
        public GeometricOwner pGeoOwner = null;

        /// <summary>
        /// Does not parse its argument; it only shows a modal message box, so every field keeps its
        /// default value.
        /// </summary>
        public void Set(string str)
        {
            MessageBox.Show("Set Function not enough Geometry");

        }
    }
}
