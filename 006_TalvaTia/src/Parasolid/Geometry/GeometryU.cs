/*
 * Wraps one of four geometry kinds (surface, curve, point or transform) so callers can hold any of
 * them behind one type, copying the wrapped object's Index.
 */
using System;
namespace TalvaTia.Parasolid.Geometry
{
    public class GeometryU
    {
        public int Index = 0;
        public int SurfaceA = 0; public SurfaceU pSurface;
        public int CurveA = 0; public CurveU pCurve;
        public int PointA = 0; public Point pPoint;
        public int TransformA = 0; public TransForm pTransform;
        public void Set(string str)
        {
            System.Windows.Forms.MessageBox.Show("Set Function not enough Geometry");
        }
        /// <summary>
        /// Dispatches on the full runtime type name. An object of any other type, including a
        /// subclass, matches no branch and leaves the instance unchanged; a null obj throws on
        /// GetType.
        /// </summary>
        public void Set(object obj)
        {
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.SurfaceU")
                Set((SurfaceU)obj);
            if(obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.CurveU")
                Set((CurveU)obj);
            if(obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Point")
                Set((Point)obj);
            if(obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.TransForm")
                Set((TransForm)obj);
        }
        /// <summary>
        /// Each typed overload copies Index and sets only its own reference, so after two calls
        /// both references are kept but Index comes from the last call.
        /// </summary>
        public void Set(SurfaceU obj)
        {
            this.Index = obj.Index;
            this.pSurface = obj;
        }
        public void Set(CurveU obj)
        {
            this.Index = obj.Index;
            this.pCurve = obj;
        }
        public void Set(Point obj)
        {
            this.Index = obj.Index;
            this.pPoint = obj;
        }
        public void Set(TransForm obj)
        {
            this.Index = obj.Index;
            this.pTransform = obj;
        }
    }
}
