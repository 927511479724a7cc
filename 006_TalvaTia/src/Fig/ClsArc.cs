/*
 * Represents a circular arc, or a full circle when the start and end points coincide, by its
 * center Cp, radius rr, start point Sp and end point Ep. The span always runs with increasing
 * angle from the angle of Sp to the angle of Ep, both measured around Cp; most methods derive
 * these two angles through getAngle(sp, ep). Constructors and the Set overloads build arcs from
 * points, angles or three points. The crsrl and crsrr methods intersect the full circle with a
 * line or another circle, and the chkOnline and GetCrs... filters then cut those results down to
 * the arc's own span. Trimming, offsetting, dividing and tolerance sampling are built on these.
 * Drawing goes through GDI+ Graphics, and the arc can be written to comma text, a binary stream,
 * IGES, DXF, HP-GL and NC word strings.
 */
using System;
using System.Linq;
using System.Drawing;
using System.Collections;
using System.Runtime.InteropServices;
using TalvaTia.SET;
using TalvaTia.SYS;
using TalvaTia.FigList;

namespace TalvaTia.Fig {
    /// <summary>
    /// Arc figure built on ClsFig. The inherited element Em holds figure type, color, layer, line
    /// type, line width and the delete state that nearly every method checks through Em.ChkDel
    /// before acting.
    /// </summary>
    public class ClsArc : ClsFig {
        /// <summary>
        /// SwStart and SwEnd are the selector values that SavePoint takes and that whichNearEdge
        /// returns. whichNearEdgeAng returns 1 or 2 instead, so the two sets of codes must not be
        /// mixed.
        /// </summary>
        public const int SwStart = 0;
        public const int SwEnd = 1;

        //---------------------------------------------
        // Windows API
        [DllImport("GDI32.dll")]
        public static extern uint Arc( IntPtr gdc,
            uint X1, uint Y1, uint X2, uint Y2, uint X3, uint Y3, uint X4, uint Y4 );

        /// <summary>
        /// Native GDI pen creation used by the device-context branch of drawSolidArc; the colour is
        /// passed as the ARGB integer of the figure colour.
        /// </summary>
        [DllImport("GDI32.dll")]
        public static extern uint CreatePen(
            uint Style, uint Width, uint crColor );

        /// <summary>
        /// Selects the pen created by CreatePen into the device context before DArc draws with it.
        /// </summary>
        [DllImport("GDI32.dll")]
        public static extern uint SelectObject(
            IntPtr gdc, uint obj );

        //-----------------------------------------
        private int ct;

        /// <summary>
        /// Draws an arc through native GDI. The bounding corners come from the center shifted by
        /// minus and plus half of rl, and the radial points lie at rl along the start and end
        /// angles. Those angles arrive in degrees and are converted to radians here, and every
        /// coordinate is truncated to uint as the GDI call requires.
        /// </summary>
        private uint DArc( IntPtr hDc,
            double cx, double cy, double rl,
            double Sang, double Eang ) {
            ClsXYZ Sp = new ClsXYZ( cx, cy, 0 );
            ClsXYZ P1 = new ClsXYZ( cx, cy, 0 );
            P1 = P1.minus( 0.5 * rl );
            ClsXYZ P2 = new ClsXYZ( cx, cy, 0 );
            P2 = P2.plus( 0.5 * rl );
            // Sp is reused here as the center copy, so ep and ep2 lie at distance rl from (cx, cy)
            // along the start and end directions.
            ClsXYZ ep = Sp.polarToRect( rl, Sang * Math.PI / 180 );
            ClsXYZ ep2 = Sp.polarToRect( rl, Eang * Math.PI / 180 );
            uint flg = ClsArc.Arc( hDc,
                (uint)P1.x, (uint)P1.y, (uint)P2.x, (uint)P2.y,
                (uint)ep.x, (uint)ep.y, (uint)ep2.x, (uint)ep2.y );
            return flg;
        }
        //

        public byte d3 = 0;             // 0=2D 1=3D
        /// <summary>
        /// Center of the circle that carries the arc. Angles throughout are taken from Cp with
        /// aTan3.
        /// </summary>
        public ClsXYZ Cp = new ClsXYZ();
        /// <summary>
        /// Start point of the span. With increasing angle the arc runs from here to Ep.
        /// </summary>
        public ClsXYZ Sp = new ClsXYZ();
        /// <summary>
        /// End point. When it lies on Sp (within the tolerance each method uses), the figure is
        /// treated as a full circle.
        /// </summary>
        public ClsXYZ Ep = new ClsXYZ();
        /// <summary>
        /// Radius. Some setters store it as given and others derive it from Cp and Sp. The 2D draw
        /// path ignores it and measures the display radius from Cp to Sp instead.
        /// </summary>
        public double rr = 0.0;
        /// <summary>
        /// Ch, Th and Fl are copied by Set(ClsArc) and the copy constructor and written by
        /// toString, Save and both Load methods. The geometry code in this file does not read them.
        /// </summary>
        public double Ch = 0.0;
        public double Th = 0.0;
        public bool Fl = false;
        /// <summary>
        /// LineType codes that drawDashArc compares with '&gt;'. Values above Dash add one short
        /// piece per period, and values above DashDot add a second.
        /// </summary>
        private const int Dash = 1;
        private const int DashDot = 2;
        private const int DashDotDot = 3;

        ///////////////////////////////////////////////////////////////////////////////
        // NC params
        public bool SwCrtOn = true;

        /// <summary>
        /// Dash length in display units. drawDashArc divides it by the display radius to turn it
        /// into an angle.
        /// </summary>
        private double DashLine = 20;
        /// <summary>
        /// Gap and dot length in display units, turned into an angle in the same way as DashLine.
        /// </summary>
        private double DotsLine = 5;

        //
        private static ClsAffine mAffine = new ClsAffine();

        /// <summary>
        /// Builds an empty arc whose element attributes come from the setting data.
        /// </summary>
        public ClsArc( ClsSetData SetData ) {
            Init( SetData );
        }

        /// <summary>
        /// Builds an empty arc with default element attributes.
        /// </summary>
        public ClsArc() {
            Init();
        }

        /// <summary>
        /// Each arithmetic operator copies the three points, applies the same ClsXYZ operator to
        /// each, and builds the result through ClsArc(cp, sp, ep). That constructor takes rr from
        /// the new Cp–Sp distance and moves Ep onto that radius. Em, Ch, Th and Fl of the operand
        /// are not carried to the result.
        /// </summary>
        public static ClsArc operator +( ClsArc a, double b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp += b;
            Sp += b;
            Ep += b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }
        public static ClsArc operator +( ClsArc a, ClsXYZ b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp += b;
            Sp += b;
            Ep += b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }
        public static ClsArc operator -( ClsArc a, double b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp -= b;
            Sp -= b;
            Ep -= b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }
        public static ClsArc operator -( ClsArc a, ClsXYZ b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp -= b;
            Sp -= b;
            Ep -= b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }
        /// <summary>
        /// Scaling by a number scales the radius as well, because rr is recomputed. For example, Cp
        /// (0,0) and Sp (10,0) times 2 give Cp (0,0), Sp (20,0) and rr 20.
        /// </summary>
        public static ClsArc operator *( ClsArc a, double b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp *= b;
            Sp *= b;
            Ep *= b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }
        /// <summary>
        /// With a ClsXYZ factor, rr is still taken from the transformed Cp–Sp distance, and Ep is
        /// then pulled onto that radius along its direction from Cp.
        /// </summary>
        public static ClsArc operator *( ClsArc a, ClsXYZ b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp *= b;
            Sp *= b;
            Ep *= b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }
        public static ClsArc operator /( ClsArc a, double b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp /= b;
            Sp /= b;
            Ep /= b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }
        public static ClsArc operator /( ClsArc a, ClsXYZ b ) {
            ClsXYZ Cp = new ClsXYZ( a.Cp );
            ClsXYZ Sp = new ClsXYZ( a.Sp );
            ClsXYZ Ep = new ClsXYZ( a.Ep );
            Cp /= b;
            Sp /= b;
            Ep /= b;
            ClsArc obj = new ClsArc( Cp, Sp, Ep );
            return obj;
        }

        /// <summary>
        /// The copy constructor assigns Cp, Sp and Ep by reference, so the copy shares its point
        /// objects with Dat. An in-place Set on one arc's point changes the other's, while
        /// assigning a new point with '=' affects only that arc.
        /// </summary>
        public ClsArc( ClsArc Dat ) {
            Init();
            Em = Dat.Em;
            Cp = Dat.Cp;
            Sp = Dat.Sp;
            Ep = Dat.Ep;
            rr = Dat.rr;
            Ch = Dat.Ch;
            Th = Dat.Th;
            Fl = Dat.Fl;
        }

        /// <summary>
        /// Stores rr exactly as given. Neither end point is projected onto the radius.
        /// </summary>
        public ClsArc( ClsXYZ cp, double rr, ClsXYZ sp, ClsXYZ ep ) {
            Init();
            Cp = cp;
            Sp = sp;
            Ep = ep;
            this.rr = rr;
        }
        /// <summary>
        /// Skips Init and copies em into this arc's element, forcing the figure type back to Arc.
        /// </summary>
        public ClsArc( ClsElm em, ClsXYZ cp, double rr, ClsXYZ sp, ClsXYZ ep ) {
            Em.Set( em );
            Em.FigType = ClsFigType.Arc;
            Cp = cp;
            Sp = sp;
            Ep = ep;
            this.rr = rr;
        }
        /// <summary>
        /// Full circle: Set(cp, rr) places Sp and Ep together at angle zero.
        /// </summary>
        public ClsArc( ClsXYZ cp, double rr ) {
            Set( cp, rr );
        }
        /// <summary>
        /// The radius is the 2D distance from cp to sp. Set then moves ep onto that radius along
        /// its own direction from cp.
        /// </summary>
        public ClsArc( ClsXYZ cp, ClsXYZ sp, ClsXYZ ep ) {
            double rr = cp.Distance2D( sp );
            Set( cp, rr, sp, ep );
        }
        //
        public ClsArc( ClsElm em, ClsXYZ cp, double rr ) {
            Em.Set( em );
            Set( cp, rr );
        }

        /// <summary>
        /// sang and eang are radians handed straight to polarToRect. rr is set to rl without
        /// further checks.
        /// </summary>
        public ClsArc( ClsXYZ cp, double rl, double sang, double eang ) {
            Init();
            Cp.Set( cp );
            Sp.Set( cp.polarToRect( rl, sang ) );
            Ep.Set( cp.polarToRect( rl, eang ) );
            rr = rl;
        }

        /// <summary>
        /// Resets the element to defaults with type Arc and zeroes all geometry and extra values.
        /// Init must run before any other field is read on a newly built arc.
        /// </summary>
        public void Init() {
            Em.Init();
            Em.FigType = ClsFigType.Arc;
            Cp.Init();
            Sp.Init();
            Ep.Init();
            rr = 0.0;
            Ch = 0.0;
            Th = 0.0;
            Fl = false;
        }

        /// <summary>
        /// Same as Init() except that the element takes its attributes from the setting data.
        /// </summary>
        public void Init( ClsSetData SetData ) {
            Em.Init( ClsFigType.Arc, SetData );
            Cp.Init();
            Sp.Init();
            Ep.Init();
            rr = 0.0;
            Ch = 0.0;
            Th = 0.0;
            Fl = false;
        }

        /// <summary>
        /// Returns a new arc that carries this arc's attributes with the given geometry. Ep is
        /// projected onto radius rr, and this arc is left unchanged.
        /// </summary>
        public ClsArc Arc( ClsXYZ cp, double rr, ClsXYZ sp, ClsXYZ ep ) {
            ClsArc outObj = new ClsArc();
            outObj.Set( this );
            outObj.Set( cp, rr, sp, ep );
            return outObj;
        }
        /// <summary>
        /// outObj shares this arc's point objects through the copy constructor, so the Set calls
        /// below change this arc's Cp, Sp and Ep as well. Only outObj receives the radius rl.
        /// </summary>
        public ClsArc Arc( ClsXYZ cp, double rl, double sang, double eang ) {
            ClsArc outObj = new ClsArc( this );
            Cp.Set( cp );
            Sp.Set( cp.polarToRect( rl, sang ) );
            Ep.Set( cp.polarToRect( rl, eang ) );
            outObj.Set( cp, rl, Sp, Ep );
            return outObj;
        }

        /// <summary>
        /// getCenterPoint finds the circle through the three points. Only when it reports cf &gt; 0
        /// does this arc become that full circle, with its radius measured to sp. Otherwise the arc
        /// is left as it was.
        /// </summary>
        public void Circle( ClsXYZ cp, ClsXYZ sp, ClsXYZ ep ) {
            ClsCrossPoints tmp = new ClsCrossPoints();
            tmp.getCenterPoint( cp, sp, ep );      // 三点を通る円の中心座標
            if (tmp.cf > 0) {
                ClsXYZ aa = new ClsXYZ(); aa.Set( tmp.pa );
                double rr = aa.Distance2D( sp );   // rr is circle's radius
                Set( aa, rr );
            }
        }
        /// <summary>
        /// Like Circle, except that the result is an arc from cp to ep around the center of the
        /// three-point circle; sp serves only to fix the circle.
        /// </summary>
        public void Arc( ClsXYZ cp, ClsXYZ sp, ClsXYZ ep ) {
            ClsCrossPoints tmp = new ClsCrossPoints();
            tmp.getCenterPoint( cp, sp, ep );      // 三点を通る円の中心座標
            if (tmp.cf > 0) {
                ClsXYZ aa = new ClsXYZ(); aa.Set( tmp.pa );
                double rr = aa.Distance2D( sp );   // rr is circle's radius
                Set( aa, rr, cp, ep );
            }
        }
        /// <summary>
        /// Fits the circle through p1, p2 and p3 and tries the arc p1→p3 first. It keeps that arc
        /// when p2 lies on it and otherwise takes p3→p1. With no center found it returns a new
        /// ClsLine from p1 to p3 instead of this arc, so callers must test the type of the returned
        /// object.
        /// </summary>
        public object Arc3p( ClsXYZ p1, ClsXYZ p2, ClsXYZ p3 ) {
            ClsCrossPoints cp = new ClsCrossPoints();
            cp.getCenterPoint( p1, p2, p3 );      // 三点を通る円の中心座標
            if (cp.cf > 0) {
                ClsXYZ pc = new ClsXYZ();
                pc.Set( cp.pa );
                double rr = pc.Distance2D( p2 );   // rr is circle's radius
                double th1 = pc.aTan3( p1 );
                double th2 = pc.aTan3( p2 );
                double th3 = pc.aTan3( p3 );
                ClsArc A1 = new ClsArc( pc, rr, p1, p3 );
                ClsArc A2 = new ClsArc( pc, rr, p3, p1 );
                // A positive chkOnline result means p2 lies inside A1's span, so A1 is the arc
                // that passes through all three points in increasing angle.
                int n = A1.chkOnline( p2, ClsCrossPoints.EPSS );
                if (n > 0)
                    Set( A1 );
                else {
                    n = A2.chkOnline( p2, ClsCrossPoints.EPSS );
                    Set( A2 );
                }
            } else {
                // The fallback line carries this arc's attributes and runs straight from p1 to p3.
                ClsLine Line = new ClsLine();
                Line.Em.Set( Em );
                Line.Set( p1, p3 );
                return Line;
            }
            return this;
        }

        /// <summary>
        /// Rotates sp by pAng degrees, ep by cAng and mp by their mean, then fits a three-point arc
        /// with Arc3p, which may return a ClsLine. mAffine is static and shared by all arcs, so
        /// each use calls Init before setting its rotation.
        /// </summary>
        public object GetCAxisCvt( ClsXYZ sp, ClsXYZ mp, ClsXYZ ep, double pAng, double cAng ) {
            //
            mAffine.Init();
            mAffine.SetRotateZ( pAng * Math.PI / 180 );
            ClsXYZ sp1 = sp.Affine( mAffine );
            //
            while (cAng < pAng)
                cAng += 360.0;
            // cAng is first raised in 360-degree steps until it is no less than pAng, so the mean
            // lies between the two. For example, pAng 350 and cAng 10 become 350 and 370, and the
            // middle point is rotated by 360.
            double cAng2 = (cAng + pAng) * 0.5;
            mAffine.Init();
            mAffine.SetRotateZ( cAng2 * Math.PI / 180 );
            ClsXYZ mp2 = mp.Affine( mAffine );
            mAffine.Init();
            mAffine.SetRotateZ( cAng * Math.PI / 180 );
            ClsXYZ ep2 = ep.Affine( mAffine );
            //
            ClsArc obj = new ClsArc();
            object objA = obj.Arc3p( sp1, mp2, ep2 );
            return objA;
        }
        /// <summary>
        /// Same conversion applied to this arc, using Sp, the angular mid-point from
        /// GetMiddlePoint, and Ep.
        /// </summary>
        public object GetCAxisCvt( double pAng, double cAng ) {
            //
            ClsXYZ MidPoint = GetMiddlePoint();

            mAffine.Init();
            mAffine.SetRotateZ( pAng * Math.PI / 180 );
            ClsXYZ sp1 = Sp.Affine( mAffine );
            //
            while (cAng < pAng)
                cAng += 360.0;
            double cAng2 = (cAng + pAng) * 0.5;
            mAffine.Init();
            mAffine.SetRotateZ( cAng2 * Math.PI / 180 );
            ClsXYZ mp2 = MidPoint.Affine( mAffine );
            mAffine.Init();
            mAffine.SetRotateZ( cAng * Math.PI / 180 );
            ClsXYZ ep2 = Ep.Affine( mAffine );
            //
            ClsArc obj = new ClsArc();
            object objA = obj.Arc3p( sp1, mp2, ep2 );
            return objA;
        }

        /// <summary>
        /// Sp is stored as given, but Ep is replaced by the point at radius cr on the ray from cp
        /// through ep. For example, with cp (0,0), cr 10 and ep (3,4), Ep becomes (6,8).
        /// </summary>
        public void Set( ClsXYZ cp, double cr, ClsXYZ sp, ClsXYZ ep ) {
            double th = cp.aTan3( ep );
            ClsXYZ ep2 = cp.polarToRect( cr, th );
            Cp.Set( cp );
            Sp.Set( sp );
            Ep.Set( ep2 );
            rr = cr;
        }
        /// <summary>
        /// Copies values into this arc's existing point objects, so unlike the copy constructor no
        /// objects end up shared. The figure type is forced to Arc.
        /// </summary>
        public void Set( ClsArc obj ) {
            Em.Set( obj.Em );
            Em.FigType = ClsFigType.Arc;
            Cp.Set( obj.Cp );
            rr = obj.rr;
            Sp.Set( obj.Sp );
            Ep.Set( obj.Ep );
            Ch = obj.Ch;
            Th = obj.Th;
            Fl = obj.Fl;
        }

        /// <summary>
        /// Copies only the drawing attributes from the setting data and leaves the geometry alone.
        /// </summary>
        public void Set( ClsSetData obj ) {
            Em.FigType = ClsFigType.Arc;
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }
        /// <summary>
        /// Replaces both ends without projecting them onto the radius and returns this arc so calls
        /// can be chained.
        /// </summary>
        public ClsArc Set( ClsXYZ sp, ClsXYZ ep ) {
            Sp.Set( sp );
            Ep.Set( ep );
            return this;
        }
        public void Set( ClsElm obj ) {
            Em.Set( obj );
        }
        /// <summary>
        /// Assigns the given point objects by reference, so later in-place changes to them also
        /// move this arc.
        /// </summary>
        public void Set( ClsXYZ cp, double rl, ClsXYZ p1, ClsXYZ p2, int col ) {
            Cp = cp;
            Sp = p1;
            Ep = p2;
            rr = rl;
            Em.FigColor = col;
        }
        /// <summary>
        /// Returns a copy whose ends are replaced as given. Neither end is projected onto the
        /// radius.
        /// </summary>
        public ClsArc SetNew( ClsXYZ sp, ClsXYZ ep ) {
            ClsArc obj = new ClsArc();
            obj.Set( this );
            obj.Sp.Set( sp );
            obj.Ep.Set( ep );
            return obj;
        }

