/*
 * Wraps one curve object of any of eight concrete types, storing it in the matching typed field
 * and copying its Index. Set(object) picks the overload by comparing the runtime type's full name
 * as a string.
 */
namespace TalvaTia.Parasolid.Geometry
{
    public class CurveU
    {
        public int Index = 0;
        public Line pLine = null;
        public Circle pCircle = null;
        public Ellipse pEllipse = null;
        public InterSection pIntersection = null;
        public TrimmedCurve pTrimmedCurve = null;
        public PeCurve pPeCurve = null;
        public BCurve pBCurve = null;
        public SpCurve pSpCurve = null;

        /// <summary>
        /// Only an exact type name matches, so a subclass of a listed type falls through and
        /// changes nothing. A null argument throws NullReferenceException at GetType. At most one
        /// comparison can succeed on a given call.
        /// </summary>
        public void Set(object obj)
        {
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Line")
                Set((Line)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Circle")
                Set((Circle)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.Ellipse")
                Set((Ellipse)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.InterSection")
                Set((InterSection)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.TrimmedCurve")
                Set((TrimmedCurve)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.PeCurve")
                Set((PeCurve)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.BCurve")
                Set((BCurve)obj);
            if (obj.GetType().ToString() == "TalvaTia.Parasolid.Geometry.SpCurve")
                Set((SpCurve)obj);
        }

        /// <summary>
        /// Each overload sets only its own field and leaves the others untouched. If Set is called
        /// again with another type, both references are kept, and Index reflects the last call.
        /// </summary>
        public void Set(Line obj)
        {
            Index = obj.Index;
            pLine = obj;
        }
        public void Set(Circle obj)
        {
            Index = obj.Index;
            pCircle = obj;
        }
        public void Set(Ellipse obj)
        {
            Index = obj.Index;
            pEllipse = obj;
        }
        public void Set(InterSection obj)
        {
            Index = obj.Index;
            pIntersection = obj;
        }
        public void Set(TrimmedCurve obj)
        {
            Index = obj.Index;
            pTrimmedCurve = obj;
        }
        public void Set(PeCurve obj)
        {
            Index = obj.Index;
            pPeCurve = obj;
        }
        public void Set(BCurve obj)
        {
            Index = obj.Index;
            pBCurve = obj;
        }
        public void Set(SpCurve obj)
        {
            Index = obj.Index;
            pSpCurve = obj;
        }
    }
}
