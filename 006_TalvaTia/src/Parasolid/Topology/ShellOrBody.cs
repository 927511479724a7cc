/*
 * Holds either a body or a shell found at one index. Both pointers start as new empty objects
 * rather than null. Set fills only the pointer that matches the argument's exact runtime type name
 * and copies its Index. The Body and Shell int fields are not set by Set.
 */
using System;


namespace TalvaTia.Parasolid.Topology
{
    public class ShellOrBody
    {
        #region variables
        public int Index = 0;
        public int Body = 0;
        public int Shell = 0;

        public Body pBody = new Body();
        public Shell pShell = new Shell();
        #endregion

        #region methods
        public void Set(object obj)
        {
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Body") Set((Body)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Topology.Shell") Set((Shell)obj);
        }
        public void Set(Body obj)
        {
            Index = obj.Index;
            pBody = obj;
        }
        public void Set(Shell obj)
        {
            Index = obj.Index;
            pShell = obj;
        }
        #endregion
    }
}