        /// <summary>
        /// Builds the geometry in a fresh temporary arc and copies it over with Set(ClsArc). That
        /// copy also brings the temporary's default element and zeroed Ch, Th and Fl, so this arc
        /// loses its previous colour, layer and line settings. sang and eang are radians.
        /// </summary>
        public void Set( ClsXYZ cp, double cr, double sang, double eang ) {
            ClsArc tmp = new ClsArc();
            tmp.rr = cr;
            tmp.Cp.Set( cp );
            tmp.Sp.Set( cp.polarToRect( cr, sang ) );
            tmp.Ep.Set( cp.polarToRect( cr, eang ) );
            Set( tmp );

        }

        /// <summary>
        /// Makes a full circle: Sp and Ep are the same position, cr to the right of the center.
        /// </summary>
        public void Set( ClsXYZ cp, double cr ) {
            Cp.Set( cp );
            ClsXYZ np = new ClsXYZ( cp );
            np.x += cr;
            Sp.Set( np );
            Ep.Set( np );
            rr = cr;
        }
        //
        public void Set( ClsElm em, ClsXYZ cp, double cr ) {
            // Same full circle as Set(cp, cr), but it also takes its element attributes from em.
            Em.Set( em );
            Cp.Set( cp );
            ClsXYZ np = new ClsXYZ( cp );
            np.x += cr;
            Sp.Set( np );
            Ep.Set( np );
            rr = cr;
        }
        /// <summary>
        /// The radius is the 3D distance from cp to sp, and the span covers ang radians from sp's
        /// angle. A negative ang swaps the two angles so that the arc still runs with increasing
        /// angle. For example, a start angle of 0 with ang −π/2 gives an arc from −π/2 to 0.
        /// </summary>
        public void Set( ClsXYZ cp, ClsXYZ sp, double ang ) {
            rr = cp.Distance3D( sp );
            double th1 = cp.aTan3( sp );
            double th2 = th1 + ang;
            // Because the swap keeps increasing order, the sign of ang decides which side of sp
            // the arc lies on but never reverses its direction.
            if (ang < 0) {
                double tmp = th1;
                th1 = th2;
                th2 = tmp;
            }
            Set( cp, rr, th1, th2 );
        }
        //
        public string toString() {
            // Text form without the element: Cp, rr, Sp, Ep, Ch, Th, and Fl written as 0 or 1.
            string st;
            st = Cp.toString() + "," + rr + ",";
            st = st + Sp.toString() + "," + Ep.toString() + ",";
            st = st + Ch.ToString() + ",";
            st = st + Th.ToString() + ",";
            int fl = 0; if (Fl) fl = 1;
            st += fl.ToString();
            return st;
        }
        //
        public string toStringCR() {
            // Short text form holding only the center and the radius.
            string st;
            st = Cp.toString() + "," + rr;
            return st;
        }
        //
        public string Save() {
            // Field order: element, Cp, rr, Sp, Ep, Ch, Th, Fl as 0 or 1. Load(string) depends on
            // this order, reading rr as the text that follows Cp's closing parenthesis.
            string str = Em.Save() + ",";
            str += Cp.Save() + ",";
            str += rr + ",";
            str += Sp.Save() + ",";
            str += Ep.Save() + ",";
            str += Ch.ToString() + ",";
            str += Th.ToString() + ",";
            int fl = 0; if (Fl) fl = 1;
            str += fl.ToString();
            return str;
        }
        /// <summary>
        /// IGES circular-arc entity (type 100) parameter record: entity number, a z offset of 0,
        /// then the center, start and end x and y with three decimals, closed by ';'.
        /// </summary>
        public string SaveIgsP() {
            string st = "100,0.,";
            st += Cp.x.ToString( "0.000" ) + ",";
            st += Cp.y.ToString( "0.000" ) + ",";
            st += Sp.x.ToString( "0.000" ) + ",";
            st += Sp.y.ToString( "0.000" ) + ",";
            st += Ep.x.ToString( "0.000" ) + ",";
            st += Ep.y.ToString( "0.000" ) + ";";
            return st;
        }
        //
        public ClsXYZList SavePoint( int sw, int no ) {
            // SwStart gives the sampled points in order from Sp to Ep. Any other value gives them
            // reversed.
            ClsXYZList objB = new ClsXYZList();
            if (sw == SwStart) {
                objB = SavePointCCW( no );
            } else {
                objB = SavePointCW( no );
            }
            return objB;
        }
        //
        public ClsXYZList SavePointCCW( int no ) {
            // Splits the span into no equal angle steps and returns Sp, the no−1 inner points and
            // Ep, which is no+1 points in all. For example, a span of 0 to π/2 with no 3 adds
            // points at π/6 and π/3. With no ≤ 1 the loop does not run and only Sp and Ep are
            // returned.
            ClsXYZ obj = getAngle();
            // For a full circle getAngle gives a span of one full turn, so the samples go all the
            // way round.
            double t0 = (obj.y - obj.x) / no;
            ClsXYZList objB = new ClsXYZList();
            objB.Add( Sp );
            double t1 = obj.x;
            for (int i = 1; i < no; ++i) {
                t1 += t0;
                ClsXYZ obj2 = new ClsXYZ();
                obj2 = Cp.polarToRect( rr, t1 );
                objB.Add( obj2 );
            }
            objB.Add( Ep );
            return objB;
        }
        /// <summary>
        /// Builds the counterclockwise list, then copies it in reverse order into new point
        /// objects.
        /// </summary>
        public ClsXYZList SavePointCW( int no ) {
            ClsXYZList objC = SavePointCCW( no );

            ClsXYZList objD = new ClsXYZList();
            int ct2 = objC.Count;
            for (int i = ct2 - 1; i >= 0; --i) {
                ClsXYZ obj2 = (ClsXYZ)objC[i];
                ClsXYZ obj3 = new ClsXYZ();
                obj3.Set( obj2 );
                objD.Add( obj3 );
            }
            return objD;
        }

        /// <summary>
        /// Parses a line in the Save format. The element is read first, then Cp, whose closing ')'
        /// followed by one separator marks where the rr text begins and ends at the next comma.
        /// </summary>
        public ClsArc Load( string str ) {
            Em.Load( str );
            Cp.Load( 0, str );
            // Substring(no + 2) skips the ')' and the comma after it.
            int no = str.IndexOf( ")" );
            string st2 = str.Substring( no + 2 );
            no = st2.IndexOf( "," );
            rr = ClsValue.StrToDouble( st2.Substring( 0, no ) );
            Sp.Load( 1, str );
            Ep.Load( 2, str );

            // Ch and Th are read from fixed comma positions, so their place in the Save layout
            // must not change.
            Ch = ClsValue.GetDoubleCommaPos( str, 15 );
            Th = ClsValue.GetDoubleCommaPos( str, 16 );
            Fl = false;
            //
            ArrayList vec = ClsValue.GetCtComma( str );
            // Fl is read only when the line holds enough fields. On shorter lines it stays false.
            if (vec.Count > 16) {
                int d = ClsValue.GetIntCommaPos( str, 17 );
                if (d > 0) Fl = true;
            }
            //
            return this;
        }

        /// <summary>
        /// Binary order: element, Cp, Sp, Ep, rr, Ch, Th, Fl. Load(int, BinaryReader) reads back in
        /// exactly this order.
        /// </summary>
        public void Save( System.IO.BinaryWriter obj ) {
            Em.Save( obj );
            Cp.Save( obj );
            Sp.Save( obj );
            Ep.Save( obj );
            obj.Write( rr );
            obj.Write( Ch );
            obj.Write( Th );
            obj.Write( Fl );
        }
        /// <summary>
        /// A positive sw reads the element first; any other value expects a stream written without
        /// it. Returns 0 on success and −1 after showing a message on end of stream or another IO
        /// error. Fields read before the failure keep their new values.
        /// </summary>
        public int Load( int sw, System.IO.BinaryReader obj ) {
            try {
                if (sw > 0) Em.Load( obj );
                Cp.Load( obj );
                Sp.Load( obj );
                Ep.Load( obj );
                rr = obj.ReadDouble();
                Ch = obj.ReadDouble();
                Th = obj.ReadDouble();
                Fl = obj.ReadBoolean();
            } catch (System.IO.EndOfStreamException e) {
                // The end-of-stream catch must come before the IOException one because
                // EndOfStreamException derives from IOException.
                System.Windows.Forms.MessageBox.Show( e.Message, "Check" );
                return -1;
            } catch (System.IO.IOException ee) {
                System.Windows.Forms.MessageBox.Show( ee.Message, "Check" );
                return -1;
            }
            return 0;
        }
        //
        public void Draw( Graphics Gp, ClsSetData cp, ClsLayer CLayer ) {
            // Skips deleted figures, takes the colour from Em.GetFigCol, and passes the element's
            // line width on to the 2D or 3D routine chosen by d3.
            if (Em.ChkDel()) return;
            int col = Em.GetFigCol( cp );
            if (d3 == 1) {
                Draw3D( Gp, cp, CLayer, col, Em.LineWidth );
            } else {
                Draw( Gp, cp, CLayer, col, Em.LineWidth );
            }
        }
        /// <summary>
        /// Returns without drawing when there is no Graphics, the figure is deleted, or its layer
        /// is hidden. A negative col falls back to the figure colour, and a width below 1 falls
        /// back to the element's width.
        /// </summary>
        public void Draw( Graphics Gp, ClsSetData Csd, ClsLayer CLayer, int col, int wid ) {
            if (Gp == null)
                return;
            if (Em.ChkDel())
                return;
            if (!CLayer.ChkLayer( Em.Layer ))
                return;

            if (d3 == 1) {
                Draw3D( Gp, Csd, CLayer, col, wid );
            } else {
                ClsXYZ obj = new ClsXYZ();
                obj = getAngle();
                double s1 = obj.x * 180.0 / Math.PI;
                double s2 = obj.y * 180.0 / Math.PI;

                // Cp and Sp are mapped to display coordinates so that the display radius follows
                // the current view scale; rr itself is not used here.
                ClsXYZ cp = new ClsXYZ(); cp = Cp.PosToDisp( Csd );
                ClsXYZ sp = new ClsXYZ(); sp = Sp.PosToDisp( Csd );

                // sx and sy are the top-left corner of the square around the display circle, which
                // is what DrawArc expects.
                double rr = cp.Distance2D( sp );
                double sx = cp.x - rr;
                double sy = cp.y - rr;
                //
                if (col < 0) col = Em.FigColor;
                if (wid < 1) wid = Em.LineWidth;
                // col indexes the ClsColor.DefColor table directly, so it must be a valid index by
                // this point.
                Pen myPen = new Pen( ClsColor.DefColor[col], wid );
                // Draw the Path
                switch (Em.LineType) {
                    case 0:
                        drawSolidArc( Gp, myPen, sx, sy, rr, s1, s2 );
                        break;
                    case 1:
                        drawDashArc( Gp, myPen, Dash, DashLine, DotsLine, sx, sy, rr, s1, s2 );
                        break;
                    case 2:
                        drawDashArc( Gp, myPen, Dash, DotsLine, DotsLine, sx, sy, rr, s1, s2 );
                        break;
                    case 3:
                        drawDashArc( Gp, myPen, DashDot, DashLine, DotsLine, sx, sy, rr, s1, s2 );
                        break;
                    case 4:
                        drawDashArc( Gp, myPen, DashDotDot, DashLine, DotsLine, sx, sy, rr, s1, s2 );
                        break;
                    default:
                        drawSolidArc( Gp, myPen, sx, sy, rr, s1, s2 );
                        break;
                }
                myPen.Dispose();
            }
        }


        /// <summary>
        /// Draws the arc as 1-degree straight segments through ClsLine.Draw. The z value rises
        /// linearly with angle from Sp.z to Ep.z, so an arc whose ends differ in height is drawn as
        /// a helix piece. A quarter arc gives about 90 segments, and the last one always ends
        /// exactly at Ep.
        /// </summary>
        public void Draw3D( Graphics Gp, ClsSetData Csd, ClsLayer CLayer, int col, int wid ) {
            if (Gp == null)
                return;
            if (Em.ChkDel())
                return;
            if (!CLayer.ChkLayer( Em.Layer ))
                return;

            ClsXYZ th = new ClsXYZ();
            th = getAngle();
            double pp = th.x;
            double mm = th.y;
            ClsXYZ spp = new ClsXYZ();
            ClsXYZ spp2 = new ClsXYZ();
            // One degree in radians, which is the step between segment ends.
            double ddx = Math.PI / 180;
            spp = Cp.polarToRect( rr, pp );
            spp.z = Sp.z;
            if (col < 0) col = Em.FigColor;
            if (wid < 1) wid = Em.LineWidth;
            while ((pp + ddx) < mm) {
                pp += ddx;
                spp2 = Cp.polarToRect( rr, pp );
                // Interpolates z by the fraction of the span covered so far. Halfway through the
                // span, z is the mean of Sp.z and Ep.z.
                spp2.z = Sp.z + (pp - th.x) * (Ep.z - Sp.z) / (th.y - th.x);
                ClsLine cp = new ClsLine();
                cp.Em.FigColor = col;
                cp.Em.LineWidth = wid;
                cp.Set( spp, spp2 );
                cp.Draw( Gp, Csd, CLayer );
                spp.Set( spp2 );
            }
            // Closing segment from the last sample to Ep, so the end point is exact whatever the
            // span is.
            ClsLine cp2 = new ClsLine();
            cp2.Em.FigColor = col;
            cp2.Em.LineWidth = wid;
            cp2.Set( spp, Ep );
            cp2.Draw( Gp, Csd, CLayer );
        }
        /// <summary>
        /// Draws only the part of this arc between pp.pa and pp.pb. The 2D path is always solid and
        /// uses col as given, without the col &lt; 0 fallback of the other overload.
        /// </summary>
        public void Draw( Graphics Gp, ClsSetData Csd, ClsLayer CLayer, int col, int wid, ClsCrossPoints pp ) {
            if (Gp == null)
                return;
            if (Em.ChkDel())
                return;
            if (!CLayer.ChkLayer( Em.Layer ))
                return;

            if (d3 == 1) {
                ClsArc obj = new ClsArc();
                obj.Set( this );
                // In 3D a copy is re-ended at pp.pa and pp.pb, with pp.pb projected onto the
                // radius, and drawn through Draw3D.
                obj.Set( Cp, rr, pp.pa, pp.pb );
                obj.Draw3D( Gp, Csd, CLayer, col, wid );
            } else {
                ClsXYZ obj = new ClsXYZ();
                obj = getAngle( pp.pa, pp.pb );
                double s1 = obj.x * 180.0 / Math.PI;
                double s2 = obj.y * 180.0 / Math.PI;

                ClsXYZ cp = new ClsXYZ(); cp = Cp.PosToDisp( Csd );
                ClsXYZ sp = new ClsXYZ(); sp = Sp.PosToDisp( Csd );

                double rr = cp.Distance2D( sp );
                double sx = cp.x - rr;
                double sy = cp.y - rr;
                // The pen width comes from the element, not from the wid argument.
                Pen myPen = new Pen( ClsColor.DefColor[col], Em.LineWidth );
                drawSolidArc( Gp, myPen, sx, sy, rr, s1, s2 );
                myPen.Dispose();
            }
        }

        /// <summary>
        /// Turns display lengths into angles by dividing by the display radius rl and converting to
        /// degrees. It then draws a dash of ma, skips mb, and for the dotted types adds one or two
        /// pieces of mb, each followed by a gap of mb. For example, with rl 100, ma 20 and mb 5, a
        /// dash covers about 11.46 degrees and a gap about 2.86.
        /// </summary>
        private void drawDashArc( Graphics Gp, Pen myPen, int LineType,
           double ma, double mb, double sx, double sy, double rl, double Sang, double Eang ) {
            double DegRad = 180.0 / Math.PI;
            // ddx is the dash length as an angle in degrees, and ddy the gap or dot length.
            double ddx = ma / rl * DegRad;
            double ddy = mb / rl * DegRad;
            int flg = 0;
            double rr = Sang;
            // flg becomes non-zero once a piece has been clipped to Eang, which ends the loop
            // after that pass.
            while (Eang > Sang && flg == 0) {
                rr = Sang + ddx;
                if (rr > Eang) {
                    ++flg; rr = Eang;
                }
                drawSolidArc( Gp, myPen, sx, sy, rl, Sang, rr );
                Sang += (ddx + ddy);
                // The dash-dot and dash-dot-dot types each add one short piece after the gap, with
                // its own gap after it.
                if (LineType > Dash) {
                    rr = Sang + ddy;
                    if (rr > Eang) {
                        ++flg; rr = Eang;
                    }
                    drawSolidArc( Gp, myPen, sx, sy, rl, Sang, rr );
                    Sang += (ddy + ddy);
                }
                //--------------------
                if (LineType > DashDot) {
                    rr = Sang + ddy;
                    if (rr > Eang) {
                        ++flg; rr = Eang;
                    }
                    drawSolidArc( Gp, myPen, sx, sy, rl, Sang, rr );
                    Sang += (ddy + ddy);
                }
            }
        }
        /// <summary>
        /// Draws a solid arc given in degrees that increase counterclockwise. Both angles are first
        /// shifted into non-negative range, and Eang is raised until it is no less than Sang. Arcs
        /// whose display diameter is 0.05 or less are not drawn.
        /// </summary>
        public void drawSolidArc( Graphics Gp, Pen myPen, double sx, double sy, double rl, double Sang, double Eang ) {
            if (Gp == null)
                return;
            float rr = (float)(rl * 2.0);
            // Shifts both angles by whole turns so that Sang is non-negative while the span
            // between them stays the same.
            while (Sang < 0) {
                Sang += 360;
                Eang += 360;
            }
            while (Eang < Sang)
                Eang += 360;

            // rr holds the diameter here, not the radius, because it is passed as the width and
            // height of the bounding square.
            if (rr > 0.05) {
                float sj, ej;
                // GDI+ measures angles clockwise from the x axis, so the counterclockwise span
                // from Sang to Eang is drawn as a sweep of Eang−Sang starting at 360−Eang. For
                // example, 0 to 90 becomes start 270 and sweep 90.
                ej = (float)(360 - Eang); sj = (float)(Eang - Sang);
                if (sj < 0 && ej < 0) {
                    sj = (float)(360 - Eang); ej = (float)(Eang - Sang);
                } else if (sj < 0) {
                    sj = (float)(360 - Eang); ej = (float)(Eang - Sang);
                }
                // flg selects GDI+ DrawArc when it is 1 and the native device-context path
                // otherwise.
                int flg = 1;
                if (flg == 1) {
                    try {
                        // Any exception from DrawArc is swallowed, so one bad figure does not stop
                        // the rest from drawing.
                        Gp.DrawArc( myPen, (float)sx, (float)sy, rr, rr, ej, sj );
                    }
                    catch {
                    }
                } else {
                    // The native path borrows the device context and must release it with
                    // ReleaseHdc before Graphics is used again.
                    IntPtr dc = Gp.GetHdc();

                    Color col = ClsColor.DefColor[Em.FigColor];
                    uint Pen = ClsArc.CreatePen( 0, (uint)Em.LineWidth, (uint)col.ToArgb() );
                    uint Pen2 = ClsArc.SelectObject( dc, Pen );
                    DArc( dc, sx, sy, rl, Sang, Eang );
                    Gp.ReleaseHdc( dc );
                }
            }
        }
        //
        public int search( ClsXYZ pp, double rl ) {
            // Returns 1 when pp is within rl of the arc according to chkOnline, or within rl of
            // the center; otherwise 0. Deleted arcs always give 0.
            int flg = 0;
            if (!Em.ChkDel()) {
                int s1 = chkOnline( pp, rl );
                if (s1 > 0) flg = 1;
                s1 = chkCenter( pp, rl );
                if (s1 > 0) flg = 1;
            }
            return flg;
        }
        /// <summary>
        /// On-arc test with the shared EPSS tolerance.
        /// </summary>
        public int chkOnline( ClsXYZ pp ) {
            return chkOnline( pp, ClsCrossPoints.EPSS );
        }
        /// <summary>
        /// Keeps only those of pq's two points that lie on this arc, filling pa first and counting
        /// them in cf. When pq has fewer than two points it is copied back unchanged.
        /// </summary>
        public ClsCrossPoints chkOnLineCrossPoint( ClsCrossPoints pq ) {
            ClsCrossPoints cp = new ClsCrossPoints();
            if (pq.cf > 1) {
                int ee = chkOnline( pq.pa, ClsCrossPoints.EPSS );
                if (ee > 0) {
                    ++cp.cf; cp.pa.Set( pq.pa );
                }
                ee = chkOnline( pq.pb, ClsCrossPoints.EPSS );
                if (ee > 0) {
                    ++cp.cf;
                    if (cp.cf == 1) {
                        cp.pa.Set( pq.pb );
                    } else {
                        cp.pb.Set( pq.pb );
                    }
                }
            } else {
                cp.Set( pq );
            }
            return cp;
        }
        //

