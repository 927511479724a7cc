using System;

using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    /// <summary>
    /// Arc read from DXF group codes; SetAngle uses the centre and radius read so far, so codes 10,
    /// 20 and 40 must arrive before 50 and 51.
    /// </summary>
    public class ClsDxfArc : ClsFig
    {
        /// <summary>
        /// Holds the extrusion direction from codes 210 to 230; only its z is read, in GetArc and
        /// Affine.
        /// </summary>
        private ClsXYZ pp = new ClsXYZ();

        public ClsXYZ Cp = new ClsXYZ();
        public ClsXYZ Sp = new ClsXYZ();
        public ClsXYZ Ep = new ClsXYZ();

        public double rr = 0;

        // new 
        public ClsDxfArc()
        {
            Init();
        }

        // Initialize
        public void Init()
        {
            Em.Init();
            Em.FigType = SET.ClsElmType.Fig_ARC;    // arc
            Cp.Init();
            Sp.Init();
            Ep.Init();
            rr = 0;
        }

        // Set Dxf Class
        public void Set(ClsDxfArc obj)
        {
            Em.Set(obj.Em);
            Cp.Set(obj.Cp);
            Sp.Set(obj.Sp);
            Ep.Set(obj.Ep);
            rr = obj.rr;
            pp.Set(obj.pp);
        }

        // Set Dxf Data
        public void DxfSet(int no, string str, double Scale)
        {
            // CHECK DATA
            int tf = 0;
            switch (no) {
            case 5: break;		// OBJECT ID
            case 100: break;		// STANDARD CLASS MARKER
            case 1000: break;	// X DATA
            case 1001: break;	// Extended Data Section
            case 1002: break;	// X data App block
            case 1003: tf = 1; break;	// X data Layer name
            case 1004: tf = 1; break;	// X data Byte block
            case 1005: break;	// X data Database handle
            case 330: break;	// SOFT-POINTER ID/HANDLE to owner
            default: tf = 1; break;
            }
            // SET DATA
            if (tf > 0) {
                // Scale multiplies every length; the angles and the extrusion direction are read
                // unscaled.
                double dat = ClsValue.StrToDouble(str);
                double val = dat * Scale;
                switch (no) {
                case 10: Cp.x = val; break;     // Center Point X
                case 20: Cp.y = val; break;     // Center Point Y
                case 30: Cp.z = val; break;     // Center Point Z
                case 40: rr = val; break;      // Radius
                // Degrees to radians, e.g. 90 becomes pi/2; the end point is fixed now, so a later
                // radius or centre does not move it.
                case 50: Sp = SetAngle(dat * Math.PI / 180); break; // Start Angle
                case 51: Ep = SetAngle(dat * Math.PI / 180); break; // End Angle
                case 210: pp.x = dat; break;        // Extend data x
                case 220: pp.y = dat; break;
                case 230: pp.z = dat; break;
                }
            }
        }

        // Set Angle
        public ClsXYZ SetAngle(double th)
        {
            ClsXYZ p = new ClsXYZ();
            p.x = Cp.x + rr * Math.Cos(th);
            p.y = Cp.y + rr * Math.Sin(th);
            return p;
        }
        //------------------------------------------
        // Get ClsArc
        public ClsArc GetArc()
        {
            if (rr > 0) {
                ClsArc p = new ClsArc();
                // The result shares these point objects with this arc; the mirror below gives it
                // mirrored copies instead, so this arc's own Cp, Sp and Ep stay as read.
                p.Em = this.Em;
                p.Cp = this.Cp;
                p.Sp = this.Sp;
                p.Ep = this.Ep;
                p.rr = this.rr;
                // A z extrusion of -1 flips x about zero; start and end swap so the arc keeps its
                // direction, e.g. Cp.x 2 and Sp.x 5 become -2 and -5.
                if (pp.z == -1) {  // mirror
                    p.Cp = new ClsXYZ(Cp);
                    p.Sp = new ClsXYZ(Ep);
                    p.Ep = new ClsXYZ(Sp);
                    double w = Sp.x - Cp.x;
                    p.Ep.x = -Cp.x - w;
                    w = Ep.x - Cp.x;
                    p.Sp.x = -Cp.x - w;
                    p.Cp.x = -Cp.x;
                } // end of mirror
                return p;
            } else {
                // A zero or negative radius gives null, which GetVectorFig still adds to its list.
                return null;
            }
        }

        // Affine
        public void Affine(ClsAffine dat)
        {
            // A mirrored arc (extrusion z -1) is mirrored in its block first, then moved with it.
            if (pp.z == -1 && rr > 0) {
                ClsArc m = GetArc();
                Cp = m.Cp;
                Sp = m.Sp;
                Ep = m.Ep;
                pp.z = 1;
            }
            Sp = Sp.Affine(dat);
            Ep = Ep.Affine(dat);
            Cp = Cp.Affine(dat);
            // The radius is taken again from the moved points, so a non-uniform scale leaves the
            // end point off the circle.
            rr = Cp.Distance3D(Sp);
        }
    }
}
