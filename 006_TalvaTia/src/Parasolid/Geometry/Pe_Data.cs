using System;

namespace TalvaTia.Parasolid.Geometry
{
    /// <summary>
    /// Pairs an external and an internal part with an index; both parts are null until assigned.
    /// </summary>
    public class PeData
    {
        public ExtPeData External;

        public IntPeData Internal;

        public int Index = 0;
        
        public PeData()
        {
        }
    }

    public class PeIntGeom
    {
        /// <summary>
        /// Surface and curve both start null; this class never sets them.
        /// </summary>
        public SurfaceU pSurface;
        public CurveU pCurve;
        public int Index = 0;

        public PeIntGeom()
        {
        }
    }
}