        public int chkOnline( ClsXYZ pp, double rr ) {
            // Here rr is the tolerance, not the radius. A point at Sp gives Edge1 and a point at
            // Ep gives Edge2, and Ep wins when both match, as on a full circle. Any other point
            // within tolerance of the arc whose angle lies inside the span gets the code of the
            // end nearer in angle. Everything else gives Non.
            int flg = 0;
            double r2 = DistanceLP( pp );
            //
            double dd = pp.Distance3D( Sp );
            if (dd < ClsCrossPoints.EPSS) flg = (int)e_OnLine.Edge1;

            dd = pp.Distance3D( Ep );
            if (dd < ClsCrossPoints.EPSS) flg = (int)e_OnLine.Edge2;
            //
            if (flg == (int)e_OnLine.Non) {
                // DistanceLP already folds in the span, so points far outside it fail here before
                // the angle test runs.
                if (r2 < rr) {
                    // t1 is raised above the start angle and then lowered below the end angle in
                    // whole turns, so the range test sees the value inside the span when one
                    // exists. For example, with a span of 0 to π/2, a point at π/6 is nearer the
                    // start and gives Edge1.
                    double t1 = Cp.aTan3( pp );
                    ClsXYZ ang = new ClsXYZ();
                    ang = getAngle();
                    while (t1 < ang.x) t1 += PI2;
                    while (t1 > ang.y) t1 -= PI2;
                    if (ang.x <= t1 && t1 <= ang.y) {
                        if (Math.Abs( t1 - ang.x ) < Math.Abs( ang.y - t1 )) {
                            flg = (int)e_OnLine.Edge1;
                        } else {
                            flg = (int)e_OnLine.Edge2;
                        }
                    }
                }
            }
            return flg;
        }
        //
        public int chkOnArc( ClsXYZ pp ) {
            // Tests only the distance from the center, so any point within EPSS of the full circle
            // gives Edge1, whether or not it lies in the span.
            int flg = (int)e_OnLine.Non;
            double r = Cp.Distance3D( pp );
            if (Math.Abs( r - rr ) < ClsCrossPoints.EPSS) flg = (int)e_OnLine.Edge1;
            return flg;
        }
        public int chkLineEdge( ClsLine Line ) {
            // Adds Edge1 when the line's start lies on the circle and Edge2 when its end does.
            // Both together give the sum of the two codes.
            int flg = (int)e_OnLine.Non;
            int s1 = chkOnArc( Line.Sp );
            if (s1 > 0) flg += (int)e_OnLine.Edge1;
            s1 = chkOnArc( Line.Ep );
            if (s1 > 0) flg += (int)e_OnLine.Edge2;
            return flg;
        }

        public int chkCenter( ClsXYZ pp, double rr ) {
            // Center at distance below rr gives Center, otherwise Non.
            int flg = (int)e_OnLine.Non;
            double r = Cp.Distance3D( pp );
            if (r < rr) flg = (int)e_OnLine.Center;
            return flg;
        }

        public double DistanceLP( ClsXYZ pp ) {
            // Returns the radial gap |distance to Cp − rr|, with 999999 for a deleted arc. For a
            // non-circle whose span contains pp's angle, it returns the smaller of that gap and
            // the distances to the two ends. Outside the span it returns twice the gap, so such
            // points score as farther away.
            double Dist = 999999.0;
            if (!Em.ChkDel()) {
                double r1 = Cp.Distance3D( pp );
                Dist = Math.Abs( r1 - rr );

                // Full circles keep the plain radial gap because they have no span to test.
                if (!IsCircle()) {
                    double th = Cp.aTan3( pp );
                    int flg = chkAngle( th );
                    if (flg == (int)e_Inout.Inside) {
                        double rr = Sp.Distance3D( pp );
                        if (rr < Dist) Dist = rr;
                        rr = Ep.Distance3D( pp );
                        if (rr < Dist) Dist = rr;
                    } else {
                        Dist = Dist * 2;
                    }
                }
            }
            return Dist;
        }

        /// <summary>
        /// Intersects the circle with the line through Cp and pp, and returns the crossing nearer
        /// pp, which is the foot of the perpendicular from pp on the full circle. The arc's span is
        /// not checked.
        /// </summary>
        public ClsXYZ getVerticalPoint( ClsXYZ pp ) //垂線の足の座標
        {
            ClsCrossPoints cc = new ClsCrossPoints();
            ClsXYZ op = new ClsXYZ( pp );

            //円の中心と点pを通る直線で円とクロスした点
            double rr = pp.Distance3D( Cp );
            cc.pa.Set( pp );
            cc = crsrl( Cp, pp );

            // With fewer than two crossings, pa is returned as crsrl left it.
            if (cc.cf == (int)e_Crs.Double) {
                double d1 = pp.Distance3D( cc.pa );
                double d2 = pp.Distance3D( cc.pb );
                op.Set( cc.pa );
                if (d1 > d2)
                    op.Set( cc.pb );
            } else {
                op.Set( cc.pa );
            }
            return op;
        }

        /// <summary>
        /// Like getVerticalPoint, but it prefers a crossing that lies on this arc. If both lie on
        /// it, the nearer one to pp wins; if neither does, or there are fewer than two crossings,
        /// pa is returned.
        /// </summary>
        public ClsXYZ getVerticalPoint2( ClsXYZ pp ) //垂線の足の座標
        {
            ClsCrossPoints cc = new ClsCrossPoints();
            ClsXYZ op = new ClsXYZ( pp );
            ClsLine Line = new ClsLine( Cp, pp );
            cc = crsrl( Line );
            op = cc.pa;
            int flg = (int)e_Crs.Non;
            // Only a two-point result can offer a choice between crossings.
            if (cc.cf > (int)e_Crs.Single) {
                flg = chkOnline( cc.pa, ClsCrossPoints.EPSS );
                if (flg == (int)e_Crs.Non) {
                    flg = chkOnline( cc.pb, ClsCrossPoints.EPSS );
                    if (flg > (int)e_Crs.Non)
                        op = cc.pb;
                } else {
                    flg = chkOnline( cc.pb, ClsCrossPoints.EPSS );
                    if (flg == (int)e_Crs.Non) {
                        op = cc.pa;
                    } else {
                        double d1 = pp.Distance3D( cc.pa );
                        double d2 = pp.Distance3D( cc.pb );
                        op.Set( cc.pa );
                        if (d1 > d2)
                            op.Set( cc.pb );
                    }
                }
            }
            return op;
        }

        /// <summary>
        /// Collects the points at 0, 180, 90 and 270 degrees that lie on this arc and returns the
        /// one nearest op. These are the arc's extreme points in x and y. When none lies on the
        /// arc, the last candidate, Cp minus rr in y, is returned.
        /// </summary>
        public ClsXYZ GetBasePoint( ClsXYZ op ) {
            ArrayList dat = new ArrayList();
            ClsXYZ ep = new ClsXYZ( Cp );
            ep.x += rr;
            int flg = chkOnline( ep );
            if (flg > (int)e_OnLine.Non) {
                dat.Add( ep );
            }
            ep = new ClsXYZ( Cp );
            ep.x -= rr;
            flg = chkOnline( ep );
            if (flg > (int)e_OnLine.Non) {
                dat.Add( ep );
            }
            ep = new ClsXYZ( Cp );
            ep.y += rr;
            flg = chkOnline( ep );
            if (flg > (int)e_OnLine.Non) {
                dat.Add( ep );
            }
            ep = new ClsXYZ( Cp );
            ep.y -= rr;
            flg = chkOnline( ep );
            if (flg > (int)e_OnLine.Non) {
                dat.Add( ep );
            }
            // Keeps the first candidate and replaces it by any later one that is strictly nearer
            // op in 2D.
            int cf = dat.Count;
            if (cf > 0) {
                ep = (ClsXYZ)dat[0];
                if (ep != null) {
                    double d1 = op.Distance2D( ep );
                    for (int i = 1; i < cf; ++i) {
                        ClsXYZ q1 = (ClsXYZ)dat[i];
                        if (q1 != null) {
                            double d2 = op.Distance2D( q1 );
                            if (d1 > d2) {
                                d1 = d2;
                                ep.Set( q1 );
                            }
                        }
                    }
                }
            }
            return ep;
        }

        /// <summary>
        /// Like getVerticalPoint2 but picks between two on-arc crossings by distance to op. When pp
        /// lies on the center, where the radial direction is undefined, it aims the line at the
        /// on-arc extreme point nearest op instead.
        /// </summary>
        public ClsXYZ getVerticalPoint3( ClsXYZ pp, ClsXYZ op ) //垂線の足の座標
        {
            ClsCrossPoints cc = new ClsCrossPoints();
            ClsXYZ ep = new ClsXYZ( pp );
            ClsLine Line = new ClsLine( Cp, pp );
            double dd = Cp.Distance2D( pp );
            // From here on op may be the extreme point GetBasePoint returned, and the later
            // tie-break uses that replacement.
            if (dd < ClsCrossPoints.EPSS) {
                op = GetBasePoint( op );
                Line.Set( pp, op );
            }
            cc = crsrl( Line );
            ep = cc.pa;
            int flg = (int)e_Crs.Non;
            if (cc.cf > (int)e_Crs.Single) {
                flg = chkOnline( cc.pa, ClsCrossPoints.EPSS );
                if (flg == (int)e_Crs.Non) {
                    flg = chkOnline( cc.pb, ClsCrossPoints.EPSS );
                    if (flg > (int)e_Crs.Non)
                        ep = cc.pb;
                } else {
                    flg = chkOnline( cc.pb, ClsCrossPoints.EPSS );
                    if (flg == (int)e_Crs.Non) {
                        ep = cc.pa;
                    } else {
                        double d1 = op.Distance3D( cc.pa );
                        double d2 = op.Distance3D( cc.pb );
                        ep.Set( cc.pa );
                        if (d1 > d2)
                            ep.Set( cc.pb );
                    }
                }
            }
            return ep;
        }

        /// <summary>
        /// Point at the mean of the start and end angles, which is the angular middle of the span.
        /// Only x and y are set, so z stays at ClsXYZ's default.
        /// </summary>
        public ClsXYZ getMiddlePoint() {
            ClsXYZ ep = new ClsXYZ();
            double th;
            ClsXYZ ang = new ClsXYZ();
            ang = getAngle();
            th = (ang.x + ang.y) / 2;
            ep.x = Cp.x + rr * Math.Cos( th );
            ep.y = Cp.y + rr * Math.Sin( th );
            return ep;
        }

        /// <summary>
        /// Selects the intersection routine by comparing the runtime type name with the names in
        /// ClsFigType, so only exact ClsLine or ClsArc objects match, and other types return a
        /// fresh empty result. Both routines work on full circles and infinite lines and ignore
        /// spans.
        /// </summary>
        public ClsCrossPoints cross( Object FigData ) {
            ClsCrossPoints wcp = new ClsCrossPoints();
            if (FigData.GetType().ToString() == ClsFigType.strClsLine) {
                ClsLine Line2 = new ClsLine();
                Line2.Set( (ClsLine)FigData );
                wcp = crsrl( Line2 );
            }
            if (FigData.GetType().ToString() == ClsFigType.strClsArc) {
                ClsArc Arc2 = new ClsArc();
                Arc2.Set( (ClsArc)FigData );
                wcp = crsrr( Arc2 );
            }
            return wcp;
        }

        /// <summary>
        /// CrossXR, CrossXL, CrossYU and CrossYD each pick one point from the unrestricted
        /// intersection result through the matching ClsCrossPoints selector.
        /// </summary>
        public ClsXYZ CrossXR( Object FigData ) {
            ClsCrossPoints sp = cross( FigData );
            ClsXYZ ep = sp.GetXR();
            return ep;
        }
        public ClsXYZ CrossXL( Object FigData ) {
            ClsCrossPoints sp = cross( FigData );
            ClsXYZ ep = sp.GetXL();
            return ep;
        }
        public ClsXYZ CrossYU( Object FigData ) {
            ClsCrossPoints sp = cross( FigData );
            ClsXYZ ep = sp.GetYU();
            return ep;
        }
        public ClsXYZ CrossYD( Object FigData ) {
            ClsCrossPoints sp = cross( FigData );
            ClsXYZ ep = sp.GetYD();
            return ep;
        }
        /// <summary>
        /// Returns the intersection point nearest pp, chosen by compareNearPoint.
        /// </summary>
        public ClsXYZ cross( Object FigData, ClsXYZ pp ) {
            ClsCrossPoints ws = new ClsCrossPoints();
            if (FigData.GetType().ToString() == ClsFigType.strClsLine) {
                ClsLine Line2 = new ClsLine();
                Line2.Set( (ClsLine)FigData );
                ws = crsrl( Line2 );
            }
            if (FigData.GetType().ToString() == ClsFigType.strClsArc) {
                ClsArc Arc2 = new ClsArc();
                Arc2.Set( (ClsArc)FigData );
                ws = crsrr( Arc2 );
            }
            ClsXYZ wp = ws.compareNearPoint( pp );
            return wp;
        }

        /// <summary>
        /// Uses the arc end farther from pp as the reference and returns the intersection nearest
        /// that end.
        /// </summary>
        public ClsXYZ CrossCornerD( Object FigData, ClsXYZ pp ) {
            ClsCrossPoints ws = new ClsCrossPoints();
            if (FigData.GetType().ToString() == ClsFigType.strClsLine) {
                ClsLine Line2 = new ClsLine();
                Line2.Set( (ClsLine)FigData );
                ws = crsrl( Line2 );
            }
            if (FigData.GetType().ToString() == ClsFigType.strClsArc) {
                ClsArc Arc2 = new ClsArc();
                Arc2.Set( (ClsArc)FigData );
                ws = crsrr( Arc2 );
            }
            // When Sp is nearer pp, Ep is taken as the reference; otherwise Sp.
            double s1 = Sp.Distance3D( pp );
            double e1 = Ep.Distance3D( pp );
            ClsXYZ ip = new ClsXYZ();
            ip.Set( Sp );
            if (s1 < e1) ip.Set( Ep );
            ClsXYZ wp = ws.compareNearPoint( ip );
            return wp;
        }
        /// <summary>
        /// Line crossings are limited to those lying on the line itself, while circle crossings are
        /// not limited. The crossing farthest from pp is returned.
        /// </summary>
        public ClsXYZ CrossCornerE( Object FigData, ClsXYZ pp ) {
            ClsCrossPoints ws = new ClsCrossPoints();
            if (FigData.GetType().ToString() == ClsFigType.strClsLine) {
                ClsLine Line = (ClsLine)FigData;
                ws = GetCrsRLOnLine( Line );
            }
            if (FigData.GetType().ToString() == ClsFigType.strClsArc) {
                ClsArc Arc2 = (ClsArc)FigData;
                ws = crsrr( Arc2 );
            }
            ClsXYZ wp = ws.compareFarPoint( pp );
            return wp;
        }

        //
        public ClsCrossPoints crsrl( ClsXYZ P1, ClsXYZ P2 ) {
            // Intersects the full circle with the infinite line through P1 and P2. Neither the
            // segment nor the arc's span limits the result. A line whose distance from Cp is
            // within EPSS of rr is handed to the tangent routine; otherwise the work is done
            // relative to Cp and shifted back at the end. When no root is found, wp.cf keeps its
            // initial value.
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsCrossPoints wp = new ClsCrossPoints();
            cp.Init();
            wp.Init();
            ClsLine w1 = new ClsLine( P1, P2 );
            double d1 = w1.DistanceLP( Cp );
            // Near-tangent lines go to crslrTangent because solving the quadratic there would
            // hinge on the sign of a value close to zero.
            if (Math.Abs( d1 - rr ) < ClsCrossPoints.EPSS) {
                ClsLine Line = new ClsLine();
                Line.Set( P1, P2 );
                wp = Line.crslrTangent( Cp, rr );
            } else {
                ClsXYZ sp = new ClsXYZ();
                ClsXYZ ep = new ClsXYZ();
                sp.x = P1.x - Cp.x;
                sp.y = P1.y - Cp.y;
                ep.x = P2.x - Cp.x;
                ep.y = P2.y - Cp.y;
                //
                double dx = ep.x - sp.x;
                double dy = ep.y - sp.y;
                // For a vertical line x is fixed, and y² = rr² − x² decides the result: two points
                // when it is clearly positive, none below a small negative threshold, and a single
                // touching point in between.
                if (Math.Abs( dx ) < ClsCrossPoints.EPS5) {
                    cp.pa.x = cp.pb.x = sp.x;
                    cp.pa.y = (rr + sp.x) * (rr - sp.x);
                    if (cp.pa.y > ClsCrossPoints.EPS5) {
                        cp.cf = (int)e_Crs.Double;
                        if (cp.pa.y > ClsCrossPoints.EPSS)
                            cp.pa.y = Math.Sqrt( cp.pa.y );
                        cp.pb.y = -cp.pa.y;
                    } else if (cp.pa.y < -2.3000000000000001E-003) {
                        cp.cf = (int)e_Crs.Non;
                    } else {
                        cp.cf = (int)e_Crs.Single;
                        cp.pa.y = cp.pb.y = 0;
                    }
                    wp.Set( cp );
                } else {
                    // Uses the flatter axis as the free variable so the slope never exceeds 1.
                    // Substituting y = m·x + c into x² + y² = rr² gives (m²+1)x² + 2mc·x +
                    // (c²−rr²) = 0. For example, rr 5 and the line y = 3 give m 0 and c 3, so x =
                    // ±4 and the points are (±4, 3).
                    if (Math.Abs( dx ) > Math.Abs( dy )) {
                        dy /= dx;
                        dx = -dy * sp.x + sp.y;
                        cp.getkon( dy * dy + 1.0, 2.0 * dx * dy, ((dx + rr) * (dx - rr)) );
                        if (cp.cf > 0) {
                            wp.cf = cp.cf;
                            wp.pa.x = cp.pa.x;
                            wp.pb.x = cp.pb.x;
                            wp.pa.y = cp.pa.x * dy + dx;
                            wp.pb.y = cp.pb.x * dy + dx;
                        }
                    } else {
                        // Steep lines swap the roles of the axes: x = m·y + c, with the same
                        // quadratic solved in y.
                        dx /= dy;
                        dy = -dx * sp.y + sp.x;
                        cp.getkon( dx * dx + 1.0, 2.0 * dx * dy, ((dy + rr) * (dy - rr)) );
                        if (cp.cf > 0) {
                            wp.cf = cp.cf;
                            wp.pa.y = cp.pa.x;
                            wp.pb.y = cp.pb.x;
                            wp.pa.x = cp.pa.x * dx + dy;
                            wp.pb.x = cp.pb.x * dx + dy;
                        }
                    }
                }
                // Shifts the result back from center-relative coordinates to world coordinates.
                wp.pa.x += Cp.x;
                wp.pa.y += Cp.y;
                wp.pb.x += Cp.x;
                wp.pb.y += Cp.y;
            }
            return wp;
        }
        /// <summary>
        /// Intersection with a ClsLine through copies of its end points, so the line itself is not
        /// touched.
        /// </summary>
        public ClsCrossPoints crsrl( ClsLine obj ) {
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsXYZ Sp1 = new ClsXYZ( obj.Sp );
            ClsXYZ Ep1 = new ClsXYZ( obj.Ep );
            cp = crsrl( Sp1, Ep1 );
            return cp;
        }
        /// <summary>
        /// Returns the circle–line crossing nearest pp.
        /// </summary>
        public ClsXYZ crsrl( ClsLine obj, ClsXYZ pp ) {
            ClsCrossPoints ws = crsrl( obj );
            ClsXYZ wp = ws.compareNearPoint( pp );
            return wp;
        }

