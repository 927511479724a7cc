/*
 * Holds the link fields of a generic surface record: integer indexes, matching reference fields
 * that start as null, and a sense that defaults to '+'.
 */
using TalvaTia.Parasolid.SchemaDefinition;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.Geometry
{
    public class AnySurf
    {
        public int Index = 0;
        public int Id = 0;
        public int AtGroup = 0;
        public int Owner = 0;
        public int Next = 0;
        public int Prev = 0;
        public int GeOwner = 0;
        public char Sence = '+';
        public AttribGroupU pAtGroup = null;
        public SurfaceOwnerU pOwner = null;
        public SurfaceU pNext = null;
        public SurfaceU pPrev = null;
        public GeometricOwner pGeOwner = null;
        /// <summary>
        /// Does not parse its argument; it only shows a modal message box, so every field keeps its
        /// default.
        /// </summary>
        public void Set(string str)
        {
            MessageBox.Show("Set Function not enough AnySurf");
        }    
    }
}
