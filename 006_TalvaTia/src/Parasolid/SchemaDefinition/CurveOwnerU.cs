/*
 * Wraps the owner of a curve, which can be an edge, fin, body, assembly or world. It stores the
 * owner in the matching field and copies its Index. Set(object) chooses among the typed overloads
 * by comparing full type names as strings.
 */
using TalvaTia.Parasolid.Topology;
using TalvaTia.Parasolid.Geometry;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.SchemaDefinition
{
    public class CurveOwnerU
    {
        public Edge pEdge = null;
        public Fin pFin = null;
        public Body pBody = null;
        public Assembly pAssembly = null;
        public World pWorld = null;
        public int Index = 0;
        /// <summary>
        /// Does not parse the string; it only shows a modal message box and leaves every field
        /// unchanged.
        /// </summary>
        public void Set(string str)
        {
            MessageBox.Show("Set Function not enough CurveOwner");
        }
        /// <summary>
        /// Only exact type names in the Topology namespace match. Any other type leaves the object
        /// unchanged, and a null argument throws NullReferenceException at GetType.
        /// </summary>
        public void Set(object obj)
        {
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Edge")
                Set((Edge)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Fin")
                Set((Fin)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Body")
                Set((Body)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Assembly")
                Set((Assembly)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.World")
                Set((World)obj);
        }
        /// <summary>
        /// Each overload sets just its own field, so repeated calls with different types keep every
        /// reference they set, and Index holds the last one.
        /// </summary>
        public void Set(Edge obj)
        {
            Index = obj.Index;
            pEdge = obj;
        }
        public void Set(Fin obj)
        {
            Index = obj.Index;
            pFin = obj;
        }
        public void Set(Body obj)
        {
            Index = obj.Index;
            pBody = obj;
        }
        public void Set(Assembly obj)
        {
            Index = obj.Index;
            pAssembly = obj;
        }
        public void Set(World obj)
        {
            Index = obj.Index;
            pWorld = obj;
        }
    }
}