        /// <summary>
        /// Intersects this full circle with the circle of center Pc and radius Pr. Concentric
        /// circles return an empty result at once. After moving Pc relative to Cp, the circle
        /// equations are subtracted to give the line x·px + y·py = (d² + rr² − Pr²)/2, which is
        /// then intersected with this circle.
        /// </summary>
        public ClsCrossPoints crsrr( ClsXYZ Pc, double Pr ) {
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsCrossPoints wp = new ClsCrossPoints();
            cp.Init();
            wp.Init();
            ClsXYZL p = new ClsXYZL();
            ClsXYZL p2 = new ClsXYZL();

            p.Set( Cp, rr );
            p2.Set( Pc, Pr );

            double w2, w5, w6, w7;
            int sw = 0;

            // Concentric circles have either no crossing or coincide, and the line equation would
            // divide by zero, so they return early.
            double dd = Cp.Distance2D( Pc );
            if (dd < ClsCrossPoints.EPSS)
                return wp;
            p2.x -= p.x; p2.y -= p.y;

            // w5 is the distance between the centers. w6 = d − r1 − r2 is positive when the
            // circles lie apart, and w7 = d − |r1 − r2| is negative when one lies inside the
            // other. When either is within EPSS of zero, sw marks near-tangency and the quadratic
            // goes to getkon2 instead of getkon.
            w5 = p2.x * p2.x + p2.y * p2.y;
            if (w5 > 0) w5 = Math.Sqrt( w5 );
            w6 = w5 - p.l - p2.l;
            if (Math.Abs( w6 ) < ClsCrossPoints.EPSS)
                sw = 1;
            // w7 is later reused for the slope, so these tests must run before it is overwritten.
            w7 = w5 - Math.Abs( p.l - p2.l );
            if (Math.Abs( w7 ) < ClsCrossPoints.EPSS)
                sw = 1;

            // Circles clearly apart, or one clearly inside the other, have no crossing.
            if (w6 > ClsCrossPoints.EPS5) {
                wp.cf = (int)e_Crs.Non;
            } else if (w7 < -ClsCrossPoints.EPS5) {
                wp.cf = (int)e_Crs.Non;
            } else {
                // w2 = (d² + r1² − r2²)/2, the right-hand side of the common-chord line. For
                // example, centers (0,0) and (8,0) with both radii 5 give w2 = 32, x = 4, y = ±3.
                w2 = -(p2.l * p2.l - p.l * p.l - p2.x * p2.x - p2.y * p2.y) / 2.0;

                // When the second center lies on this center's horizontal, the chord is vertical,
                // so x = w2/px and y = ±√(r1² − x²).
                if (Math.Abs( p2.y ) < ClsCrossPoints.EPSS) {
                    cp.pa.x = cp.pb.x = w2 / p2.x;
                    cp.pa.y = p.l * p.l - cp.pa.x * cp.pa.x;
                    if (cp.pa.y < -ClsCrossPoints.EPS5) {
                        cp.cf = (int)e_Crs.Non;
                    } else if (cp.pa.y < ClsCrossPoints.EPSS) {
                        cp.cf = (int)e_Crs.Single;
                        cp.pa.y = cp.pb.y = 0;
                    } else {
                        cp.cf = (int)e_Crs.Double;
                        if (cp.pa.y > ClsCrossPoints.EPSS)
                            cp.pa.y = Math.Sqrt( cp.pa.y );
                        cp.pb.y = -cp.pa.y;
                    }
                    wp.Set( cp );
                } else {
                    // The chord is solved along the axis where its slope stays at or below 1, as
                    // in crsrl.
                    if (Math.Abs( p2.x ) < Math.Abs( p2.y )) {
                        w7 = -p2.x / p2.y;
                        w2 /= p2.y;
                        if (sw > 0)
                            cp.getkon2( w7 * w7 + 1.0, 2.0 * w7 * w2, ((w2 - p.l) * (w2 + p.l)) );
                        else
                            cp.getkon( w7 * w7 + 1.0, 2.0 * w7 * w2,
                                ((w2 - p.l) * (w2 + p.l)) );

                        if (cp.cf > 0) {
                            cp.pa.y = cp.pa.x * w7 + w2;
                            cp.pb.y = cp.pb.x * w7 + w2;
                        }
                        wp.Set( cp );
                    } else {
                        // Steep case: y is the free variable, and the roots become the y values
                        // with x derived from them.
                        w7 = -p2.y / p2.x;
                        w2 /= p2.x;
                        if (sw > 0)
                            cp.getkon2( w7 * w7 + 1.0, 2.0 * w7 * w2, ((w2 - p.l) * (w2 + p.l)) );
                        else
                            cp.getkon( w7 * w7 + 1.0, 2.0 * w7 * w2,
                                ((w2 - p.l) * (w2 + p.l)) );

                        if (cp.cf > 0) {
                            wp.cf = cp.cf;
                            wp.pa.y = cp.pa.x;
                            wp.pb.y = cp.pb.x;
                            wp.pa.x = wp.pa.y * w7 + w2;
                            wp.pb.x = wp.pb.y * w7 + w2;
                        }
                    }
                }
            }
            // Moves the result back to world coordinates by adding Cp.
            wp.pa.x += p.x; wp.pa.y += p.y;
            wp.pb.x += p.x; wp.pb.y += p.y;
            return wp;
        }

        /// <summary>
        /// Circle–circle intersection using only the other arc's center and radius; neither span is
        /// checked.
        /// </summary>
        public ClsCrossPoints crsrr( ClsArc objA ) {
            ClsCrossPoints cp = new ClsCrossPoints();
            ClsXYZ Cp1 = new ClsXYZ( objA.Cp );
            double rr = objA.rr;
            cp = crsrr( Cp1, rr );
            return cp;
        }
        /// <summary>
        /// Returns null when the circles do not cross, the single point when they touch, and
        /// otherwise the crossing nearer pp. Callers must handle null.
        /// </summary>
        public ClsXYZ CrsRRNearPoint( ClsArc objA, ClsXYZ pp ) {
            ClsCrossPoints ws = new ClsCrossPoints();
            ClsXYZ Cp1 = new ClsXYZ( objA.Cp );
            double rr = objA.rr;
            ws = crsrr( Cp1, rr );
            if (ws.cf == 0)
                return null;
            else if (ws.cf == 1)
                return ws.pa;
            else {
                double dd = pp.Distance3D( ws.pa );
                double ee = pp.Distance3D( ws.pb );
                if (dd < ee) return ws.pa;
                else               return ws.pb;
            }
        }
        /// <summary>
        /// Prefers the crossing farther from FarPoint. When both are equally far within 1e-11, the
        /// one nearer pp is taken. No crossing gives null.
        /// </summary>
        public ClsXYZ CrsRRNearPoint( ClsArc objA, ClsXYZ pp, ClsXYZ FarPoint ) {
            ClsCrossPoints ws = new ClsCrossPoints();
            ClsXYZ Cp1 = new ClsXYZ( objA.Cp );
            double rr = objA.rr;
            ClsXYZ wp = new ClsXYZ();
            ws = crsrr( Cp1, rr );
            if (ws.cf == 0) {
                wp = null;
            } else if (ws.cf == 1) {
                wp.Set( ws.pa );
            } else {
                double dd = FarPoint.Distance3D( ws.pa );
                double ee = FarPoint.Distance3D( ws.pb );
                // The near-equal test covers crossings that lie symmetric about FarPoint, where
                // the far-point rule cannot choose.
                if (Math.Abs( dd - ee ) < 0.00000000001) {
                    dd = pp.Distance3D( ws.pa );
                    ee = pp.Distance3D( ws.pb );
                    if (dd < ee) wp.Set( ws.pa );
                    else wp.Set( ws.pb );
                } else {
                    if (dd < ee) {
                        wp.Set( ws.pb );
                    } else {
                        wp.Set( ws.pa );
                    }
                }
            }
            return wp;
        }
        /// <summary>
        /// The local rr is objA's radius, so wp2 and wA use this arc's center with objA's radius.
        /// When the circles cross twice, pa is returned if wp2, at the given angle, lies outside
        /// the arc from pa to pb, and pb otherwise.
        /// </summary>
        public ClsXYZ CrsLeftSidePoint( ClsArc objA, double angle ) {
            ClsCrossPoints ws = new ClsCrossPoints();
            ClsXYZ Cp1 = new ClsXYZ( objA.Cp );
            double rr = objA.rr;
            ClsXYZ wp2 = Cp.polarToRect( rr, angle );
            ClsXYZ wp = new ClsXYZ();
            ws = crsrr( Cp1, rr );
            if (ws.cf == 0) {
                wp = null;
            } else if (ws.cf == 1) {
                wp = ws.pa;
            } else {
                ClsArc wA = new ClsArc( Cp, rr, ws.pa, ws.pb );
                int sw = wA.chkOnline( wp2 );
                if (sw == 0) {
                    wp = ws.pa;
                } else {
                    wp = ws.pb;
                }
            }
            return wp;
        }

        /// <summary>
        /// Full-circle crossings with AreaArc, keeping only those on this arc's span; AreaArc's own
        /// span is not checked. The kept points are packed into pa first, and cf counts them.
        /// </summary>
        public ClsCrossPoints GetCrsRROnLine( ClsArc AreaArc ) {
            ClsCrossPoints wp = new ClsCrossPoints();
            wp = crsrr( AreaArc );
            // First drops pb if it is off the arc. Then, if pa is off, it drops pa too, moving pb
            // into its place when one point is left.
            if (wp.cf == (int)e_Crs.Double) {
                int cw = 0;
                if (chkOnline( wp.pb ) == (int)e_Crs.Non) cw = 1;
                if (cw == 1) --wp.cf;
            }
            if (wp.cf > (int)e_Crs.Non) {
                int cw = 0;
                if (chkOnline( wp.pa ) == (int)e_Crs.Non) cw = 1;
                if (cw == 1) {
                    --wp.cf;
                    if (wp.cf == (int)e_Crs.Single)
                        wp.pa.Set( wp.pb );
                }
            }
            return wp;
        }
        /// <summary>
        /// Offsets both arcs' radii by OffR and applies the same span-filtered intersection to the
        /// offset pair.
        /// </summary>
        public ClsCrossPoints GetCrsRROnLine( ClsArc Arc, double OffR ) {
            ClsArc ca1 = this.Offset( OffR );
            ClsArc ca2 = Arc.Offset( OffR );
            ClsCrossPoints wp = ca1.GetCrsRROnLine( ca2 );
            return wp;
        }
        /// <summary>
        /// Same packing as GetCrsRROnLine, but crossings are kept only when they lie on the line as
        /// judged by the line's chkOnline; this arc's span is not tested.
        /// </summary>
        public ClsCrossPoints GetCrsRLOnLine( ClsLine Line ) {
            ClsCrossPoints wp = new ClsCrossPoints();
            wp = crsrl( Line );
            if (wp.cf == (int)e_Crs.Double) {
                int cw = 0;
                if (Line.chkOnline( wp.pb ) == (int)e_Crs.Non) cw = 1;
                if (cw == 1) --wp.cf;
            }
            if (wp.cf > (int)e_Crs.Non) {
                int cw = 0;
                if (Line.chkOnline( wp.pa ) == (int)e_Crs.Non) cw = 1;
                if (cw == 1) {
                    --wp.cf;
                    if (wp.cf == (int)e_Crs.Single)
                        wp.pa.Set( wp.pb );
                }
            }
            return wp;
        }
        //

        public ClsCrossPoints getCrossPoint( ClsXYZ pt, ArrayList pp ) {
            // Ranks the candidate points by their angle from the start along the arc, sorts them,
            // and returns the two neighbours that enclose pt, for use as trim bounds. pp must hold
            // ClsXYZ points.
            ClsCrossPoints wp = new ClsCrossPoints();
            if (pp.Count > 0) {
                ArrayList pL = new ArrayList();
                pL = getDistance( pp );
                ArrayList pL2 = new ArrayList();
                pL2 = vectorXYZLSort( pL );
                double xx = DistanceAng( pt );
                wp = getTrimPoint( pL2, xx );
            }
            return wp;
        }

        /// <summary>
        /// Returns pp's angle measured forward from the start angle. The start is put in [0, 2π),
        /// the end is lifted above it, and pp's angle is lifted until it exceeds the start. For an
        /// arc, values past the end are brought back down by whole turns. For a circle, the value
        /// stays in (start, start + 2π].
        /// </summary>
        public double DistanceAng( ClsXYZ pp ) {
            double xx = Cp.aTan3( pp );
            double th1 = Cp.aTan3( Sp );
            double th2 = Cp.aTan3( Ep );
            if (th1 < 0) th1 += PI2;
            if (th2 < 0) th2 += PI2;
            // Guarantees the end angle is above the start, so a span that crosses zero keeps the
            // right width.
            while (th1 >= th2)
                th2 += PI2;
            while (th1 >= xx)
                xx += PI2;
            // Circles skip the wrap-down, so every point keeps its forward distance from the
            // start.
            if (Sp.Distance3D( Ep ) < ClsCrossPoints.EPSS) {         // circle
                                                                     //
            } else {
                while (xx > th2) xx -= PI2;
            }
            return xx;
        }

