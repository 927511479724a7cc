/*
 * Holds body and assembly references and their pointers, with no parsing or resolving of its own.
 */
using System;

namespace TalvaTia.Parasolid.Topology
{
    public class Part
    {
        #region variables
        public int Index = 0;
        public int Body = 0;
        public int Assembly = 0;
        #endregion
        #region pointers
        public Body pBody;
        public Assembly pAssembly;
        #endregion
    }
}
