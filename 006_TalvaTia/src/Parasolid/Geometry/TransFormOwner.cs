/*
 * Holds Instance and World owner references together with an integer Index.
 */
using System;

namespace TalvaTia.Parasolid.Geometry
{
    public class TransFormOwner
    {
        public TalvaTia.Parasolid.Topology.Instance pInstance;
        public TalvaTia.Parasolid.Topology.World pWorld;
        public int Index = 0;
    }
}
