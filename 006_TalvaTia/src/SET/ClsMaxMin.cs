/*
 * Tracks an axis-aligned 3D bounding box as two corner points, grown to cover each point or box
 * passed in. Max and Min start as default ClsXYZ values, so the box should be seeded with Set
 * first. Otherwise it also covers that default point.
 */
using TalvaTia.Fig;

namespace TalvaTia.SET
{
    /// <summary>
    /// Bounding box of figures: Max and Min corners, widened point by point.
    /// </summary>
    public class ClsMaxMin
    {
        public ClsXYZ Max = new ClsXYZ();
        public ClsXYZ Min = new ClsXYZ();

        public void Set(ClsXYZ pp)
        {
            Max.Set(pp);
            Min.Set(pp);
        }

        public void Set(ClsMaxMin obj)
        {
            Max.Set(obj.Max);
            Min.Set(obj.Min);
        }

        public void SetMax(ClsXYZ pp)
        {
            Max.Set(pp);
        }

        public void SetMin(ClsXYZ pp)
        {
            Min.Set(pp);
        }

        /// <summary>pp が入るように広げる</summary>
        public void ChkMaxMin(ClsXYZ pp)
        {
            if (pp.x > Max.x) Max.x = pp.x;
            if (pp.y > Max.y) Max.y = pp.y;
            if (pp.z > Max.z) Max.z = pp.z;
            if (pp.x < Min.x) Min.x = pp.x;
            if (pp.y < Min.y) Min.y = pp.y;
            if (pp.z < Min.z) Min.z = pp.z;
        }

        /// <summary>obj の範囲が入るように広げる</summary>
        public void ChkMaxMin(ClsMaxMin obj)
        {
            // Growing by the other box's two corners is enough, because every point inside that
            // box lies between them on each axis.
            ChkMaxMin(obj.Max);
            ChkMaxMin(obj.Min);
        }

        /// <summary>sp と ep を対角とする範囲にする</summary>
        public ClsMaxMin ChkMaxMin(ClsXYZ sp, ClsXYZ ep)
        {
            Set(sp);
            ChkMaxMin(ep);
            return this;
        }

        /// <summary>obj の範囲がこの範囲からはみ出せば 1、内に収まれば 0 (XY)</summary>
        public int Chk(ClsMaxMin obj)
        {
            // Only x and y are compared, so a box that sticks out only in z still gives 0. With
            // Min (0,0) and Max (10,10), an obj with Max (12,5) gives 1.
            if (obj.Min.x < Min.x || obj.Min.y < Min.y) return 1;
            if (obj.Max.x > Max.x || obj.Max.y > Max.y) return 1;
            return 0;
        }
    }
}
