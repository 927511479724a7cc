/*
 * Models one lead segment that is either a straight line or an arc, set by a start point Sp, an
 * end point Ep, a centre Cp and a radius rl. The points drive everything: the Set methods,
 * SetLineArc, Move and Affine rebuild the private Line and Arc from them, and drawing, hit tests
 * and DXF output go to whichever of the two la selects. Save and both Load overloads write and
 * read the same field order, as text or binary. FigObj, a second figure, goes along with them
 * stored only as three points and is rebuilt as a line or arc on load.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Collections;
using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.ClsStr;
using System.Drawing;
using TalvaTia.SYS;

namespace TalvaTia.ClsNC.WjFlow
{
    public class ClsLeed
    {
        public   ClsElm Em = new ClsElm();
        public ClsXYZ Sp = new ClsXYZ();
        public ClsXYZ Ep = new ClsXYZ();
        public ClsXYZ Cp = new ClsXYZ();
        /// <summary>
        /// io == 1 puts the given path point at Ep for a line; any other value puts it at Sp and
        /// reverses the end order passed to Arc.Set.
        /// </summary>
        public int io = 0;
        /// <summary>
        /// 1 selects the line and any other value the arc, in every method that branches on it.
        /// </summary>
        public int la = 1;

        /// <summary>
        /// Arc radius; SetArc reads the current value, so set it before calling or the default 5
        /// applies.
        /// </summary>
        public double rl = 5;

        /// <summary>
        /// A second figure kept with the lead; Save and Load keep it only as three points.
        /// </summary>
        public object FigObj = new object();

        /// <summary>
        /// Shapes derived from Sp, Ep, Cp and rl; drawing and hit tests read these, not the points.
        /// </summary>
        private ClsLine Line = new ClsLine();
        private ClsArc Arc = new ClsArc();
        /// <summary>
        /// Sets the figure type and colour to the fixed values ClsElmType.Fig_WjLeed and
        /// ClsColor.LColor_BLUE rather than taking them from obj, and shares obj's FigObj reference
        /// instead of copying it.
        /// </summary>
        public void Set(ClsLeed obj)
        {
            Em.Set(obj.Em);
            Em.FigType = ClsElmType.Fig_WjLeed;
            Em.FigColor = ClsColor.LColor_BLUE;

            Sp.Set(obj.Sp);
            Ep.Set(obj.Ep);
            Cp.Set(obj.Cp);

            io = obj.io;
            la = obj.la;
            rl = obj.rl;

            Line.Set(obj.Line);
            Arc.Set(obj.Arc);
            FigObj = obj.FigObj;
        }
        public void Set(ClsSetData obj)
        {
            // Only the four style fields are taken; FigType and the geometry stay as they were.
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        /// <summary>
        /// Builds the lead from a path point pp, a direction ang and a length len, which serves as
        /// both the line length and the arc radius. For ang = π/2 the far end is placed from the
        /// centre at ang1 = 0 when io is 1, or at ang1 = π otherwise.
        /// </summary>
        public void Set(int CkIO, int CkLA, double ang, double len, ClsXYZ pp)
        {
            Em.FigType = ClsElmType.Fig_WjLeed;
            Em.FigColor = ClsColor.LColor_BLUE;

            io = CkIO;
            la = CkLA;
            rl = len;

            if (CkIO == 1)
            {
                Ep.Set(pp);
                if (CkLA == 1)
                {
                    // The line ends at pp and starts len away along ang.
                    Sp = pp.polarToRect(len, ang);
                    Line.Set(Sp, Ep);
                }
                else
                {
                    // For an arc the centre lies len away along ang, so the path point is on the
                    // circle; as in SetArc, the arc starts there.
                    Sp.Set(pp);
                    Cp = pp.polarToRect(len, ang);
                    double ang1 = ang - Math.PI / 2.0;
                    Ep = Cp.polarToRect(len, ang1);
                    Arc.Set(Cp, len, Sp, Ep);
                }
            }
            else
            {
                // With io not 1, pp is the start for both the line and the arc.
                Sp.Set(pp);
                if (CkLA == 1)
                {
                    Ep = pp.polarToRect(len, ang);
                    Line.Set(Sp, Ep);
                }
                else
                {
                    Cp = pp.polarToRect(len, ang);
                    double ang1 = ang + Math.PI / 2.0;
                    Ep = Cp.polarToRect(len, ang1);
                    // Ep and Sp are passed in reverse order, the same order SetLineArc and Affine
                    // use when io is 0.
                    Arc.Set(Cp, len, Ep, Sp);
                }
            }
        }
        /// <summary>
        /// Builds an arc lead from start pa and centre pb, using the stored rl as radius rather
        /// than the pa-pb distance; the far end is placed from the centre at the Sp to Cp angle
        /// minus π/2 when io is 1, plus π/2 otherwise.
        /// </summary>
        public void SetArc(int CkIO, ClsXYZ pa, ClsXYZ pb)
        {
            Em.FigType = ClsElmType.Fig_WjLeed;
            Em.FigColor = ClsColor.LColor_BLUE;

            io = CkIO;
            la = 0;

            // The FigType assignment comes after this copy so that it replaces the Fig_WjLeed
            // value taken from Em.
            Arc.Em.Set(Em);
            Arc.Em.FigType = ClsElmType.Fig_ARC;
            Sp.Set(pa);
            Cp.Set(pb);
            ClsLine Lp = new ClsLine(Sp, Cp);
            double ang = Lp.Angle();
            if (CkIO == 1)
            {
                double ang1 = ang - Math.PI / 2.0;
                Ep = Cp.polarToRect(rl, ang1);
                Arc.Set(Cp, rl, Sp, Ep);
            }
            else
            {
                double ang1 = ang + Math.PI / 2.0;
                Ep = Cp.polarToRect(rl, ang1);
                Arc.Set(Cp, rl, Ep, Sp);
            }
        }
        public void SetLine(int CkIO, ClsXYZ pa, ClsXYZ pb)
        {
            Em.FigType = ClsElmType.Fig_WjLeed;
            Em.FigColor = ClsColor.LColor_BLUE;

            io = CkIO;
            la = 1;

            Sp.Set(pa);
            Ep.Set(pb);

            Line.Em.Set(Em);
            Line.Em.FigType = ClsElmType.Fig_LINE;
            Line.Set(Sp, Ep);
        }
        /// <summary>
        /// Brings the private Line or Arc back in step with Sp, Ep, Cp and rl; call it after
        /// changing those fields directly, as Move and both Load overloads do.
        /// </summary>
        public void SetLineArc()
        {
            if (la == 1)
            {
                Line.Em.Set(Em);
                Line.Em.FigType = ClsElmType.Fig_LINE;
                Line.Set(Sp, Ep);
            }
            else
            {
                Arc.Em.Set(Em);
                Arc.Em.FigType = ClsElmType.Fig_ARC;
                Arc.Set(Cp, rl, Sp, Ep);
                // When io is 0 the arc is set a second time with the ends swapped, and this last
                // call sets its direction.
                if(io==0) Arc.Set(Cp, rl, Ep, Sp);
            }
        }
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer)
        {
            if (la == 1)
            {
                // The lead's delete flag is copied onto the inner shape before drawing, because
                // that shape has its own Em.
                Line.Em.Del = Em.Del;
                Line.Draw(Gp, cp, CLayer);
            }
            else
            {
                Arc.Em.Del = Em.Del;
                Arc.Draw(Gp, cp, CLayer);
            }
        }
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer, int col, int width)
        {
            if (la == 1)
            {
                Line.Em.Del = Em.Del;
                Line.Draw(Gp, cp, CLayer, col, width, Sp, Ep);
            }
            else
            {
                Arc.Em.Del = Em.Del;
                Arc.Draw(Gp, cp, CLayer, col, width);
            }
        }
        /// <summary>
        /// Unlike the other overloads this one does not copy Em.Del, and only the line uses sp and
        /// ep; the arc draws from its own points.
        /// </summary>
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer, int col, int wid, ClsXYZ sp, ClsXYZ ep)
        {
            if (la == 1)
            {
                Line.Draw(Gp, cp, CLayer, col, wid, sp, ep);
            }
            else
            {
                Arc.Draw(Gp, cp, CLayer, col, wid);
            }
        }

        public ClsLeed Affine(ClsAffine Affine)
        {
            ClsLeed obj = new ClsLeed();
            // Set copies style and scalars first, then the three points are replaced by their
            // converted values; rl stays unchanged.
            obj.Set(this);
            obj.Sp.Set(Affine.Cvt(Sp));
            obj.Ep.Set(Affine.Cvt(Ep));
            obj.Cp.Set(Affine.Cvt(Cp));
            // The inner line and arc are rebuilt from the converted points just set on obj.
            obj.Line.Set(obj.Sp, obj.Ep);
            obj.Arc.Set(obj.Cp, rl, obj.Sp, obj.Ep);
            if (io == 0) obj.Arc.Set(obj.Cp, rl, obj.Ep, obj.Sp);
            return obj;
        }

        public void Move(ClsXYZ mv)
        {
            Sp.move(mv);
            Ep.move(mv);
            Cp.move(mv);

            // Without this call the inner shape would stay at the old position.
            SetLineArc();
        }

        public int chkOnline(ClsXYZ pp, double ll)
        {
            int ii = 0;
            if (la == 1)
            {
                ii = Line.chkOnline(pp, ll);
            }
            else
            {
                ii = Arc.chkOnline(pp, ll);
            }
            return ii;
        }
        public int search(ClsXYZ pp, double ll)
        {
            int ii = 0;
            // A lead whose Em.Del is nonzero never matches here and returns 0, while chkOnline and
            // searchEdge test it regardless.
            if (Em.Del == 0)
            {
                if (la == 1)
                {
                    ii = Line.search(pp, ll);
                }
                else
                {
                    ii = Arc.search(pp, ll);
                }
            }
            return ii;
        }
        public int searchEdge(ClsXYZ pp, double ll)
        {
            int ii = 0;
            if (la == 1)
            {
                ii = Line.searchEdge(pp, ll);
            }
            else
            {
                ii = Arc.searchEdge(pp, ll);
            }
            return ii;
        }
        public int SearchLeedInStart(ClsXYZ pp, double ll)
        {
            int ii = 0;
            if (la == 1)
            {
                // A line is tested at its start and an arc at Arc.Ep; either case returns 1 only
                // when the distance is strictly less than ll.
                double dl = Line.Sp.Distance3D(pp);
                if (dl < ll) ii = 1;
            }
            else
            {
                double dl = Arc.Ep.Distance3D(pp);
                if (dl < ll) ii = 1;
            }
            return ii;
        }
        public ArrayList DxfOut()
        {
            ArrayList vecStr = new ArrayList();
            if (la == 1)
            {
                vecStr = Line.DxfOut();
            }
            else
            {
                vecStr = Arc.DxfOut();
            }
            return vecStr;
        }

        public int chkInArea(ClsXYZ sp, ClsXYZ ep)
        {
            int ii = 0;
            if (la == 1)
            {
                ii = Line.chkInArea(sp, ep);
            }
            else
            {
                ii = Arc.chkInArea(sp, ep);
            }
            return ii;
        }
        public int chkInAreaEdge(ClsXYZ sp, ClsXYZ ep)
        {
            int ii = 0;
            if (la == 1)
            {
                ii = Line.chkInAreaEdge(sp, ep);
            }
            else
            {
                ii = Arc.chkInArea(sp, ep);
            }
            return ii;
        }

        public string toString()
        {
            return Save();
        }

        public ClsXYZ NearPoint(ClsXYZ pp)
        {
            double dl1 = Sp.Distance3D(pp);
            double dl2 = Ep.Distance3D(pp);
            ClsXYZ nnPoint = new ClsXYZ();
            nnPoint.Set(Sp);
            // The strict comparison sends ties to Sp; a new point is returned, so changing it
            // leaves the lead untouched.
            if (dl1 > dl2)
            {
                nnPoint.Set(Ep);
            }
            return nnPoint;
        }

        public int ChkEdgePoint(ClsXYZ pp)
        {
            int ii = 0;
            // Sp is tested first, so a point equal to both ends gives 1; a point equal to neither
            // gives 0.
            if (Sp.IsSame(pp))
            {
                ii = 1;
            }
            else if (Ep.IsSame(pp))
            {
                ii = 2;
            }
            return ii;
        }

        /// <summary>
        /// Formats Ep and the given codes as one comma-separated record. A line always writes 7
        /// fields with ia forced to 0; an arc writes 7 fields when ib is 0 and 10 otherwise, the
        /// last three being the centre Cp.
        /// </summary>
        public string OrdOutEp(int ia, int speed, int ib, int ic)
        {
            string str = "";
            if (la == 1)
            {
                ia = 0;
                str = str + ClsFormat.CvtFormat(10, Ep.x, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Ep.y, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Ep.z, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(2, ia) + ",";
                str = str + ClsFormat.CvtFormat(4, speed) + ",";
                str = str + ClsFormat.CvtFormat(2, ib) + ",";
                str = str + ClsFormat.CvtFormat(2, ic);
            }
            else
            {
                str = str + ClsFormat.CvtFormat(10, Ep.x, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Ep.y, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Ep.z, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(2, ia) + ",";
                str = str + ClsFormat.CvtFormat(4, speed) + ",";
                str = str + ClsFormat.CvtFormat(2, ib) + ",";
                if (ib==0)
                {
                    str = str + ClsFormat.CvtFormat(2, ic); 
                }
                else
                {
                    str = str + ClsFormat.CvtFormat(2, ic)+ ",";
                    str = str + ClsFormat.CvtFormat(10, Cp.x, "0.0000") + ",";
                    str = str + ClsFormat.CvtFormat(10, Cp.y, "0.0000") + ",";
                    str = str + ClsFormat.CvtFormat(10, Cp.z, "0.0000");
                }
            }
            return str;
        }

        /// <summary>
        /// Same record layout as OrdOutEp, but built from Sp.
        /// </summary>
        public string OrdOutSp(int ia, int speed, int ib, int ic)
        {
            string str = "";
            if (la == 1)
            {
                ia = 0;
                str = str + ClsFormat.CvtFormat(10, Sp.x, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Sp.y, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Sp.z, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(2, ia) + ",";
                str = str + ClsFormat.CvtFormat(4, speed) + ",";
                str = str + ClsFormat.CvtFormat(2, ib) + ",";
                str = str + ClsFormat.CvtFormat(2, ic);
            }
            else
            {
                str = str + ClsFormat.CvtFormat(10, Sp.x, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Sp.y, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(10, Sp.z, "0.0000") + ",";
                str = str + ClsFormat.CvtFormat(2, ia) + ",";
                str = str + ClsFormat.CvtFormat(4, speed) + ",";
                str = str + ClsFormat.CvtFormat(2, ib) + ",";
                if (ib == 0)
                {
                    str = str + ClsFormat.CvtFormat(2, ic);
                }
                else
                {
                    str = str + ClsFormat.CvtFormat(2, ic) + ",";
                    str = str + ClsFormat.CvtFormat(10, Cp.x, "0.0000") + ",";
                    str = str + ClsFormat.CvtFormat(10, Cp.y, "0.0000") + ",";
                    str = str + ClsFormat.CvtFormat(10, Cp.z, "0.0000");
                }
            }
            return str;
        }
        public string Save()
        {
            string Line;
            // FigType is forced before writing, so the saved type is Fig_WjLeed whatever Em held.
            Em.FigType = ClsElmType.Fig_WjLeed;
            Line = Em.ToString() + ",";
            // Load reads io, la and rl from comma fields 5, 6 and 7, so anything inserted before
            // them here moves those positions in Load as well.
            Line += io.ToString() + ",";
            Line += la.ToString() + ",";
            Line += rl.ToString() + ",";
            Line += Sp.toString() + ",";
            Line += Ep.toString() + ",";
            Line += Cp.toString() + ",";
            // Only the exact type name picks the arc or line branch; any other FigObj writes
            // empty points.
            if (FigObj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc Obj = (ClsArc)FigObj;
                Line += Obj.Sp.toString() + ",";
                Line += Obj.Ep.toString() + ",";
                Line += Obj.Cp.toString() + ",";
            }
            else if (FigObj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine Obj = (ClsLine)FigObj;
                Line += Obj.Sp.toString() + ",";
                Line += Obj.Ep.toString() + ",";
                // Sp is written again in the centre slot, which gives zero distance between the
                // first and third points on load, so the figure comes back as a line.
                Line += Obj.Sp.toString() + ",";
            }
            else
            {
                ClsXYZ Xyz = new ClsXYZ();
                Line += Xyz.toString() + ",";
                Line += Xyz.toString() + ",";
                // Three default points are written identically, so Load finds zero spacing and
                // rebuilds this case as a line between two default points.
                Line += Xyz.toString() + ",";
            }
            return Line;
        }
        public void Save( BinaryWriter obj )
        {
            // Writes the same order as the text Save; Load(int, BinaryReader) must read it back
            // field for field.
            Em.FigType = ClsElmType.Fig_WjLeed;
            Em.Save( obj );
            obj.Write( io );
            obj.Write( la );
            obj.Write( rl );
            Sp.Save( obj );
            Ep.Save( obj );
            Cp.Save( obj );
            if (FigObj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc Obj = (ClsArc)FigObj;
                Obj.Sp.Save(obj);
                Obj.Ep.Save(obj);
                Obj.Cp.Save(obj);
            }
            else if (FigObj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine Obj = (ClsLine)FigObj;
                Obj.Sp.Save(obj);
                Obj.Ep.Save(obj);
                Obj.Sp.Save(obj);
            }
            else
            {
                ClsXYZ Xyz = new ClsXYZ();
                Xyz.Save(obj);
                Xyz.Save(obj);
                Xyz.Save(obj);
            }
        }
        public ClsLeed Load(string str)
        {
            Em.Load(str);
            io = ClsValue.GetIntCommaPos(str, 5);
            la = ClsValue.GetIntCommaPos(str, 6);
            rl = ClsValue.GetDoubleCommaPos(str, 7);
            // Indices 0 to 2 read the lead's own points and 3 to 5 read FigObj's points from the
            // same string.
            Sp.Load(0, str);
            Ep.Load(1, str);
            Cp.Load(2, str);
            ClsXYZ SpP = new ClsXYZ();
            ClsXYZ EpP = new ClsXYZ();
            ClsXYZ CpP = new ClsXYZ();
            SpP.Load(3, str);
            EpP.Load(4, str);
            CpP.Load(5, str);
            // The inner shape is rebuilt from the loaded points before FigObj is reconstructed.
            SetLineArc();
            double d1 = SpP.Distance3D(CpP);
            // A start and centre closer than 0.0005 mean a line; otherwise FigObj becomes an arc
            // with radius d1 around CpP.
            if (d1 < 0.0005)
            {
                ClsLine Obj = new ClsLine(SpP, EpP);
                FigObj = Obj;
            }
            else
            {
                ClsArc Obj = new ClsArc();
                Obj.Set(CpP, d1, SpP, EpP);
                FigObj = Obj;
            }          
            return this;
        }

        public int Load(int sw,BinaryReader obj)
        {
            try
            {
                // With sw 0 or less, Em is not read here, so the stream must already be positioned
                // at io.
                if (sw > 0) Em.Load(obj);
                io = obj.ReadInt32();
                la = obj.ReadInt32();
                rl = obj.ReadDouble();
                Sp.Load(obj);
                Ep.Load(obj);
                Cp.Load(obj);
                SetLineArc();
                ClsXYZ SpP = new ClsXYZ();
                ClsXYZ EpP = new ClsXYZ();
                ClsXYZ CpP = new ClsXYZ();
                SpP.Load(obj);
                EpP.Load(obj);
                CpP.Load(obj);
                double d1 = SpP.Distance3D(CpP);
                if (d1 < 0.0005)
                {
                    ClsLine Obj = new ClsLine(SpP, EpP);
                    FigObj = Obj;
                }
                else
                {
                    ClsArc Obj = new ClsArc();
                    Obj.Set(CpP, d1, SpP, EpP);
                    FigObj = Obj;
                }

            }
            catch (EndOfStreamException e)
            {
                // On a read failure a message is shown and -1 is returned; fields assigned before
                // the failure keep their new values.
                MessageBox.Show(e.Message, "Check");
                return -1;
            }
            catch (IOException e)
            {
                MessageBox.Show(e.Message, "Check");
                return -1;
            }
            return 0;
        }

        /// <summary>
        /// Cal Start Point
        /// </summary>
        /// <param name="LineObj">Target Line Obj</param>
        public ClsXYZ LeftPt(ClsLine LineObj)
        {
            // Crosses the Sp to Ep line with LineObj. Each end's distance from the crossing is
            // stepped off from the crossing along ML's angle plus π/2, and the end that lies
            // nearer its stepped point is returned. When crsll reports cf other than 1 the result
            // is null.
            ClsLine ML = new ClsLine(Sp, Ep);
            // This local Cp hides the field Cp for the rest of the method.
            ClsCrossPoints Cp = ML.crsll(LineObj);
            ClsXYZ pp = Cp.pa;
            if (Cp.cf == 1)
            {
                double dl1 = pp.Distance3D(LineObj.Sp);
                double dl2 = pp.Distance3D(LineObj.Ep);
                double ang = ML.Angle() + Math.PI / 2.0;
                ClsXYZ pp1 = pp.polarToRect(dl1, ang);
                ClsXYZ pp2 = pp.polarToRect(dl2, ang);
                double DL1 = pp1.Distance3D(LineObj.Sp);
                double DL2 = pp2.Distance3D(LineObj.Ep);
                if (DL1 < DL2)
                {
                    // pp is Cp.pa itself, so Set overwrites the crossing result's point rather
                    // than a copy.
                    pp.Set(LineObj.Sp);
                }
                else
                {
                    pp.Set(LineObj.Ep);
                }
            }
            else
            {
                pp = null;
            }
            return pp;
        }
        /// <summary>
        /// Cal Start Point
        /// </summary>
        /// <param name="LineObj">Target Line Obj</param>
        public ClsXYZ RightPt(ClsLine LineObj)
        {
            ClsLine ML = new ClsLine(Sp, Ep);
            if (la == 0)
            {
                // For an arc the reference line runs from the centre Cp to Sp instead of the
                // chord.
                ML.Set(Cp, Sp);
            }
            ClsCrossPoints Crs = ML.crsll(LineObj);
            ClsXYZ pp = Crs.pa;
            if (Crs.cf == 1)
            {
                double dl1 = pp.Distance3D(LineObj.Sp);
                double dl2 = pp.Distance3D(LineObj.Ep);
                // The side is ML's angle minus π/2, the opposite of LeftPt; for example an angle
                // of π/2 gives 0.
                double ang = ML.Angle() - Math.PI / 2.0;
                ClsXYZ pp1 = pp.polarToRect(dl1, ang);
                ClsXYZ pp2 = pp.polarToRect(dl2, ang);
                double DL1 = pp1.Distance3D(LineObj.Sp);
                double DL2 = pp2.Distance3D(LineObj.Ep);
                if (DL1 < DL2)
                {
                    pp.Set(LineObj.Sp);
                }
                else
                {
                    pp.Set(LineObj.Ep);
                }
            }
            else
            {
                pp = null;
            }
            return pp;
        }
    }
}
