/*
 * Wraps the owner of a surface, which can be a face, body, assembly or world. Set(object) matches
 * the runtime type's full name against four Topology type names and calls the typed overload.
 */
using TalvaTia.Parasolid.Topology;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid.SchemaDefinition
{
    public class SurfaceOwnerU
    {
        public Face pFace = null;
        public Body pBody = null;
        public Assembly pAssembly = null;
        public World pWorld = null;
        public int Index = 0;
        /// <summary>
        /// An object of any other type, or a subclass, changes nothing. A null argument throws
        /// NullReferenceException at GetType.
        /// </summary>
        public void Set(object obj)
        {
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Face")
                Set((Face)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Body")
                Set((Body)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Assembly")
                Set((Assembly)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.World")
                Set((World)obj);

        }
        /// <summary>
        /// Each overload copies Index from the owner and fills only its own field; the other fields
        /// are left as they were.
        /// </summary>
        public void Set(Face obj)
        {
            Index = obj.Index;
            pFace = obj;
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