        /// <summary>
        /// Returns 1 when both ends and every extreme point that lies on the arc fall inside the
        /// rectangle. An arc's x and y bounds are set by its ends plus any of its 0, 90, 180 or 270
        /// degree points it passes through, so no other points need testing. Deleted arcs give 0.
        /// </summary>
        public int chkInArea( ClsXYZ sp, ClsXYZ ep ) {
            int flg = 0;
            if (!Em.ChkDel()) {
                ClsXYZ sp2 = new ClsXYZ(), ep2 = new ClsXYZ();
                sp2.Set( sp );
                ep2.Set( ep );
                if (sp.x > ep.x) {
                    sp2.x = ep.x;
                    ep2.x = sp.x;
                }
                if (sp.y > ep.y) {
                    sp2.y = ep.y;
                    ep2.y = sp.y;
                }
                // Both ends must be inside before the extreme points are checked at all.
                int tt = Sp.chkInArea( sp, ep );
                if (tt > 0) {
                    tt = Ep.chkInArea( sp, ep );
                    if (tt > 0) flg = 1;
                }
                ClsXYZ ww = new ClsXYZ();
                // Each extreme point counts only if it lies on the arc, and one extreme point
                // outside clears the result.
                if (flg == 1) {
                    ww.Set( Cp ); ww.x += rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( sp, ep );
                        if (tt == 0) flg = 0;
                    }
                }
                if (flg == 1) {
                    ww.Set( Cp ); ww.y += rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( sp, ep );
                        if (tt == 0) flg = 0;
                    }
                }
                if (flg == 1) {
                    ww.Set( Cp ); ww.x -= rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( sp, ep );
                        if (tt == 0) flg = 0;
                    }
                }
                if (flg == 1) {
                    ww.Set( Cp ); ww.y -= rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( sp, ep );
                        if (tt == 0) flg = 0;
                    }
                }
            }
            return flg;
        }
        /// <summary>
        /// Same test as chkInArea(sp, ep), against a ClsMaxMin box.
        /// </summary>
        public int chkInArea( ClsMaxMin MaxMin ) {
            int flg = 0;
            if (!Em.ChkDel()) {
                int tt = Sp.chkInArea( MaxMin );
                if (tt > 0) {
                    tt = Ep.chkInArea( MaxMin );
                    if (tt > 0) flg = 1;
                }
                ClsXYZ ww = new ClsXYZ();
                if (flg == 1) {
                    ww.Set( Cp ); ww.x += rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( MaxMin );
                        if (tt == 0) flg = 0;
                    }
                }
                if (flg == 1) {
                    ww.Set( Cp ); ww.y += rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( MaxMin );
                        if (tt == 0) flg = 0;
                    }
                }
                if (flg == 1) {
                    ww.Set( Cp ); ww.x -= rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( MaxMin );
                        if (tt == 0) flg = 0;
                    }
                }
                if (flg == 1) {
                    ww.Set( Cp ); ww.y -= rr;
                    tt = chkOnline( ww, ClsCrossPoints.EPSS );
                    if (tt > 0) {
                        tt = ww.chkInArea( MaxMin );
                        if (tt == 0) flg = 0;
                    }
                }
            }
            return flg;
        }
        /// <summary>
        /// Needs both ends strictly inside AreaArc's circle. It then returns 1 when this whole
        /// circle fits inside (center distance plus rr below AreaArc's radius) or, for a non-circle
        /// arc, when this arc has no crossing with AreaArc's circle.
        /// </summary>
        public int chkInAreaC( ClsArc AreaArc ) {
            int flg = 0;
            //
            double r1 = Sp.Distance2D( AreaArc.Cp );
            if (r1 < AreaArc.rr) {
                r1 = Ep.Distance2D( AreaArc.Cp );
                if (r1 < AreaArc.rr) {
                    r1 = Cp.Distance2D( AreaArc.Cp );
                    if ((r1 + rr) < AreaArc.rr) flg = 1;
                    //
                    r1 = Sp.Distance2D( Ep );
                    // Full circles, with Sp on Ep, skip the crossing test and rely only on the fit
                    // test above.
                    if (r1 > ClsCrossPoints.EPSS) {
                        ClsCrossPoints wp = GetCrsRROnLine( AreaArc );
                        if (wp.cf == 0) flg = 1;
                    }
                }
            }
            return flg;
        }
        /// <summary>
        /// Pairs each ClsXYZ with its forward angle from the start (DistanceAng) as a ClsXYZL,
        /// ready for sorting by l.
        /// </summary>
        public ArrayList getDistance( ArrayList pp ) {
            ArrayList dd = new ArrayList();
            foreach (ClsXYZ pp1 in pp) {
                double xx = DistanceAng( pp1 );
                ClsXYZL dt = new ClsXYZL();
                dt.Set( pp1, xx );
                dd.Add( dt );
            }
            return dd;
        }

        /// <summary>
        /// Selection sort by l in ascending order; on ties the earlier item wins. It empties pV as
        /// it goes, so the caller's list is consumed.
        /// </summary>
        public ArrayList vectorXYZLSort( ArrayList pV ) {
            ArrayList pT = new ArrayList();
            ClsXYZL pd1 = new ClsXYZL();
            ClsXYZL pd2 = new ClsXYZL();
            while (pV.Count > 0) {
                int SwOld = 0;
                for (int i = 1; i < pV.Count; ++i) {
                    pd1.Set( (ClsXYZL)pV[SwOld] );
                    pd2.Set( (ClsXYZL)pV[i] );
                    if (pd1.l > pd2.l) SwOld = i;
                }
                pT.Add( (ClsXYZL)pV[SwOld] );
                pV.RemoveAt( SwOld );
            }
            return pT;
        }
        //
        public ClsCrossPoints getTrimPoint( ArrayList pL, double xx ) {
            //  前提条件  Sp ==> Ep
            int flg = -1;
            // Drops candidates lying on Sp or Ep of a non-circle arc. It then finds the first
            // candidate whose forward angle exceeds xx and returns the pair of points around xx as
            // pa and pb.
            ClsXYZL wl = new ClsXYZL();
            ClsCrossPoints wp = new ClsCrossPoints();
            ArrayList dd = new ArrayList();
            for (int i = 0; i < pL.Count; ++i) {
                wl.Set( (ClsXYZL)pL[i] );
                //
                ClsXYZ xyz = wl.getXYZ();
                int sw = 0;
                double dd1 = Sp.Distance3D( Ep );
                // Only an arc with distinct ends filters its end points, since a circle's shared
                // end is not a real bound.
                if (dd1 > ClsCrossPoints.EPS6) {
                    if (xyz.Distance3D( Sp ) < ClsCrossPoints.EPS6) sw = 1;
                    if (xyz.Distance3D( Ep ) < ClsCrossPoints.EPS6) sw = 1;
                }
                if (sw == 0) {
                    dd.Add( (ClsXYZL)pL[i] );
                }
            }
            // flg stays −1 when xx is past every candidate.
            for (int i = 0; i < dd.Count; ++i) {
                wl.Set( (ClsXYZL)dd[i] );
                if (xx < wl.l) {
                    flg = i;
                    break;
                }
            }
            // On a circle the pieces wrap, so when xx lies before the first candidate or after the
            // last, the piece runs from the last candidate round to the first. Fewer than two
            // candidates leave nothing to bound, which gives Non.
            if (Sp.Distance3D( Ep ) < ClsCrossPoints.EPSS) { // circle
                wp.cf = (int)e_Crs.Double;
                if (flg == 0) {
                    if (dd.Count > 1) {
                        wl.Set( (ClsXYZL)dd[flg] );
                        wp.pb = wl.getXYZ();
                        flg = dd.Count - 1;
                        wl.Set( (ClsXYZL)dd[flg] );
                        wp.pa = wl.getXYZ();
                    } else {
                        wp.cf = (int)e_Crs.Non;
                    }
                } else if (flg == -1) {
                    if (dd.Count > 1) {
                        wl.Set( (ClsXYZL)dd[0] );
                        wp.pb = wl.getXYZ();
                        flg = dd.Count - 1;
                        wl.Set( (ClsXYZL)dd[flg] );
                        wp.pa = wl.getXYZ();
                    } else {
                        wp.cf = (int)e_Crs.Non;
                    }

                } else {
                    if (flg > 0) {
                        wl.Set( (ClsXYZL)dd[flg] );
                        wp.pb = wl.getXYZ();
                        --flg;
                        wl.Set( (ClsXYZL)dd[flg] );
                        wp.pa = wl.getXYZ();
                    } else {
                        wp.cf = (int)e_Crs.Non;
                    }
                }
            } else {
                // On an arc the ends bound the outer pieces. With no candidates the whole arc is
                // returned. Before the first candidate the piece is Sp to that candidate, after
                // the last it is that candidate to Ep, and otherwise it runs between neighbours.
                // For example, candidates at 1.0 and 2.0 with xx 1.5 give dd[0] and dd[1]. The end
                // cases return this arc's own Sp and Ep objects, not copies.
                wp.cf = (int)e_Crs.Double;
                if (dd.Count == 0) {
                    wp.pa = Sp;
                    wp.pb = Ep;
                } else {
                    if (flg == 0) {
                        wp.pa = Sp;
                        wl.Set( (ClsXYZL)dd[flg] );
                        wp.pb = wl.getXYZ();
                    } else if (flg == -1) {
                        flg = dd.Count - 1;
                        wl = (ClsXYZL)dd[flg];
                        wp.pa = wl.getXYZ(); wp.pb = Ep;
                    } else {
                        wl.Set( (ClsXYZL)dd[flg - 1] );
                        wp.pa.Set( wl.getXYZ() );
                        wl.Set( (ClsXYZL)dd[flg] );
                        wp.pb.Set( wl.getXYZ() );
                    }
                }
            }
            return wp;
        }
        //
        public ClsArc extArc( double ext, ClsXYZ pp ) {
            // Chooses the end nearer pp and turns the extension length into an angle ext/rr; for
            // example, ext 5 with rr 10 is 0.5 rad. The Set calls on obj go through Set(cp, cr,
            // sang, eang), so obj ends up with default element attributes.
            ClsArc obj = new ClsArc();
            obj.Set( this );
            int flg = whichNearEdge( pp );
            double th1 = ext / rr;
            ClsXYZ ang = new ClsXYZ();
            ang = getAngle();
            ClsXYZ ang2 = new ClsXYZ();
            // For the start end, obj becomes the arc of angle ext/rr ending at Sp's angle. When
            // that angle is larger than the gap the span leaves (PI2 minus span), obj is re-set to
            // run from the original end angle to Sp's angle.
            if (flg == SwStart) {
                obj.Set( Cp, Sp, -th1 );
                // PI2 − (end − start) is the free angle outside the span, which the extension is
                // compared against.
                if ((PI2 - ang.y + ang.x) < th1) {
                    ang2 = obj.getAngle();
                    obj.Set( Cp, rr, ang.y, ang2.y );
                }
            } else if (flg == SwEnd) {
                obj.Set( Cp, Ep, th1 );
                if ((PI2 - ang.y + ang.x) < th1) {
                    ang2 = obj.getAngle();
                    obj.Set( Cp, rr, ang2.x, ang.x );
                }
            }
            return obj;
        }

        /// <summary>
        /// Start and end angles of the span in x and y, from getAngle(Sp, Ep).
        /// </summary>
        public ClsXYZ getAngle() {
            ClsXYZ ang = new ClsXYZ();
            ang = getAngle( Sp, Ep );
            return ang;
        }
        /// <summary>
        /// Span width. It is always positive, and a full circle gives one full turn.
        /// </summary>
        public double getAngleDistance() {
            ClsXYZ ang = new ClsXYZ();
            ang = getAngle( Sp, Ep );
            while (ang.y <= ang.x) ang.y += PI2;
            double dd = Math.Abs( ang.y - ang.x );
            return dd;
        }
        /// <summary>
        /// pp's angle expressed near the span. It is first raised to be no less than the start. If
        /// it then lies past the end, it is lowered by a turn when it is closer to the start from
        /// below than to the end. For example, with a span of 0 to π/2, a point at 7π/4 returns
        /// −π/4.
        /// </summary>
        public double getAngle( ClsXYZ pp ) {
            ClsXYZ ang = getAngle( Sp, Ep );
            double pang = Cp.aTan3( pp );
            double ang1 = ang.x;
            double ang2 = ang.y;
            while (pang < ang1) pang += PI2;
            // Past the end, dd is the distance beyond the end and ee the distance to the start of
            // the next turn.
            if (pang > ang2) {
                ang1 += PI2;
                double dd = Math.Abs( pang - ang2 );
                double ee = Math.Abs( pang - ang1 );
                if (dd > ee) {
                    pang -= PI2;
                }
            }
            return pang;
        }

        public double getAngleSp() {
            ClsXYZ ang = getAngle( Sp, Ep );
            return ang.x;
        }
        public double getAngleEp() {
            ClsXYZ ang = getAngle( Sp, Ep );
            return ang.y;
        }
        /// <summary>
        /// Normalises both angles into [−π, π], then lifts the end until it is strictly greater
        /// than the start. The span is therefore always in (0, 2π], and equal points give a full
        /// turn. For example, 170° and −170° give 170° and 190°, a 20° span.
        /// </summary>
        public ClsXYZ getAngle( ClsXYZ sp, ClsXYZ ep ) {
            ClsXYZ ang = new ClsXYZ();
            double ang1 = Cp.aTan3( sp );
            double ang2 = Cp.aTan3( ep );
            while (ang1 < -Math.PI) ang1 += PI2;
            while (ang1 > Math.PI) ang1 -= PI2;
            while (ang2 < -Math.PI) ang2 += PI2;
            while (ang2 > Math.PI) ang2 -= PI2;
            while (ang1 >= ang2) ang2 += PI2;
            ang.x = ang1;
            ang.y = ang2;
            return ang;
        }
        //
        public ClsXYZ getDirectionPLeft( ClsXYZ sp, ClsXYZ pp ) {
            // With sp outside the circle, returns a copy of Sp, or of Ep when pp is farther from
            // sp than sp is from the center. With sp inside, returns a copy of Ep.
            // getDirectionPRight returns the opposite ends.
            ClsXYZ ang = new ClsXYZ();
            double ll = pp.Distance3D( sp );
            double r2 = Cp.Distance3D( sp );
            if (r2 > rr) {
                ang.Set( Sp );
                if (ll > r2) ang.Set( Ep );
            } else {
                ang.Set( Ep );
            }
            return ang;
        }
        public ClsXYZ getDirectionPRight( ClsXYZ sp, ClsXYZ pp ) {
            // Mirror of getDirectionPLeft: it returns Ep where that method returns Sp, and Sp
            // where it returns Ep.
            ClsXYZ ang = new ClsXYZ();
            double ll = pp.Distance3D( sp );
            double r2 = Cp.Distance3D( sp );
            if (r2 > rr) {
                ang.Set( Ep );
                if (ll > r2) ang.Set( Sp );
            } else {
                ang.Set( Sp );
            }
            return ang;
        }
        //
        public ClsArc offSet( double ll, ClsXYZ pp )  //public
        {
            // Concentric arc over the same angles, shifted by ll away from pp: the radius grows
            // when pp is outside the circle and shrinks when pp is inside. A pp exactly on the
            // circle returns an empty default arc.
            ClsArc npp = new ClsArc();
            double r2;
            ClsXYZ ang = getAngle();
            r2 = Cp.Distance3D( pp );
            if (r2 > rr) {
                npp.Set( Cp, rr + ll, ang.x, ang.y );
            } else if (r2 < rr) {
                npp.Set( Cp, rr - ll, ang.x, ang.y );
            }
            return npp;
        }
        /// <summary>
        /// Concentric arc with radius rr + ll over the angles of Sp and Ep. Returns null when the
        /// new radius is zero or less, so callers must check for null.
        /// </summary>
        public ClsArc offSet( double ll ) {
            ClsArc npp = new ClsArc();
            double th = Cp.aTan3( Sp );
            double th2 = Cp.aTan3( Ep );
            double rr2 = rr + ll;
            if (rr2 > 0)
                npp.Set( Cp, rr + ll, th, th2 );
            else
                npp = null;
            return npp;
        }
        public int chkAngle( ClsXYZ pp ) {
            // Returns 1 only when pp's angle lies strictly between the start and end angles;
            // points at either end give 0. The start is made non-negative, the end is lifted above
            // it, and pp's angle is raised to be no less than the start. For example, with a span
            // of 0 to π/2, a point at π/4 gives 1.
            int rflg = 0;
            double th = Cp.aTan3( Sp );
            double th2 = Cp.aTan3( Ep );
            double pang = Cp.aTan3( pp );
            while (th < 0) th += PI2;
            while (th >= th2) th2 += PI2;
            while (th > pang) pang += PI2;
            //
            if (th < pang && pang < th2) rflg = 1;
            return rflg;
        }
        /// <summary>
        /// Same strict inside test for a ready-made angle in radians.
        /// </summary>
        public int chkAngle( double pang ) {
            int rflg = 0;

            double th = Cp.aTan3( Sp );
            double th2 = Cp.aTan3( Ep );
            while (th < 0) th += PI2;
            while (th >= th2) th2 += PI2;
            while (th > pang) pang += PI2;
            //
            if (th < pang && pang < th2) rflg = 1;
            return rflg;
        }
        /// <summary>
        /// Returns 1 when the span is more than half a turn.
        /// </summary>
        public int chkAngle() {
            ClsXYZ obj = getAngle();
            double dd = obj.y - obj.x;
            int flg = 0;
            if (Math.Abs( dd ) > Math.PI) flg = 1;
            return flg;
        }
        public int chkTangentCircle( int io, ClsArc Obj ) //public
        {
            // Returns 1 when the center distance matches rr + Obj.rr (outer tangency) or |rr −
            // Obj.rr| (inner tangency) within 0.0002.
            double ws = 0.0002;
            double w1, w2;
            double w10 = 0.0;
            double w11 = 0.0;

            w10 = Cp.Distance2D( Obj.Cp );
            if (io > 0) {
                w1 = Math.Abs( w10 - rr - Obj.rr );
                w11 = Math.Abs( w10 - Math.Abs( rr - Obj.rr ) );
            } else {
                w1 = Math.Abs( w10 - rr - Obj.rr );
                w11 = Math.Abs( w10 - Math.Abs( rr - Obj.rr ) );
            }

            int w3 = 0;
            if (w1 < ws)
                w3 = 1;
            if (w11 < ws)
                w3 = 1;

            return w3;
        }
        /// <summary>
        /// With io 1, tests outer tangency within 0.0002. Otherwise it tests d − |r1 − r2| &lt;
        /// 0.0002, which also holds whenever one circle lies inside the other; for example,
        /// distance 1 with radii 5 and 2 gives −2, so flag is 1.
        /// </summary>
        public int chkC( int io, ClsArc Obj ) {
            int flag = 0;
            double w10 = Cp.Distance2D( Obj.Cp );
            if (io == 1) {
                double w6 = Math.Abs( w10 - rr - Obj.rr );
                if (w6 < 0.0002)
                    flag = 1;
            } else {           //内径接触
                double w7 = w10 - Math.Abs( rr - Obj.rr );
                if (w7 < 0.0002)
                    flag = 1;
            }
            return flag;
        }
        /// <summary>
        /// Exact match within EPSS of center, radius and both ends in order. An arc with Sp and Ep
        /// swapped does not match.
        /// </summary>
        public bool IsSame( ClsArc obj ) {
            bool sw = false;
            if (Cp.Distance3D( obj.Cp ) < ClsCrossPoints.EPSS) {
                if (Sp.Distance3D( obj.Sp ) < ClsCrossPoints.EPSS) {
                    if (Ep.Distance3D( obj.Ep ) < ClsCrossPoints.EPSS) {
                        if (Math.Abs( rr - obj.rr ) < ClsCrossPoints.EPSS) {
                            sw = true;
                        }
                    }
                }
            }
            return sw;
        }

        /// <summary>
        /// Returns the point at angle th on the circle in x and y without changing the arc.
        /// </summary>
        public ClsXYZ SetAngle( double th ) {
            ClsXYZ obj = new ClsXYZ();
            obj.x = Cp.x + rr * Math.Cos( th );
            obj.y = Cp.y + rr * Math.Sin( th );
            return obj;
        }

        public int searchEdge( ClsXYZ pp, double eps ) {
            eps = ClsCrossPoints.EPSS;
            // Matches pp against Sp (Edge1) and Ep (Edge2) within EPSS. Ep wins when both match.
            int flg = 0;
            double aa = Sp.Distance3D( pp );
            if (aa < eps) flg = (int)e_OnLine.Edge1;
            aa = Ep.Distance3D( pp );
            if (aa < eps) flg = (int)e_OnLine.Edge2;
            return flg;
        }

        public int searchEdge2( ClsXYZ sp, ClsXYZ pp ) {
            // On a circle, where the ends coincide, the side of sp decides: inside gives Edge1 and
            // outside gives Edge2. On an arc, pp is matched against the ends.
            int flg = (int)e_OnLine.Non;
            if (IsCircle()) {
                double aa = Cp.Distance2D( sp );
                if (aa < rr) {
                    flg = (int)e_OnLine.Edge1;
                } else {
                    flg = (int)e_OnLine.Edge2;
                }
            } else {
                double aa = Sp.Distance3D( pp );
                if (aa < ClsCrossPoints.EPSS) flg = (int)e_OnLine.Edge1;
                aa = Ep.Distance3D( pp );
                if (aa < ClsCrossPoints.EPSS) flg = (int)e_OnLine.Edge2;
            }
            return flg;
        }

        public int whichNearEdge( ClsXYZ pp ) {
            // Returns SwEnd only when Ep is strictly nearer pp. Ties go to SwStart.
            int flg = 0;
            double a1 = Sp.Distance3D( pp );
            double a2 = Ep.Distance3D( pp );
            if (a1 > a2) flg = SwEnd;
            return flg;
        }

        //
        public ClsXYZ GetEdgePoint( ClsXYZ pp ) {
            // Compares the nearest on-arc extreme point with the end nearer pp in angle, and
            // returns whichever is nearer pp.
            ClsXYZ sp = GetBasePoint( pp );

            int sw = whichNearEdgeAng( pp );

            // ep refers to this arc's own Sp or Ep object, so when the extreme point wins, ep.Set
            // overwrites that end of the arc itself.
            ClsXYZ ep = Sp;

            if (sw == (int)e_OnLine.Edge2) ep = Ep;
            double aa = pp.Distance3D( sp );
            double bb = pp.Distance3D( ep );
            // Strictly nearer only. A tie keeps the end point.
            if (aa < bb) ep.Set( sp );
            return ep;
        }
        //
        public ClsXYZ GetMiddlePoint() {
            // Point at the angular middle of the span, built through polarToRect.
            ClsXYZ ang = getAngle();
            double md = (ang.x + ang.y) * 0.5;
            ClsXYZ ep = Cp.polarToRect( rr, md );
            return ep;
        }


        public ClsXYZ GetEdgePointOp( ClsXYZ pp ) {

            // Returns this arc's own end object that lies farther in angle from pp, not a copy.
            int sw = whichNearEdgeAng( pp );

            ClsXYZ ep = Sp;
            if (sw == (int)e_OnLine.Edge1) ep = Ep;
            return ep;
        }

        public ClsArc SetEdgePoint( ClsXYZ pp ) {
            // Replaces the end nearer pp in angle with pp itself, sharing the object. A return
            // value other than 1 or 2 changes nothing.
            int sw = whichNearEdgeAng( pp );
            if (sw == (int)e_OnLine.Edge1) Sp = pp;
            if (sw == (int)e_OnLine.Edge2) Ep = pp;
            return this;
        }

        public ClsArc SetEdgePoint( ClsXYZ pp, ClsXYZList pList ) {
            // If pList matches Sp, Sp stays and Ep becomes pp. If it matches Ep, Sp becomes pp.
            // Otherwise the end nearer pp by distance is replaced.
            int sw = pList.ChkSame( Sp );
            if (sw == (int)e_OnLine.Edge1) {
                Ep = pp;
            } else {
                sw = pList.ChkSame( Ep );
                if (sw == (int)e_OnLine.Edge1) {
                    Sp = pp;
                } else {
                    sw = whichNearEdge( pp );
                    if (sw == SwStart) Sp = pp;
                    if (sw == SwEnd) Ep = pp;
                }
            }
            return this;
        }

        public ClsXYZ GetOffsetSp( double ll ) {
            // Point on the circle of radius rr + ll, turned from the start angle by ll/(rr + ll).
            // That angle gives an arc length of ll at the new radius; for example, rr 10 and ll 2
            // turn it by 2/12 rad.
            double ang = getAngleSp();
            double ang2 = ll / (rr + ll);
            ClsXYZ ep = Cp.polarToRect( (rr + ll), ang + ang2 );
            return ep;
        }
        //
        public ClsXYZ GetOffsetEp( double ll ) {
            // Same construction from the end angle, turned back toward the start.
            double ang = getAngleEp();
            double ang2 = ll / (rr + ll);
            ClsXYZ ep = Cp.polarToRect( (rr + ll), ang - ang2 );
            return ep;
        }
        public ClsArc SetEdgePoint( ClsXYZ pp, ClsXYZ pb ) {
            // When pb sits on one end, the other end is replaced with pp. Otherwise the end nearer
            // pp in angle is replaced.
            double d1 = Sp.Distance3D( pb );
            double d2 = Ep.Distance3D( pb );
            if (d1 < ClsCrossPoints.EPSS) {
                Ep = pp;
            } else if (d2 < ClsCrossPoints.EPSS) {
                Sp = pp;
            } else {
                int sw = whichNearEdgeAng( pp );
                if (sw == (int)e_OnLine.Edge1) Sp = pp;
                if (sw == (int)e_OnLine.Edge2) Ep = pp;
            }
            return this;
        }
        public ClsArc SetEdgePoint2( ClsXYZ pA, ClsXYZ pB ) {
            // Orders the two points so that the one nearer the current Sp becomes the start. Both
            // are stored by reference.
            double d1 = Sp.Distance3D( pA );
            double d2 = Sp.Distance3D( pB );
            if (d1 < d2) {
                Sp = pA; Ep = pB;
            } else {
                Sp = pB; Ep = pA;
            }
            return this;
        }
        public ClsXYZ ChkOvCutPoint( ClsXYZ pp, ClsXYZ op, ClsXYZ pt, double ll ) {
            // Builds a temporary arc between pt and op on the side of pt's nearer end. If pp is
            // not on that piece, it is replaced by GetEdgePoint(pp), which may also rewrite one of
            // this arc's ends. Otherwise pp is returned unchanged.
            int sw = whichNearEdgeAng( pt );
            ClsXYZ ep = pp;
            ClsArc obj = new ClsArc();
            if (sw == (int)e_OnLine.Edge1) {
                obj.Set( Cp, rr, pt, op );
                sw = obj.chkOnline( pp, ClsCrossPoints.EPSS );
                if (sw == (int)e_OnLine.Non) {
                    ep = GetEdgePoint( pp );
                }
            } else if (sw == (int)e_OnLine.Edge2) {
                obj.Set( Cp, rr, op, pt );
                sw = obj.chkOnline( pp, ClsCrossPoints.EPSS );
                if (sw == (int)e_OnLine.Non) {
                    ep = GetEdgePoint( pp );
                }
            }
            return ep;
        }

        //
        public ClsArc GetStartArc( ClsXYZ ps, ClsXYZ po, int NcRL, double ll ) {
            // Builds an approach arc of radius ll centered at the point Line.getLengthPoint gives
            // for po. Its other end lies at ll from that center in the ps→po direction. That
            // direction is turned a quarter turn when po is an end of this arc, clockwise for NcRL
            // 1 and counterclockwise otherwise.
            ClsLine Line = new ClsLine( ps, po );
            ClsXYZ sp = Line.getLengthPoint( po, po, ll );
            // With po not on either end the direction stays unturned.
            double ang = ps.aTan3( po );
            int sw = searchEdge( po, ClsCrossPoints.EPSS );
            if (sw == (int)e_OnLine.Edge1) {
                if (NcRL == 1) ang -= Math.PI / 2; else ang += Math.PI / 2;
            } else if (sw == (int)e_OnLine.Edge2) {
                if (NcRL == 1) ang -= Math.PI / 2; else ang += Math.PI / 2;
            }//
            ClsXYZ ep = new ClsXYZ();
            ep = sp.polarToRect( ll, ang );
            ClsArc Fig = new ClsArc();
            if (NcRL == 1) {
                Fig.Set( sp, ll, ep, po );
            } else {
                Fig.Set( sp, ll, po, ep );
            }
            return Fig;
        }
        //
        public ClsArc GetEndArc( ClsXYZ ps, ClsXYZ po, int NcRL, double ll ) {
            // Counterpart of GetStartArc with the quarter turns reversed, and the arc runs from po
            // in the NcRL 1 case.
            ClsLine Line = new ClsLine( ps, po );
            ClsXYZ sp = Line.getLengthPoint( po, po, ll );
            double ang = ps.aTan3( po );
            int sw = searchEdge( po, ClsCrossPoints.EPSS );
            if (sw == (int)e_OnLine.Edge1) {
                if (NcRL == 1) ang += Math.PI / 2; else ang -= Math.PI / 2;
            } else if (sw == (int)e_OnLine.Edge2) {
                if (NcRL == 1) ang += Math.PI / 2; else ang -= Math.PI / 2;
            }

            ClsXYZ ep = new ClsXYZ();
            ep = sp.polarToRect( ll, ang );
            ClsArc Fig = new ClsArc();
            if (NcRL == 1) {
                Fig.Set( sp, ll, po, ep );
            } else {
                Fig.Set( sp, ll, ep, po );
            }
            return Fig;
        }
        //
        public ClsCrossPoints GetCrsOnLine( ClsXYZ pc, double rr ) {
            // Crossings with the circle (pc, rr) that lie on this arc's span. A dropped pb takes
            // pa's object and a dropped pa takes pb's, so when both are dropped cf reaches 0.
            ClsCrossPoints cpp = crsrr( pc, rr );
            if (cpp.cf == (int)e_Crs.Single) {
                int n1 = chkOnline( cpp.pa );
                if (n1 == 0) cpp.cf = 0;
            } else if (cpp.cf == (int)e_Crs.Double) {
                int n1 = chkOnline( cpp.pb );
                if (n1 == 0) {
                    --cpp.cf;
                    cpp.pb = cpp.pa;
                }
                n1 = chkOnline( cpp.pa );
                if (n1 == 0) {
                    --cpp.cf;
                    cpp.pa = cpp.pb;
                }
            }
            return cpp;
        }

        public FigList.ClsFigList SortPoint( ClsXYZ pp, FigList.ClsFigList Ncp ) {
            // Orders ClsPoint items by the forward angle of their Sp from this arc's start. A list
            // with two or more items is emptied into the new one; a shorter list is returned as
            // the same object.
            FigList.ClsFigList Ncp2 = new FigList.ClsFigList();
            ArrayList td = new ArrayList();
            int cf = Ncp.Count;
            // With fewer than two items there is nothing to order.
            if (cf < 2) {
                Ncp2 = Ncp;
            } else {
                int i;
                i = 0;
                for (; i < cf; ++i) {
                    ClsPoint cp = (ClsPoint)Ncp[i];
                    double th = DistanceAng( cp.Sp );
                    td.Add( th );
                }
                if (Ncp.Count > 0) {
                    // Repeatedly removes the item with the smallest angle, keeping td in step with
                    // Ncp by index.
                    do {
                        cf = Ncp.Count;
                        int j = 0;
                        double th = (double)td[0];
                        for (i = 1; i < cf; ++i) {
                            double th2 = (double)td[i];
                            if (th > th2) {
                                j = i;
                                th = th2;
                            }
                        }
                        ClsPoint cp = (ClsPoint)Ncp[j];
                        Ncp2.Add( cp );
                        Ncp.RemoveAt( j );
                        td.RemoveAt( j );
                    } while (Ncp.Count > 0);
                }
            }
            return Ncp2;
        }

        private double GetDivTh( double inTor, double otTor ) {
            // Step angle for chord division from the inner and outer tolerances. It falls back to
            // 30 degrees when inTor exceeds rr or the computed angle exceeds a quarter turn.
            double rr2 = 2.0 * rr + otTor - inTor;
            double td = (otTor + inTor) * (rr2);
            double tt = Math.Sqrt( td );
            double th = Math.Abs( 2.0 * ClsXYZ.aTan3( tt, rr - inTor ) );
            // The 30-degree fallback also keeps a division count reasonable when the tolerances
            // are large next to rr.
            if (inTor > rr || th > Math.PI / 2.0) {
                th = 30.0 * Math.PI / 180.0;
            }
            return th;
        }

        public int GetDivNo( double inTor, double otTor ) {
            // Number of steps: the span divided by the step angle, truncated, plus 1. For example,
            // a half-turn span with a 30-degree step gives 6 + 1 = 7.
            ClsXYZ th = getAngle();
            while (th.y <= th.x) th.y += PI2;
            double th1 = GetDivTh( inTor, otTor );
            // Truncation plus one makes the actual step no larger than th1.
            int n1 = (int)(Math.Abs( th.y - th.x ) / th1);
            return (n1 + 1);
        }

        public ArrayList GetTaperDataG02( int ct ) {
            // Divides the span into ct steps and lists "G01," lines walking back from the end
            // toward the start, for cutting in the clockwise direction. It emits points at end −
            // i·step for i from 1 to ct−2, then the start point. For example, ct 4 gives end−s,
            // end−2s, start.
            ArrayList dat = new ArrayList();
            string wd = "";
            ClsXYZ ep = new ClsXYZ();
            ClsXYZ ang = getAngle();
            double dd1 = (ang.y - ang.x) / ct;
            // With ct ≤ 2 only the final point is produced.
            for (int i = 1; i < ct - 1; ++i) {
                double th = ang.y - i * dd1;
                ep = Cp.polarToRect( rr, th );
                wd = "G01," + ep.toString();
                dat.Add( wd );
            }
            ep = Cp.polarToRect( rr, ang.x );
            wd = "G01," + ep.toString();
            dat.Add( wd );
            //
            return dat;
        }

        public ArrayList GetTaperDataG03( int ct ) {
            // Same as GetTaperDataG02 but walking forward from the start, finishing at the end
            // point.
            ArrayList dat = new ArrayList();
            string wd = "";
            ClsXYZ ep = new ClsXYZ();
            ClsXYZ ang = getAngle();
            double dd1 = (ang.y - ang.x) / ct;
            for (int i = 1; i < ct - 1; ++i) {
                double th = ang.x + i * dd1;
                ep = Cp.polarToRect( rr, th );
                wd = "G01," + ep.toString();
                dat.Add( wd );
            }
            ep = Cp.polarToRect( rr, ang.y );
            wd = "G01," + ep.toString();
            dat.Add( wd );
            //
            return dat;
        }

        public ClsArc GetTmpData( ClsXYZ ps, string str ) {
            // Reads one NC arc line. G02 runs clockwise from ps to the target, so the target
            // becomes Sp and ps becomes Ep, which keeps the stored arc counterclockwise. G03
            // stores ps as Sp and the target as Ep. Any other line returns null and leaves the arc
            // unchanged.
            if (str.StartsWith( "G02" )) {
                Sp.Load( 0, str );
                Ep.Set( ps );
            } else if (str.StartsWith( "G03" )) {
                Ep.Load( 0, str );
                Sp.Set( ps );
            } else {
                return null;
            }
            // The center is read from coordinate group 1 and the radius from comma field 7 of the
            // same line.
            Cp.Load( 1, str );
            string st = ClsValue.GetStrCommaPos( str, 7 );
            rr = ClsValue.StrToDouble( st );
            return this;
        }
        //
        public ClsArc getPararellArc( ClsXYZ pt, double ll ) {
            // Concentric arc at distance ll inward when pt is inside the circle and outward
            // otherwise, keeping the same angles. The radius is taken as an absolute value, so
            // with rr 10, ll 12 and pt inside, r becomes 2.
            double r = Cp.Distance2D( pt );
            if (r < rr) {
                r = rr - ll;
            } else {
                r = rr + ll;
            }
            r = Math.Abs( r );
            ClsXYZ sp = getAngle();
            ClsArc Arc = new ClsArc();
            Arc.Set( Cp, r, sp.x, sp.y );
            return Arc;
        }
        //
        public ClsCrossPoints GetMicroJointPoint( ClsXYZ MjPoint, double Nokosi ) {
            // sp is the end farther in angle from MjPoint. When sp is at least Nokosi away, the
            // circle of radius Nokosi around MjPoint is intersected with this circle. pa becomes
            // the crossing nearer sp and pb the other one. When sp is closer, an empty result is
            // returned.
            ClsCrossPoints wp = new ClsCrossPoints();
            ClsXYZ sp = GetEdgePointOp( MjPoint );
            if (sp.Distance2D(MjPoint) >= Nokosi)
            {
                wp = crsrr(MjPoint, Nokosi);
                ClsXYZ ep = wp.compareNearPoint(sp);
                ClsXYZ tp = new ClsXYZ();
                tp = wp.pa;
                // Compares with the first crossing to decide which one is left over for pb.
                if (ep.Distance3D(wp.pa) == 0.0)
                {
                    tp = wp.pb;
                }
                else
                {
                    tp = wp.pa;
                }
                wp.pa = ep;     //interSection Point
                wp.pb = tp;     //cut Length
            }

            return wp;
        }
        
        public bool ChkLayer( int lay ) {
            // A negative lay matches every layer; otherwise the layer must be equal.
            bool sw = false;
            if (lay < 0) {
                sw = true;
            } else {
                if (Em.Layer == lay) sw = true;
            }
            return sw;
        }

        public ArrayList GetTrim( ClsCrossPoints cq, ClsXYZ pc ) {
            // cq.pa and cq.pb bound the piece to remove, as produced by getTrimPoint, and the list
            // holds what remains. A piece from Sp to Ep leaves nothing. A piece touching one end
            // leaves one arc; pc, when it sits on the far end, flips which side is kept. An inner
            // piece leaves two arcs, or one wrapping arc for a circle. Each new arc copies this
            // arc's element.
            ArrayList dd = new ArrayList();
            double aa = Sp.Distance3D( cq.pa );
            double bb = Ep.Distance3D( cq.pb );
            if (aa < ClsCrossPoints.EPSS) {
                if (bb < ClsCrossPoints.EPSS) {
                } else {
                    ClsArc Fig = new ClsArc();
                    Fig.Em.Set( Em );
                    aa = pc.Distance3D( Ep ); // 原点と円弧の終点の距離
                    if (aa < ClsCrossPoints.EPSS) {
                        Fig.Set( Cp, rr, Sp, cq.pb );
                    } else {
                        Fig.Set( Cp, rr, cq.pb, Ep );
                    }
                    dd.Add( Fig );
                }
            } else {
                if (bb < ClsCrossPoints.EPSS) {
                    ClsArc Fig = new ClsArc();
                    Fig.Em.Set( Em );
                    aa = pc.Distance3D( Sp ); // 原点と円弧の始点の距離
                    if (aa < ClsCrossPoints.EPSS) {
                        Fig.Set( Cp, rr, cq.pa, Ep );
                    } else {
                        Fig.Set( Cp, rr, Sp, cq.pa );
                    }
                    dd.Add( Fig );
                } else {
                    // For a circle, the remainder runs from the removal's end round to its start.
                    double aa2 = Sp.Distance3D( Ep );
                    if (aa2 < ClsCrossPoints.EPSS) {        // circle
                        ClsArc Fig = new ClsArc();
                        Fig.Em.Set( Em );
                        Fig.Set( Cp, rr, cq.pb, cq.pa );
                        dd.Add( Fig );
                    } else {
                        ClsArc Fig = new ClsArc();
                        Fig.Em.Set( Em );
                        Fig.Set( Cp, rr, cq.pb, Ep );
                        dd.Add( Fig );

                        ClsArc Fig2 = new ClsArc();
                        Fig2.Em.Set( Em );
                        Fig2.Set( Cp, rr, Sp, cq.pa );
                        dd.Add( Fig2 );
                    }
                }
            }
            return dd;
        }

        //
        public int InCircle( ClsXYZ pp ) {
            // 1 only when pp is strictly inside the circle in 2D; points on the circle give 0.
            double dd = Cp.Distance2D( pp );
            if (dd < rr) return 1;
            else         return 0;
        }

        public ArrayList GetCrossPoint( ClsLine[] Line ) {
            // Crossings of this arc with the first four lines of the array, which must hold at
            // least four. Only points lying on both the arc and the segment are kept, and they are
            // returned as one flat list.
            ArrayList dd = new ArrayList();
            for (int i = 0; i < 4; ++i) {
                ClsCrossPoints cp = crsrl( Line[i] );
                if (cp.cf == (int)e_Crs.Double) {
                    int sw = 0;
                    if (chkOnline( cp.pb ) == (int)e_Crs.Non) sw = 1;
                    if (Line[i].chkOnline( cp.pb ) == (int)e_Crs.Non) sw = 1;
                    if (sw == 1) --cp.cf;
                }
                if (cp.cf > (int)e_Crs.Non) {
                    int sw = 0;
                    if (chkOnline( cp.pa ) == (int)e_Crs.Non) sw = 1;
                    if (Line[i].chkOnline( cp.pa ) == (int)e_Crs.Non) sw = 1;
                    if (sw == 1) {
                        --cp.cf;
                        if (cp.cf == (int)e_Crs.Single)
                            cp.pa.Set( cp.pb );
                    }
                }
                if (cp.cf > (int)e_Crs.Non) {
                    dd.Add( cp.pa );
                    if (cp.cf == (int)e_Crs.Double)
                        dd.Add( cp.pb );
                }
            }
            return dd;
        }
        //
        public ClsArc GetTmpFig( int io, ClsArc AreaArc, ClsXYZ pa ) {
            // Copy with one end moved to pa. io 1 keeps the end that lies inside AreaArc's circle
            // and io 0 keeps the end outside, judged by where Sp lies.
            ClsArc wp = new ClsArc();
            wp.Set( this );
            if (AreaArc.InCircle( Sp ) == 1) {
                if (io == 1) {
                    wp.Ep.Set( pa );
                } else {
                    wp.Sp.Set( pa );
                }
            } else {
                if (io == 0) {
                    wp.Ep.Set( pa );
                } else {
                    wp.Sp.Set( pa );
                }
            }
            return wp;
        }
        //
        public ArrayList GetTrimAreaC2( int io, ClsArc AreaArc, ClsXYZLList Dat ) {
            // sw is 1 when Sp lies on the side io selects, inside for 1 and outside for 0. Then an
            // arc splits into Sp→Dat[1] and Dat[2]→Ep, and a circle becomes Dat[2]→Dat[1].
            // Otherwise the single piece Dat[1]→Dat[2] is returned.
            ArrayList dd = new ArrayList();
            int sw = 0;
            if (io == 1) {
                if (AreaArc.InCircle( Sp ) == 1) sw = 1;
            } else {   // io=0
                if (AreaArc.InCircle( Sp ) == 0) sw = 1;
            }
            if (sw == 1) {
                if (!IsCircle()) {
                    ClsArc Fig = new ClsArc();
                    Fig.Set( this );
                    Fig.Ep.Set( Dat.GetClsXYZ( 1 ) );
                    dd.Add( Fig );
                    //
                    Fig = new ClsArc();
                    Fig.Set( this );
                    Fig.Sp.Set( Dat.GetClsXYZ( 2 ) );
                    dd.Add( Fig );
                } else {
                    ClsArc Fig = new ClsArc();
                    Fig.Set( this );
                    Fig.Sp.Set( Dat.GetClsXYZ( 2 ) );
                    Fig.Ep.Set( Dat.GetClsXYZ( 1 ) );
                    dd.Add( Fig );
                }
            } else {
                ClsArc Fig = new ClsArc();
                Fig.Set( this );
                Fig.Sp.Set( Dat.GetClsXYZ( 1 ) );
                Fig.Ep.Set( Dat.GetClsXYZ( 2 ) );
                dd.Add( Fig );
            }
            return dd;
        }
        //
        public bool IsCircle() {
            // Uses its own 3D threshold of 0.00001 rather than EPSS, so an arc whose ends are a
            // little further apart is not a circle here even where other methods treat it as one.
            double dd = Sp.Distance3D( Ep );
            if (dd < 0.00001) return true;
            else              return false;
        }

        // Add Ver 8.25
        public ClsArc Affine( ClsAffine Affine ) {
            // Transforms the three points with the affine map. The radius is recomputed as the 2D
            // distance from the new Cp to the new Sp, and Ep is not projected onto it.
            ClsArc wp = new ClsArc();
            wp.Set( this );
            wp.Sp.Set( Affine.Cvt( Sp ) );
            wp.Ep.Set( Affine.Cvt( Ep ) );
            wp.Cp.Set( Affine.Cvt( Cp ) );
            // A non-uniform scale gives a radius that fits only Sp.
            wp.rr = wp.Sp.Distance2D( wp.Cp );
            return wp;
        }

        public ArrayList DxfOut() {
            // DXF entity as group-code and value lines: 0 for ARC or CIRCLE, 8 for the layer, 6
            // for the line type, 62 for the colour, 10/20/30 for the center, 40 for the radius,
            // and for arcs 50/51 for the start and end angles in degrees, counterclockwise as DXF
            // expects.
            TalvaTia.DXF.ClsDXF Dxf = new TalvaTia.DXF.ClsDXF();
            ArrayList Plst = new ArrayList();
            string wd = "";
            Plst.Add( "  0" );
            if (Sp.Distance3D( Ep ) > ClsCrossPoints.EPSS) {
                Plst.Add( "ARC" );
            } else {
                Plst.Add( "CIRCLE" );
            }
            Plst.Add( "  8" );
            // The layer name repeats the layer number after a fixed prefix.
            wd = "_0-" + Em.Layer + "_" + Em.Layer;
            Plst.Add( wd );
            Plst.Add( "  6" );
            wd = Dxf.DxfLT.GetDxfLineType( (int)Em.LineType );
            Plst.Add( wd );
            Plst.Add( " 62" );
            wd = Dxf.DxfLC.GetDxfLineColor( (int)Em.FigColor ).ToString();
            // A converted colour of 0 is written as 7.
            if (int.Parse( wd ) == 0) {
                Plst.Add( "   7" );
            } else {
                Plst.Add( wd );
            }
            //
            Plst.Add( " 10" );
            Plst.Add( Cp.x.ToString() );
            Plst.Add( " 20" );
            Plst.Add( Cp.y.ToString() );
            Plst.Add( " 30" );
            Plst.Add( Cp.z.ToString() );
            //
            Plst.Add( " 40" );
            Plst.Add( rr.ToString() );
            //
            if (Sp.Distance3D( Ep ) > ClsCrossPoints.EPSS) {
                // The end angle comes from getAngle, so it can exceed 180 degrees and is always
                // above the start angle.
                ClsXYZ ang = this.getAngle();

                Plst.Add( " 50" );
                double dd = ang.x * 180 / Math.PI;
                Plst.Add( dd.ToString() );

                Plst.Add( " 51" );
                dd = ang.y * 180 / Math.PI;
                Plst.Add( dd.ToString() );
            }
            return Plst;
        }
        //
        public ClsArc GetCornerB( ClsXYZ p1, ClsXYZ p2 ) {
            // Of the two arcs p1→p2 and p2→p1 on this circle, returns the one with the larger
            // span. A tie keeps p1→p2.
            ClsArc Arc1 = new ClsArc();
            Arc1.Set( this );
            Arc1.Sp.Set( p1 );
            Arc1.Ep.Set( p2 );
            double aa1 = Arc1.getAngleDistance();
            //
            ClsArc Arc2 = new ClsArc();
            Arc2.Set( this );
            Arc2.Sp.Set( p2 );
            Arc2.Ep.Set( p1 );
            double aa2 = Arc2.getAngleDistance();
            if (aa1 < aa2) {
                Arc1.Set( Arc2 );
            }
            return Arc1;
        }
        //
        public ClsArc GetCornerA( ClsXYZ CrossP, ClsXYZ pp ) {
            // Moves an end to pp: the end sitting on CrossP if there is one. Otherwise Sp when
            // CrossP comes before pp in angle, and Ep when it does not.
            ClsArc Arc1 = new ClsArc();
            Arc1.Set( this );
            if (Arc1.Sp.Distance3D( CrossP ) < ClsCrossPoints.EPSS) {
                Arc1.Sp.Set( pp );
            } else if (Arc1.Ep.Distance3D( CrossP ) < ClsCrossPoints.EPSS) {
                Arc1.Ep.Set( pp );
            } else {
                double aa1 = Arc1.getAngle( CrossP );
                double aa2 = Arc1.getAngle( pp );
                if (aa1 < aa2) {
                    Arc1.Sp.Set( pp );
                } else {
                    Arc1.Ep.Set( pp );
                }
            }
            return Arc1;
        }
        //
        public ClsArc DivideArc( ClsXYZ op ) {
            // A circle becomes the half circle centred on op's direction, from a quarter turn
            // before it to a quarter turn after. Arcs are returned as an unchanged copy.
            ClsArc Arc1 = new ClsArc();
            Arc1.Set( this );

            if (Arc1.IsCircle()) {
                double rr = Arc1.Cp.aTan3( op );
                ClsXYZ s1 = Arc1.Cp.polarToRect( Arc1.rr, rr - Math.PI / 2 );
                ClsXYZ s2 = Arc1.Cp.polarToRect( Arc1.rr, rr + Math.PI / 2 );
                Arc1.Sp.Set( s1 );
                Arc1.Ep.Set( s2 );
            }
            //
            return Arc1;
        }

        // Add Ver 8.30
        public bool ChkLayerColR( int lay, int col, double rr ) {
            // All three must match, with the radius compared by exact equality.
            if (Em.Layer == lay) {
                if (Em.FigColor == col) {
                    if (this.rr == rr) return true;
                }
            }
            return false;
        }

        // Add Ver 8.30
        public bool ChkTangentFigAll( FigList.ClsFigList vecFig ) {
            // True when every line and arc in the list is tangent to this circle within EPSS.
            // Other figure types are skipped, and an empty list gives true.
            bool flg = true;
            foreach (ClsFig Fig in vecFig) {
                if (Fig.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine obj = (ClsLine)Fig;
                    double d1 = obj.DistanceLP( Cp );
                    d1 = Math.Abs( d1 - rr );
                    if (d1 >= ClsCrossPoints.EPSS) { flg = false; break; }
                }
                if (Fig.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc obj = (ClsArc)Fig;
                    double ll = obj.Cp.Distance2D( Cp );
                    if (CheckRR( ll, obj.rr ) == false) { flg = false; break; }
                }
            }
            return flg;
        }
        private bool CheckRR( double ll, double ra ) {
            // Tangent when the center distance equals the sum or the difference of the radii
            // within EPSS.
            double ss1 = rr + ra;
            double ss2 = Math.Abs( rr - ra );
            ss1 = Math.Abs( ll - ss1 );
            ss2 = Math.Abs( ll - ss2 );
            bool sw = false;
            if (ss1 < ClsCrossPoints.EPSS) sw = true;
            if (ss2 < ClsCrossPoints.EPSS) sw = true;
            return sw;
        }
        //
        public ClsArc Offset( int SwRL, double ll ) {
            // New radius rr + SwRL·ll, so SwRL +1 offsets outward and −1 inward; for example, rr
            // 10, SwRL −1 and ll 3 give 7. The ends keep their directions from Cp, and the element
            // is copied from this arc.
            double rr1 = rr + SwRL * ll;
            ClsXYZ vs = Sp.GetNormalVector( Cp );
            ClsXYZ ve = Ep.GetNormalVector( Cp );
            ClsXYZ sp = Cp.Vector( vs, rr1 );
            ClsXYZ ep = Cp.Vector( ve, rr1 );
            ClsArc cp = new ClsArc();
            cp.Set( this );
            cp.Set( Cp, rr1, sp, ep );
            return cp;
        }
        //
        public ClsArc Offset( double ll ) {
            // Same radial offset with a signed ll.
            double rr1 = rr + ll;
            ClsXYZ vs = Sp.GetNormalVector( Cp );
            ClsXYZ ve = Ep.GetNormalVector( Cp );
            ClsXYZ sp = Cp.Vector( vs, rr1 );
            ClsXYZ ep = Cp.Vector( ve, rr1 );
            ClsArc cp = new ClsArc();
            cp.Set( this );
            cp.Set( Cp, rr1, sp, ep );
            return cp;
        }

        // Ver 8.40 Add
        public ArrayList OffsetDirectLines( int SwRL, double ll ) {
            // Two lines joining each end of this arc to the matching end of its offset: index 0 at
            // the start, index 1 at the end.
            ClsArc A1 = this.Offset( SwRL, ll );
            ClsLine L1 = new ClsLine();
            L1.Set( Sp, A1.Sp );
            ClsLine L2 = new ClsLine();
            L2.Set( Ep, A1.Ep );
            ArrayList v = new ArrayList();
            v.Add( L1 );
            v.Add( L2 );
            return v;
        }
        public ClsLine OffsetDirectLine( int SwSE, int SwRL, double ll ) {
            // SwSE 1 picks the end line; any other value picks the start line.
            ArrayList v = OffsetDirectLines( SwRL, ll );
            ClsLine L = new ClsLine();
            L = (ClsLine)v[0];
            if (SwSE == 1) L = (ClsLine)v[1];
            return L;
        }
        //
        public ClsMaxMin GetMaxMin() {
            // Bounding box of the arc: both ends plus each extreme point in x and y that lies on
            // the arc. Returns null when the element's Del is not 0.
            if (Em.Del == 0) {
                ClsMaxMin wp = new ClsMaxMin();

                wp.SetMax( Sp );
                wp.SetMin( Sp );
                wp.ChkMaxMin( Sp );
                wp.ChkMaxMin( Ep );

                // Each axis point counts only if chkOnline places it on the span.
                ClsXYZ tp = new ClsXYZ( Cp.x + rr, Cp.y, Cp.z );
                int n = chkOnline( tp, ClsCrossPoints.EPSS );
                if (n > 0) {
                    wp.ChkMaxMin( tp );
                }
                tp = new ClsXYZ( Cp.x, Cp.y + rr, Cp.z );
                n = chkOnline( tp, ClsCrossPoints.EPSS );
                if (n > 0) {
                    wp.ChkMaxMin( tp );
                }
                tp = new ClsXYZ( Cp.x - rr, Cp.y, Cp.z );
                n = chkOnline( tp, ClsCrossPoints.EPSS );
                if (n > 0) {
                    wp.ChkMaxMin( tp );
                }
                tp = new ClsXYZ( Cp.x, Cp.y - rr, Cp.z );
                n = chkOnline( tp, ClsCrossPoints.EPSS );
                if (n > 0) {
                    wp.ChkMaxMin( tp );
                }
                return wp;
            } else
                return null;
        }
        // ---------------
        public ClsXYZ GetNokosiPoint(ClsXYZ Op, ClsXYZ Dp, double Nokosi)
        {
            // Works on a copy. A circle is opened at Op, with the end chosen by whichNearEdgeAng
            // moved to Dp. It then intersects that working arc with the circle of radius Nokosi
            // around Op. The result is a copy of the first crossing point whatever count was
            // found.
            ClsArc wp = new ClsArc();
            wp.Set( this );
            int sw = 0, Kitai = 0;
            // sw records the circle case for the later step.
            if (wp.IsCircle())
            {
                sw = 1;
                wp.Sp.Set(Op); wp.Ep.Set(Op);
                Kitai = wp.whichNearEdgeAng(Dp);
                if(Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(Dp);
                if(Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(Dp);
            }
            else
            {
                // On the arc branch Kitai is still 0 at this point, so neither end is moved.
                if(Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(Op);
                if(Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(Op);
            }
            // GetCrsOnLine keeps only crossings on the working arc's span.
            ClsCrossPoints cpp = wp.GetCrsOnLine(Op, Nokosi);
            if (cpp.cf == (int)e_Crs.Single)
            {
                if (sw == 1)   //円の場合
                {
                    wp.Sp.Set(Op); wp.Ep.Set(Op);
                }
                if (Kitai == 1) wp.Ep.Set( cpp.pa );
                if (Kitai == 2) wp.Sp.Set( cpp.pa );
            }
            ClsXYZ wp2 = new ClsXYZ();
            // Only cpp.pa reaches the caller; the working arc wp is not returned.
            wp2.Set( cpp.pa );
            return wp2;
        }

        //
        public ClsArc GetNokosiArc(ClsXYZ Op, ClsXYZ Dp, ClsXYZ Stp, double Nokosi)
        {
            // Works on a copy. A circle is opened at Op, and whichNearDp picks the side toward Dp,
            // moving that end to Dp. For an arc, the end nearest Dp moves to Op. With exactly one
            // crossing at distance Nokosi from Op, the circle becomes Op to the crossing on
            // Kitai's side, and the arc's moved end moves on to the crossing, shortening it
            // further.
            ClsArc wp = new ClsArc();
            wp.Set(this);
            int sw = 0, Kitai = 0, OutR = 1;
            ClsCrossPoints cpp;
            if (wp.IsCircle())
            {
                sw = 1;
                wp.Sp.Set(Op); wp.Ep.Set(Op);
                // Kitai is 1 when Dp is nearer the point a quarter turn ahead of Op and 2
                // otherwise.
                Kitai = wp.whichNearDp(Op, Dp);
                double w1 = Cp.Distance3D(Stp);
                OutR = 1;
                if (w1 < rr)
                {
                    if (Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(Dp);
                    if (Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(Dp);
                }
                else
                {
                    OutR = 0;
                    if (Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(Dp);
                    if (Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(Dp);
                }
            }
            else
            {
                // SwStart and SwEnd here come from whichNearEdge, unlike the 1/2 codes used on the
                // circle branch.
                Kitai = wp.whichNearEdge(Dp);
                if (Kitai == SwStart) wp.Sp.Set(Op);
                if (Kitai == SwEnd) wp.Ep.Set(Op);
            }
            // With no crossing or two crossings, the working arc from the first stage is returned.
            cpp = wp.GetCrsOnLine(Op, Nokosi);
            if (cpp.cf == (int)e_Crs.Single)
            {
                if (sw == 1)   //円の場合
                {
                    wp.Sp.Set(Op); wp.Ep.Set(Op);
                    if (OutR == 1)
                    {
                        if (Kitai == (int)e_OnLine.Edge1) wp.Ep.Set(cpp.pa);
                        if (Kitai == (int)e_OnLine.Edge2) wp.Sp.Set(cpp.pa);
                    }
                    else
                    {
                        if (Kitai == (int)e_OnLine.Edge1) wp.Ep.Set(cpp.pa);
                        if (Kitai == (int)e_OnLine.Edge2) wp.Sp.Set(cpp.pa);
                    }

                }
                else
                {
                    if (Kitai == SwStart) wp.Sp.Set(cpp.pa);
                    if (Kitai == SwEnd) wp.Ep.Set(cpp.pa);
                }
            }
            return wp;
        }

        //
        public ClsArc GetNokosiArcRet(ClsXYZ Op, ClsXYZ Dp, ClsXYZ Stp, double Nokosi)
        {
            // Same first stage as GetNokosiArc, but on a single crossing it keeps the other piece.
            // The circle becomes crossing→Op and the arc becomes the span between Op and the
            // crossing.
            ClsArc wp = new ClsArc();
            wp.Set(this);
            int sw = 0, Kitai = 0, OutR = 1;
            ClsCrossPoints cpp;
            if (wp.IsCircle())
            {
                sw = 1;
                wp.Sp.Set(Op); wp.Ep.Set(Op);
                Kitai = wp.whichNearDp(Op, Dp);
                double w1 = Cp.Distance3D(Stp);
                OutR = 1;
                if (w1 < rr)
                {
                    if (Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(Dp);
                    if (Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(Dp);
                }
                else
                {
                    if (Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(Dp);
                    if (Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(Dp);
                }
            }
            else
            {
                Kitai = wp.whichNearEdge(Dp);
                if (Kitai == SwStart) wp.Sp.Set(Op);
                if (Kitai == SwEnd) wp.Ep.Set(Op);
            }
            // The single-crossing rule is the same as in GetNokosiArc; only the ends that receive
            // cpp.pa differ.
            cpp = wp.GetCrsOnLine(Op, Nokosi);
            if (cpp.cf == (int)e_Crs.Single)
            {
                if (sw == 1)   //円の場合
                {
                    wp.Sp.Set(Op); wp.Ep.Set(Op);
                    if (OutR == 1)
                    {
                        if (Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(cpp.pa);
                        if (Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(cpp.pa);
                    }
                    else
                    {
                        if (Kitai == (int)e_OnLine.Edge1) wp.Sp.Set(cpp.pa);
                        if (Kitai == (int)e_OnLine.Edge2) wp.Ep.Set(cpp.pa);
                    }

                }
                else
                {
                    if (Kitai == SwStart) wp.Ep.Set(cpp.pa);
                    if (Kitai == SwEnd) wp.Sp.Set(cpp.pa);
                }
            }
            return wp;
        }

        //
        public int whichNearEdgeAng( ClsXYZ pp ) {
            // Returns 1 when pp's angle (from getAngle(pp), possibly below the start) is nearer
            // the start angle and 2 when it is nearer the end. A tie gives 1.
            int flg = 0;
            double pang = getAngle( pp );
            ClsXYZ ang = getAngle();
            // On a circle, the position past the start is compared with what remains to the end of
            // the full turn.
            if (Sp.Distance2D( Ep ) < ClsCrossPoints.EPSS) { // Circle ?
                ClsXYZ obj = getAngle();
                double d1 = getAngle( pp );
                double ss = d1 - obj.x;
                double ee = obj.y - d1;
                flg = 1;
                if (ss > ee) flg = 2;
            } else {
                flg = 1;
                double w1 = Math.Abs( ang.x - pang );
                double w2 = Math.Abs( ang.y - pang );
                if (w1 > w2) flg = 2;
            }
            return flg;
        }
        //
        public int whichNearDp( ClsXYZ op, ClsXYZ pp ) {
            // Takes the circle points a quarter turn ahead of and behind op's angle. Returns 1
            // when the one ahead is nearer pp and 2 otherwise; a tie gives 1.
            double kk = getAngle( op );
            ClsXYZ wp1 = Cp.polarToRect( rr, kk + Math.PI / 2 );
            ClsXYZ wp2 = Cp.polarToRect( rr, kk - Math.PI / 2 );
            double a1 = wp1.Distance2D( pp );
            double a2 = wp2.Distance2D( pp );
            int flg = 1;
            if (a1 > a2) flg = 2;
            return flg;
        }
        public ClsXYZ GetOtherPoint( ClsXYZ pp ) {
            // Returns a copy of the end farther from pp in 2D. A tie gives Sp.
            double d1 = Sp.Distance2D( pp );
            double d2 = Ep.Distance2D( pp );
            ClsXYZ np = new ClsXYZ();
            np.Set( Sp );
            if (d1 < d2) np.Set( Ep );
            return np;
        }
        //
        public double Length()  // 長さを求める
        {
            // Arc length as span times radius. Ends within 0.00005 count as a full circle. For
            // example, rr 10 with a span of π/2 gives about 15.708.
            ClsXYZ th = getAngle();
            double dd = th.y - th.x;
            if (Sp.Distance2D( Ep ) < 0.00005) {
                dd = PI2;
            }
            double ll = dd * rr;
            return Math.Abs( ll );
        }
        private int GetCt()   // 角度での分割数を求める
        {
            // Counts 5-degree steps in the span of the raw Sp and Ep angles, clamped to 1 through
            // 36, and stores the count in the field ct as well as returning it. For example, a
            // 90-degree span gives 18.
            double th = Cp.aTan3( Sp );
            double th2 = Cp.aTan3( Ep );
            if (th2 <= th) th2 += PI2;
            const double d10 = 5.0 * Math.PI / 180.0; // 5度
            ct = (int)((th2 - th) / d10);
            if (ct < 1) ct = 1;
            if (ct > 36) ct = 36;
            return ct;
        }
        //
        public double GetTorelanceAngleIn( double tr ) {
            // Step angle whose chord stays within tr inside the arc. The sagitta r(1 − cos(θ/2)) =
            // tr gives θ = 2·acos(1 − tr/r). For example, rr 10 and tr 0.1 give 2·acos(0.99),
            // about 0.283 rad.
            double dd = 1.0 - tr / rr;
            // tr above rr is clamped to a cosine of 0.1, and a negative tr to 1, which gives a
            // zero angle.
            if (dd < 0) dd = 0.1;
            if (dd > 1) dd = 1.0;
            dd = Math.Acos( dd );
            return dd * 2;
        }
        public double GetTorelanceAngleOut( double tr ) {
            // Step angle whose chord tangents stay within tr outside the arc: each corner lies at
            // r/cos(θ/2) = r + tr. For example, rr 10 and tr 0.1 give about 0.28 rad.
            double dd = rr / (rr + tr);
            dd = Math.Acos( dd );
            return dd * 2;
        }
        public int GetTorelanceCt( double th ) {
            // Number of whole steps of th in the span, plus one.
            ClsXYZ ang = getAngle();
            int ct = (int)((ang.y - ang.x) / th);
            ++ct;
            return ct;
        }
        public int CalcTorelanceCtIn( double tor ) {
            // Step count for the inner tolerance tor.
            double th = GetTorelanceAngleIn( tor );
            int r2 = GetTorelanceCt( th );
            return r2;
        }
        //
        public ClsXYZList GetPointListIn( int ct ) {
            // Returns Sp, the points at start + i·step for i from 1 to ct−2, and Ep, with the step
            // being the span divided by ct. For example, ct 4 gives Sp, start+s, start+2s, Ep.
            ClsXYZ ang = getAngle();
            double th = (ang.y - ang.x) / ct;
            double md = ang.x;
            ClsXYZList wp = new ClsXYZList();
            wp.Add( Sp );
            // ct of 2 or less gives only the two ends.
            for (int i = 1; i < ct - 1; ++i) {
                double th2 = md + i * th;
                ClsXYZ ep = Cp.polarToRect( rr, th2 );
                wp.Add( ep );
            }
            wp.Add( Ep );
            return wp;
        }
        //
        public ClsXYZList GetPointListOut( int ct ) {
            // Same as GetPointListIn, but each inner point sits half a step earlier, at start + (i
            // − 0.5)·step.
            ClsXYZ ang = getAngle();
            double th = (ang.y - ang.x) / ct;
            double md = ang.x;
            ClsXYZList wp = new ClsXYZList();
            wp.Add( Sp );
            for (int i = 1; i < ct - 1; ++i) {
                double th2 = md + i * th - 0.5 * th;
                ClsXYZ ep = Cp.polarToRect( rr, th2 );
                wp.Add( ep );
            }
            wp.Add( Ep );
            return wp;
        }
        //
        public ClsXYZList GetTorelancePList( int InOut, double tor ) {
            // InOut equal to Edge1 uses the inner tolerance angle; anything else uses the outer
            // one. The point list is then chosen by comparing InOut with the literal 1.
            double th = 0;
            if (InOut == (int)e_OnLine.Edge1) {
                th = GetTorelanceAngleIn( tor );
            } else {
                th = GetTorelanceAngleOut( tor );
            }
            int ct = GetTorelanceCt( th );
            ClsXYZList wp = new ClsXYZList();
            if (InOut == 1) {
                wp = GetPointListIn( ct );
            } else {
                wp = GetPointListOut( ct );
            }
            return wp;
        }
        public ClsXYZList GetPointList( int InOut, int ct ) {
            ClsXYZList wp = new ClsXYZList();
            if (InOut == (int)e_OnLine.Edge1) {
                wp = GetPointListIn( ct );
            } else {
                wp = GetPointListOut( ct );
            }
            return wp;
        }
        //

        //----------------------------------------------
        public ClsArc meterToMM() {
            // Returns a copy converted from metres to millimetres. Its points are replaced by the
            // values meterToMM returns and its radius is multiplied by 1000.
            ClsArc dd = new ClsArc( this );

            dd.Cp = Cp.meterToMM();
            dd.Sp = Sp.meterToMM();
            dd.Ep = Ep.meterToMM();
            dd.rr *= 1000;

            return dd;
        }
        //----------------------------------------------
        public ClsArc mmToMeter() {
            ClsArc dd = new ClsArc( this );

            dd.Cp = Cp.mmToMeter();
            dd.Sp = Sp.mmToMeter();
            dd.Ep = Ep.mmToMeter();
            dd.rr /= 1000;

            return dd;
        }

        //
        public ClsArc GetHalfArc( ClsXYZ pp ) {
            // Copy turned into the half circle centred on pp's direction, from a quarter turn
            // before it to a quarter turn after. The copy still shares Cp with this arc.
            ClsArc dd = new ClsArc( this );
            double ang = getAngle( pp );
            pp = Cp.polarToRect( rr, ang );
            double hp = Math.PI / 2;
            dd.Sp = Cp.polarToRect( rr, ang - hp );
            dd.Ep = Cp.polarToRect( rr, ang + hp );
            return dd;
        }
        public int ChkEdgePoint( ClsXYZ pp ) {
            // 1 when pp matches Sp, 2 when it matches Ep, and 0 otherwise. Sp is checked first.
            int flg = 0;
            if (Sp.IsSame( pp )) {
                flg = 1;
            } else if (Ep.IsSame( pp )) {
                flg = 2;
            }
            return flg;
        }

        //
        public string Hpgl2( double Scl, ClsXYZ Org ) {
            // HP-GL: pen up, absolute move to the scaled start plus Org, pen down, then AA with
            // the scaled center, the span in degrees (positive, so counterclockwise) and a chord
            // value of 5.
            ClsXYZ Cp2 = new ClsXYZ(), Sp2 = new ClsXYZ(), Ep2 = new ClsXYZ();
            Cp2 = Cp * Scl;
            Sp2 = Sp * Scl;
            Ep2 = Ep * Scl;
            ClsXYZ ang = getAngle();
            ang = ang * 180.0 / Math.PI;
            Sp2 += Org;
            Ep2 += Org;
            // Coordinates are written with three decimals.
            string st = "PU;PA" + Sp2.x.ToString( "0.000" ) + "," + Sp2.y.ToString( "0.000" ) + ";PD;\n";
            double xx = ang.y - ang.x;
            // The sweep is end minus start from getAngle, which is always positive.
            string st2 = "AA" + Cp2.x.ToString( "0.000" ) + "," + Cp2.y.ToString( "0.000" ) + "," + xx.ToString( "0.000" ) + ",5;\n";
            return (st + st2);
        }

        //
        public ClsXYZ GetOnLinePoint( ClsXYZ pp ) {
            // Projects pp radially onto the full circle: the point at distance rr from Cp in the
            // direction of pp. The span is ignored.
            ClsXYZ ap = Cp.GetVector( pp );
            ClsXYZ bp = Cp.Vector( ap, rr );
            return bp;
        }

        //
        public void Corner( ClsLine LineA, ClsLine LineB, double rr, ClsXYZ pp ) {
            // Fillet of radius rr between two lines. Both lines are offset by rr toward pp, and
            // their crossing becomes the center. The tangent points on LineA and LineB become the
            // ends. Set then copies everything, including the default element of the new arc, so
            // this arc's attributes are replaced.
            ClsLine Line1 = LineA.offSet( rr, pp );
            ClsLine Line2 = LineB.offSet( rr, pp );
            ClsCrossPoints Cp1 = Line1.crsll( Line2 );
            ClsArc Arc1 = new ClsArc( Cp1.pa, rr );
            Cp1 = Arc1.cross( LineA );
            ClsXYZ Spp = Cp1.pa;
            Cp1 = Arc1.cross( LineB );
            ClsXYZ Epp = Cp1.pa;
            ClsArc Arc2 = new ClsArc( Arc1.Cp, rr, Spp, Epp );
            Set( Arc2 );
        }
        //
        public ClsXYZList GetPoints( ClsXYZ pp ) {
            // Candidate snap points: Sp, Ep, and every axis point at 0, 90, 180, 270 and 360
            // degrees that lies on the span.
            ClsXYZList wL = new ClsXYZList();
            wL.Add( Sp );
            wL.AddChk( Ep );
            // i = 4 gives a full turn, the same position as i = 0.
            for (int i = 0; i < 5; ++i) {
                double th = i * 0.5 * Math.PI;
                ClsXYZ wp = Cp.polarToRect( rr, th );
                if (chkOnline( wp ) > 0) {
                    wL.AddChk( wp );
                }
            }
            return wL;
        }
        //
        public ClsXYZ GetNearPoint( ClsXYZ pp ) {
            // Returns a copy of the candidate nearest pp, keeping the first on ties.
            ClsXYZList plst = GetPoints( pp );
            int cf = plst.Count;
            ClsXYZ wp = new ClsXYZ();
            wp.Set( (ClsXYZ)plst[0] );
            double dd = wp.Distance3D( pp );
            for (int i = 1; i < cf; ++i) {
                ClsXYZ wp1 = (ClsXYZ)plst[i];
                double d1 = wp1.Distance3D( pp );
                if (dd > d1) {
                    wp.Set( wp1 );
                    dd = d1;
                }
            }
            return wp;
        }

        //
        public ClsXYZ GetVertcalPoint( ClsXYZ Op, ClsXYZ pp, double ll ) {
            // Point ll from Op along the radial line through Op: pointing outward when pp is
            // outside the circle and inward when it is inside.
            double r2 = Cp.Distance2D( pp );
            ClsLine Line = new ClsLine();
            if (r2 > rr) {
                Line.Set( Cp, Op );
            } else {
                Line.Set( Op, Cp );
            }
            double kk = Line.Angle();
            ClsXYZ ap = Op.polarToRect( ll, kk );
            return ap;
        }
        //
        public ClsXYZ GetVertcalPoint( ClsXYZ Op, ClsXYZ pp, double ll, double ang ) {
            // Same point as the three-argument overload, with the direction turned by a further
            // ang radians.
            double r2 = Cp.Distance2D( pp );
            ClsLine Line = new ClsLine();
            if (r2 > rr) {
                Line.Set( Cp, Op );
            } else {
                Line.Set( Op, Cp );
            }
            double kk = Line.Angle();
            ClsXYZ ap = Op.polarToRect( ll, kk + ang );
            return ap;
        }
        //
        public ClsXYZ GetExpandPoint( ClsXYZ pa, double ll ) {
            // Point ll beyond the end nearer pa, along the tangent there and pointing away from
            // the arc: a quarter turn ahead at Ep and a quarter turn back at Sp.
            double aa = Sp.Distance3D( pa );
            double bb = Ep.Distance3D( pa );
            ClsLine Line1 = new ClsLine();
            double th = 0;
            ClsXYZ ep = new ClsXYZ();
            ep.Set( Sp );
            if (aa > bb) {
                ep.Set( Ep );
                Line1.Set( Cp, ep );
                th = Line1.Angle() + 90 * PI180;
            } else {
                Line1.Set( Cp, ep );
                th = Line1.Angle() - 90 * PI180;
            }
            ClsXYZ sp = ep.polarToRect( ll, th );
            return sp;
        }
        //
        public FigList.ClsFigList Divide( ClsXYZ pp ) {
            // Splits the full circle at pp and the diametrically opposite point ap, giving ap→pp
            // and pp→ap. The original span is ignored.
            ClsLine Line = new ClsLine( Cp, pp );
            double th = Line.Angle() + Math.PI;
            ClsXYZ ap = Cp.polarToRect( rr, th );
            ClsArc Arc1 = new ClsArc();
            Arc1.Set( this );
            Arc1.Sp.Set( ap );
            Arc1.Ep.Set( pp );
            ClsArc Arc2 = new ClsArc();
            Arc2.Set( this );
            Arc2.Sp.Set( pp );
            Arc2.Ep.Set( ap );
            FigList.ClsFigList Flist = new FigList.ClsFigList();
            Flist.Add( Arc1 );
            Flist.Add( Arc2 );
            return Flist;
        }

        public FigList.ClsFigList Divide( ClsXYZ pa, ClsXYZ pb ) {
            // On a circle, keeps the single arc running from the point with the larger angle round
            // to the one with the smaller angle. On an arc, cuts out the piece between pa and pb,
            // keeping Sp to the earlier point and the later point to Ep.
            FigList.ClsFigList Flist = new FigList.ClsFigList();
            ClsArc Arc = new ClsArc( this );
            double ang1 = Arc.getAngle( pa );
            double ang2 = Arc.getAngle( pb );
            // Angles come from getAngle(pp), so points just before the start may compare as
            // smaller than both.
            if (Arc.IsCircle()) {
                ClsArc Arc1 = new ClsArc();
                Arc1.Set( Arc );
                if (ang1 < ang2) {
                    Arc1.Ep.Set( pa );
                    Arc1.Sp.Set( pb );
                } else {
                    Arc1.Sp.Set( pa );
                    Arc1.Ep.Set( pb );
                }
                Flist.Add( Arc1 );
            } else {
                ClsArc Arc1 = new ClsArc();
                Arc1.Set( Arc );
                ClsArc Arc2 = new ClsArc();
                Arc2.Set( Arc );

                if (ang1 < ang2) {
                    Arc1.Ep.Set( pa );
                    Arc2.Sp.Set( pb );
                } else {
                    Arc1.Ep.Set( pb );
                    Arc2.Sp.Set( pa );
                }
                Flist.Add( Arc1 );
                Flist.Add( Arc2 );
            }
            return Flist;
        }
        //
        public int ChkInOut( ClsXYZ pp ) {
            // In when pp is strictly inside the circle; any other point, on or outside it, gives
            // On.
            double ll = Cp.Distance3D( pp );
            int flg = (int)e_On.On;
            if (ll < rr) {
                flg = (int)e_On.In;
            }
            return flg;
        }
        //
        public string OrdOutEp( int ia, int speed, int ib, int ic ) {
            // Fixed-width comma line: Ep x, y, z, then ia, speed, ib, ic, then Cp x, y, z. A
            // non-zero speed is replaced by 5900 when the figure colour is 0.
            if (speed != 0) {
                if (Em.FigColor == 0) speed = 5900;
            }
            string Fsz = "";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Ep.x, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Ep.y, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Ep.z, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 2, ia ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 4, speed ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 2, ib ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 2, ic ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Cp.x, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Cp.y, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Cp.z, "0.0000" );
            return Fsz;
        }
        //
        public string OrdOutSp( int ia, int speed, int ib, int ic ) {
            // Same layout as OrdOutEp with Sp in place of Ep.
            if (speed != 0) {
                if (Em.FigColor == 0) speed = 5900;
            }
            string Fsz = "";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Sp.x, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Sp.y, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Sp.z, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 2, ia ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 4, speed ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 2, ib ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 2, ic ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Cp.x, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Cp.y, "0.0000" ) + ",";
            Fsz += ClsStr.ClsFormat.CvtFormat( 10, Cp.z, "0.0000" );
            return Fsz;
        }
        //
        public string Gcode2( int ai, int NcKeta ) {

            NC.ClsNcStr ncstr = new NC.ClsNcStr();
            ClsXYZ Cp1 = this.Sp;
            ClsXYZ Cp2 = this.Cp - this.Ep;

            // In incremental mode a zero move along an axis means the axis word can be left out.
            if (ai == 1)
            {
                Cp1 = this.Sp - this.Ep;
            }
            String wd11 = "X" + ncstr.NcStr(NcKeta, Cp1.x);
            wd11 = ncstr.TrimRight0(wd11);
            if (ai == 1)
            {
                if (wd11.Equals("X0."))
                {
                    wd11 = "";
                }
            }
            String wd12 = "Y" + ncstr.NcStr(NcKeta, Cp1.y);
            wd12 = ncstr.TrimRight0(wd12);
            if (ai == 1)
            {
                if (wd12.Equals("Y0."))
                {
                    wd12 = "";
                }
            }
            // NcStr formats the value with NcKeta digits, and TrimRight0 removes trailing zeros,
            // so a zero value reads "I0." and is dropped.
            String wd21 = "I" + ncstr.NcStr(NcKeta, Cp2.x);
            wd21 = ncstr.TrimRight0(wd21);
            if (wd21.Equals("I0."))
            {
                wd21 = "";
            }
            String wd22 = "J" + ncstr.NcStr(NcKeta, Cp2.y);
            wd22 = ncstr.TrimRight0(wd22);
            if (wd22.Equals("J0."))
            {
                wd22 = "";
            }
            return (wd11 + wd12 + wd21 + wd22);
        }
        //
        public string Gcode3( int ai, int NcKeta ) {
            // Body of a G03 (counterclockwise) word from Sp to Ep: the target is Ep or Ep − Sp,
            // and I/J is Cp − Sp, with the same zero-word rules as Gcode2.
            NC.ClsNcStr ncstr = new NC.ClsNcStr();
            ClsXYZ Cp1 = this.Ep;
            ClsXYZ Cp2 = this.Cp - this.Sp;

            if (ai == 1)
            {
                Cp1 = this.Ep - this.Sp;
            }
            String wd11 = "X" + ncstr.NcStr(NcKeta, Cp1.x);
            wd11 = ncstr.TrimRight0(wd11);
            if (ai == 1)
            {
                if (wd11.Equals("X0."))
                {
                    wd11 = "";
                }
            }
            String wd12 = "Y" + ncstr.NcStr(NcKeta, Cp1.y);
            wd12 = ncstr.TrimRight0(wd12);
            if (ai == 1)
            {
                if (wd12.Equals("Y0."))
                {
                    wd12 = "";
                }
            }
            String wd21 = "I" + ncstr.NcStr(NcKeta, Cp2.x);
            wd21 = ncstr.TrimRight0(wd21);
            if (wd21.Equals("I0."))
            {
                wd21 = "";
            }
            String wd22 = "J" + ncstr.NcStr(NcKeta, Cp2.y);
            wd22 = ncstr.TrimRight0(wd22);
            if (wd22.Equals("J0."))
            {
                wd22 = "";
            }
            return (wd11 + wd12 + wd21 + wd22);
        }
        //
        public void SetEpLenFromSp( double ll ) {
            // Moves Ep so that the arc length from the start is ll; for example, rr 10 and ll 5
            // put Ep 0.5 rad past the start angle.
            double th = ll / rr;
            ClsXYZ ang = getAngle();
            ClsXYZ Ep22 = Cp.polarToRect( rr, ang.x + th );
            Ep.Set( Ep22 );
        }
        //
        public void SetSpLenFromEp( double ll ) {
            // Moves Sp so that the arc length back from the end is ll.
            double th = ll / rr;
            ClsXYZ ang = getAngle();
            ClsXYZ Sp22 = Cp.polarToRect( rr, ang.y - th );
            Sp.Set( Sp22 );

        }
        //
        public ClsArc GetRArc( ClsLine LineA, ClsLine LineB, ClsXYZ pp, double ra ) {
            // Fillet of radius ra between two lines. Both are shifted toward pp by ra and
            // intersected for the center. Sp is the first crossing with LineA and Ep the first
            // with LineB, with no reordering, so the arc runs counterclockwise from the LineA
            // point to the LineB point. The arc keeps default element attributes.
            ClsLine LineC = LineA.getPararellLine( pp, ra );
            ClsLine LineD = LineB.getPararellLine( pp, ra );
            ClsXYZ wp = LineC.crsllp( LineD );
            ClsArc wA = new ClsArc();
            wA.Set( wp, ra );
            ClsCrossPoints wp0 = LineA.cross( wA );
            ClsCrossPoints wp1 = LineB.cross( wA );
            wA.Sp.Set( wp0.pa );
            wA.Ep.Set( wp1.pa );
            return wA;
        }
        //
    }
}
