/*
 * Lays out, draws and exports dimension figures whose kind is picked by Em.FigType: 520 builds an
 * arc and degree text about Cp, 530 a coordinate label, 540 and 545 a radius or φ diameter line,
 * and any other value (Init sets 500) the linear layout in Set(sp, ep, op, th). Each layout method
 * turns the stored points Sp, Ep, Op, Cp and the angle Th into the part figures LineM, LineS,
 * LineE, DArc and the text strSp. Drawing, HPGL2 and DXF output, hit tests and Affine read those
 * parts, and arrowheads are built on demand by the GetYa helpers. CSetDim and its CYaMaru supply
 * the gaps, text size, text position mode, number format, arrow style and the SwYa bits that
 * choose which ends get arrows. The string and binary Load methods read the raw values and then
 * rerun the layout for the stored type.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using TalvaTia.Dim;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.Plotter;
using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTia.Dim
{
    /// <summary>
    /// Every FigType other than 520, 530, 540 and 545 takes the linear path in Draw, Hpgl2 and
    /// DxfOut.
    /// </summary>
    public class ClsDimension : ClsFig
    {
        /// <summary>
        /// Replaced by Set(SDim) in the settings constructor; its skima, msKan, mojiW, mojiH,
        /// StrPos and StrFmt steer the layout, and CYaMaru steers the arrows.
        /// </summary>
        public ClsDimensionSet CSetDim = new ClsDimensionSet();
        /// <summary>
        /// Read only for type 520: SetAng centers its arc here, and the string and binary Save and
        /// Load write or read it only for that type.
        /// </summary>
        public ClsXYZ Cp = new ClsXYZ();
        /// <summary>
        /// Measured points; layout may overwrite them, as SetAng moves them onto the arc and SetR
        /// and SetD set them to LineM's ends.
        /// </summary>
        public ClsXYZ Sp = new ClsXYZ();
        public ClsXYZ Ep = new ClsXYZ();
        /// <summary>
        /// Placement point for the dimension line and text; for type 520 the string Save overwrites
        /// it with the text start strSp.Sp before writing.
        /// </summary>
        public ClsXYZ Op = new ClsXYZ();
        /// <summary>
        /// Angle in radians; strSp always receives it in degrees as Th * 180 / π, so π/2 becomes
        /// 90.
        /// </summary>
        public double Th = 0.0;
        /// <summary>
        /// Displayed text; the linear Set measures it only when it is empty, so loaded text
        /// survives re-layout, while SetAng, SetPos, SetR and SetD always overwrite it.
        /// </summary>
        public string St = "";
        /// <summary>
        /// Ku and Kd are copied, saved and loaded with St, but no layout, drawing or export method
        /// here reads them.
        /// </summary>
        public string Ku = "";
        public string Kd = "";
        /// <summary>
        /// LineS, LineE, LineM, DArc and strSp are rebuilt by the layout methods and are all that
        /// drawing, export and hit tests use.
        /// </summary>
        public ClsLine LineS = new ClsLine();
        public ClsLine LineE = new ClsLine();
        public ClsLine LineM = new ClsLine();
        public ClsArc DArc = new ClsArc();
        public ClsText2 strSp = new ClsText2();
        /// <summary>
        /// Passed by Init as the first argument of Em.Set and of each part's Em.Set.
        /// </summary>
        public int LayNo = 7;

        public ClsDimension()
        {
            Init();
        }

        /// <summary>
        /// Init runs before the copy so the passed settings are not cleared, and the text size is
        /// then taken from the copied settings.
        /// </summary>
        public ClsDimension(ClsDimensionSet SDim)
        {
            Init();
            this.Em.FigColor = SDim.Col;
            CSetDim.Set(SDim);
            strSp.mh = CSetDim.mojiH;
            strSp.mw = CSetDim.mojiW;
        }


        /// <summary>
        /// Resets to a linear dimension (FigType 500) with empty text, zero angle and freshly
        /// initialized points and parts; Cp and strSp are not reset here.
        /// </summary>
        public void Init()
        {
            int str = LayNo;
            Em.Init();
            Em.FigType = 500;
            Em.Set(str, 6, 1);
            CSetDim.Init();
            Sp.Init();
            Ep.Init();
            Op.Init();
            St = "";
            Ku = "";
            Kd = "";
            Th = 0;
            LineM.Init();
            LineS.Init();
            LineE.Init();
            DArc.Init();
            // These run after Em.Set so the four parts take this figure's color and width as
            // Em.Set has just left them.
            LineM.Em.Set(str, Em.FigColor, Em.LineWidth);
            LineS.Em.Set(str, Em.FigColor, Em.LineWidth);
            LineE.Em.Set(str, Em.FigColor, Em.LineWidth);
            DArc.Em.Set(str, Em.FigColor, Em.LineWidth);
        }

        /// <summary>
        /// Returns 1 only when the figure is not deleted and every part checked for its type
        /// reports a value above 0 for the area sp–ep; any one part outside gives 0.
        /// </summary>
        public int chkInArea(ClsXYZ sp, ClsXYZ ep)
        {
            int Sw = 0;
            if (Em.ChkDel() == false)
            {
                // The angular type has no LineM to test, so the arc takes its place.
                if (Em.FigType == 520)
                {
                    if (LineS.chkInArea(sp, ep) > 0)
                    {
                        if (LineE.chkInArea(sp, ep) > 0)
                        {
                            if (DArc.chkInArea(sp, ep) > 0)
                            {
                                if (strSp.chkInArea(sp, ep) > 0) Sw = 1;
                            }
                        }
                    }
                }
                else if (Em.FigType == 530)
                {
                    if (LineM.chkInArea(sp, ep) > 0)
                    {
                        if (LineS.chkInArea(sp, ep) > 0)
                        {
                            if (strSp.chkInArea(sp, ep) > 0) Sw = 1;
                        }
                    }
                }
                else
                {
                    if (LineM.chkInArea(sp, ep) > 0)
                    {
                        if (LineS.chkInArea(sp, ep) > 0)
                        {
                            if (LineE.chkInArea(sp, ep) > 0)
                            {
                                if (strSp.chkInArea(sp, ep) > 0) Sw = 1;
                            }
                        }
                    }
                }
            }

            return Sw;
        }

        /// <summary>
        /// Copies every stored value and part except LayNo; Affine and Move start their copies with
        /// it.
        /// </summary>
        public void Set(ClsDimension Dat)
        {
            Em.Set(Dat.Em);
            CSetDim.Set(Dat.CSetDim);
            Cp.Set(Dat.Cp);
            Sp.Set(Dat.Sp);
            Ep.Set(Dat.Ep);
            Op.Set(Dat.Op);
            St = Dat.St;
            Ku = Dat.Ku;
            Kd = Dat.Kd;
            Th = Dat.Th;
            LineM.Set(Dat.LineM);
            LineS.Set(Dat.LineS);
            LineE.Set(Dat.LineE);
            strSp.Set(Dat.strSp);
            DArc.Set(Dat.DArc);
        }

        /// <summary>
        /// Only these four attributes change; the part figures keep their own attribute values.
        /// </summary>
        public void Set(ClsSetData obj)
        {
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        /// <summary>
        /// Re-layout from the stored points: type 520 about Cp, every other type through the linear
        /// Set with the stored Th.
        /// </summary>
        public void Set()
        {
            if (Em.FigType == 520)
            {
                SetAng(Cp, Sp, Ep, Op);
            }
            else
            {
                Set(Sp, Ep, Op, Th);
            }
        }
        /// <summary>
        /// Builds a radius dimension from po, cp and mp, with St as R and the po–cp distance to
        /// three decimals; bit 1 of SwYa is set so DrawR adds the arrow at LineM.Sp.
        /// </summary>
        public void SetR(ClsXYZ po, ClsXYZ cp, ClsXYZ mp)
        {
            double rr = cp.Distance3D(po);
            double r1 = po.Distance3D(mp);
            double r2 = cp.Distance3D(mp);
            Em.FigType = 540;
            CSetDim.CYaMaru.SwYa = 1;
            St = "R" + rr.ToString("0.000");
            // LineM ends at cp only when rr is larger than both r1 and r2; every other case ends
            // at mp. Example: po (0,0), cp (10,0), mp (3,0) gives rr 10, r1 3, r2 7, so LineM runs
            // from po to cp with St "R10.000".
            if (rr > r1)
            {
                if (rr > r2)
                {
                    LineM.Sp = po;
                    LineM.Ep = cp;
                }
                else
                {
                    LineM.Sp = po;
                    LineM.Ep = mp;
                }
            }
            else
            {
                if (r1 > r2)
                {
                    LineM.Sp = po;
                    LineM.Ep = mp;
                }
                else
                {
                    LineM.Sp = po;
                    LineM.Ep = mp;
                }
            }
            // Sp, Ep and Op are taken from LineM so a later Load can rebuild LineM from Sp and Ep
            // and place the text at Op without redoing this choice.
            Sp = LineM.Sp;
            Ep = LineM.Ep;
            Th = LineM.Angle();
            // StrAngle turns the line's angle into the text angle, and the text is then placed at
            // LineM's end.
            Th = StrAngle(Th);
            Op = LineM.Ep;
            strSp.Set(Op, St, (Th * 180) / Math.PI, 6);
        }

        /// <summary>
        /// Same layout as SetR, but with FigType 545 and St as φ followed by twice rr, so po–cp
        /// distance 10 gives "φ20.000".
        /// </summary>
        public void SetD(ClsXYZ po, ClsXYZ cp, ClsXYZ mp)
        {
            double rr = cp.Distance3D(po);
            double r1 = po.Distance3D(mp);
            double r2 = cp.Distance3D(mp);
            Em.FigType = 545;
            CSetDim.CYaMaru.SwYa = 1;
            double d;
            d = rr * 2;
            St = "φ" + d.ToString("0.000");
            if (rr > r1)
            {
                if (rr > r2)
                {
                    LineM.Sp = po;
                    LineM.Ep = cp;
                }
                else
                {
                    LineM.Sp = po;
                    LineM.Ep = mp;
                }
            }
            else
            {
                if (r1 > r2)
                {
                    LineM.Sp = po;
                    LineM.Ep = mp;
                }
                else
                {
                    LineM.Sp = po;
                    LineM.Ep = mp;
                }
            }
            Sp = LineM.Sp;
            Ep = LineM.Ep;
            Th = LineM.Angle();
            Th = StrAngle(Th);
            Op = LineM.Ep;
            strSp.Set(Op, St, (Th * 180) / Math.PI, 6);
        }


        /// <summary>
        /// Keeps angles strictly between −π/2 and π/2 and adds π to any other; 2.0 becomes about
        /// 5.142 and exactly −π/2 becomes π/2. The result is not wrapped into any range.
        /// </summary>
        private double StrAngle(double th)
        {
            double ang = Math.PI / 2;
            if (th > -ang && th < ang)
            {
            }
            else
            {
                th = th + Math.PI;
            }
            return th;
        }


        /// <summary>
        /// Angular layout: the arc is centered on cp with radius equal to the cp–op distance, so op
        /// decides how far from cp the arc runs.
        /// </summary>
        public void SetAng(ClsXYZ cp, ClsXYZ sp, ClsXYZ ep, ClsXYZ op)
        {
            ClsLine l1 = new ClsLine(cp, op);
            double rr = l1.Length();

            ClsLine l2 = new ClsLine(cp, sp);
            ClsLine l3 = new ClsLine(cp, ep);
            Sp.Set(sp);
            Ep.Set(ep);

            ClsArc a1 = new ClsArc(cp, rr);
            // crsrl takes the arc's crossing with each leg line, using sp or ep as the hint, and
            // those crossings replace Sp and Ep as the arc's ends.
            Sp = a1.crsrl(l2, sp);
            Ep = a1.crsrl(l3, ep);
            a1.Set(cp, rr, Sp, Ep);

            // The extension lines along each leg are made by GetAngSunpoLine from the new arc ends
            // with the CSetDim.skima gap.
            LineS = l2.GetAngSunpoLine(Sp, CSetDim.skima);
            LineE = l3.GetAngSunpoLine(Ep, CSetDim.skima);
            // When a1.chkAngle(op) is not 1 the arc is rebuilt with its ends swapped, so which
            // side of cp the arc covers follows op as chkAngle judges it.
            if (a1.chkAngle(op) == 1)
            {
                DArc.Set(a1);
            }
            else
            {
                DArc.Set(a1.Cp, a1.rr, a1.Ep, a1.Sp);
            }
            ClsXYZ txp = new ClsXYZ(op);
            ClsXYZ tOp = new ClsXYZ();
            // Th is set to 0, so strSp gets a text angle of 0 degrees whatever the leg directions
            // are.
            Th = 0;
            double tth = l1.Angle();
            // The text start is op moved by CSetDim.msKan along the direction of the cp–op line.
            txp = op.polarToRect(CSetDim.msKan, tth);
            ClsXYZ ap1 = DArc.getAngle();
            // The shown value is the difference of the y and x parts of getAngle converted to
            // degrees; a difference of π/2 gives "90.000".
            tth = ap1.y - ap1.x;
            tth = tth * 180 / Math.PI;
            St = tth.ToString("0.000");
            strSp.Set(txp, St, (Th * 180) / Math.PI, 6);
        }

        /// <summary>
        /// Linear layout. rr, the 2D sp–op distance, is only the length of the help lines, so it
        /// must be long enough for them to cross.
        /// </summary>
        public void Set(ClsXYZ sp, ClsXYZ ep, ClsXYZ op, double th)
        {
            double rr = sp.Distance2D(op);
            Sp.Set(sp);
            Ep.Set(ep);
            Op.Set(op);
            if (th > 100000)
            {
                th = 0;
                Init();
            }
            Th = th;

            // Th is wrapped into 0..2π for the text and the default text branch, while the
            // geometry below keeps the raw th; th = −π/2 stores Th = 3π/2.
            while (Th > Math.PI * 2)
                Th = Th - Math.PI * 2;
            while (Th < 0)
                Th = Th + Math.PI * 2;
            // LineM starts at op along th, while LineS and LineE start at sp and ep at th + π/2;
            // their crossings with LineM fix the dimension line's ends.
            LineM.Sp = op;
            LineM.Ep = op.polarToRect(rr, th);
            LineS.Sp = sp;
            LineS.Ep = sp.polarToRect(rr, th + Math.PI / 2);
            LineE.Sp = ep;
            LineE.Ep = ep.polarToRect(rr, th + Math.PI / 2);

            // The pa points of the crossings become LineM's ends, so the line spans exactly
            // between the two extension lines.
            ClsCrossPoints cs1 = LineM.crsll(LineS);
            ClsCrossPoints cs2 = LineM.crsll(LineE);

            LineM.Sp = cs1.pa;
            LineM.Ep = cs2.pa;

            // Both ends of each extension line are shifted by CSetDim.skima along the direction
            // from its measured point to its crossing, leaving that gap at the measured point.
            double tth = sp.aTan3(cs1.pa);
            LineS.Sp = sp.polarToRect(CSetDim.skima, tth);
            LineS.Ep = cs1.pa.polarToRect(CSetDim.skima, tth);
            double rrr = ep.aTan3(cs2.pa);
            LineE.Sp = ep.polarToRect(CSetDim.skima, rrr);
            LineE.Ep = cs2.pa.polarToRect(CSetDim.skima, rrr);
            // The coordinate type replaces the computed lines: LineS and LineE become sp to op and
            // LineM op to ep.
            if (Em.FigType == 530)
            {
                LineS.Sp = sp;
                LineS.Ep = op;
                LineE.Sp = sp;
                LineE.Ep = op;
                LineM.Sp = op;
                LineM.Ep = ep;
            }

            double tth1;
            double rr1;
            ClsXYZ tt1, tt2, t1;
            double tx1, tx2;
            // An empty St is measured as the distance between the two crossings and formatted by
            // GetDimStr; any other St is kept.
            if (St.Length == 0)
            {
                rr1 = cs1.pa.Distance2D(cs2.pa);
                St = GetDimStr(rr1);
            }
            // SwIO has to be set before the text placement below and before the GetYa helpers,
            // which flip the arrow direction when it is 0.
            CSetDim.CYaMaru.SwIO = ChkDimIO(op);
            tth1 = LineM.Sp.aTan3(LineM.Ep);
            tt1 = new ClsXYZ(op);
            tt2 = new ClsXYZ();
            // StrPos 1 puts the text before LineM.Sp, 2 after LineM.Ep, 3 in the middle, and any
            // other value leaves it at op or pushes a line end past the text.
            switch (CSetDim.StrPos)
            {
                case 1:
                    // CheckTH compares LineM's direction with th to decide which way the line must
                    // be extended.
                    if (CheckTH(tth1, th) == 1)
                    {
                        // op.Set writes into the object passed as op; Draw and both Load methods
                        // pass Op, so there the stored Op moves with the text.
                        op.Set(LineM.Sp);
                        tt2.Set(op);
                        // The line is lengthened by the text width plus half a character; St
                        // "25.0" with mojiW 3 gives 4 * 3 + 1.5 = 13.5.
                        tx1 = St.Length * CSetDim.mojiW + CSetDim.mojiW * 0.5;
                        tt2 = tt2.polarToRect(tx1, th - Math.PI);
                        LineM.Sp.Set(tt2);
                        if (CheckTH(Th, th) == 1)
                            op.Set(tt2);
                        tt2.Set(LineM.Ep);
                        // The other end is extended by YaLen so the arrow there has room on the
                        // line.
                        tt2 = tt2.polarToRect(CSetDim.CYaMaru.YaLen, th);
                        LineM.Ep.Set(tt2);

                    }
                    else
                    {
                        // With LineM reversed relative to th the same extension goes the other way
                        // and without the half-character margin.
                        op.Set(LineM.Sp);
                        tt2.Set(op);
                        tt2 = tt2.polarToRect(St.Length * CSetDim.mojiW, th);
                        LineM.Sp.Set(tt2);
                        tt2.Set(LineM.Ep);
                        tt2 = tt2.polarToRect(CSetDim.CYaMaru.YaLen, th - Math.PI);
                        LineM.Ep.Set(tt2);
                    }
                    break;
                case 2:
                    // Mirror of case 1, moving LineM.Ep outward by the text width and extending
                    // LineM.Sp by YaLen.
                    if (CheckTH(tth1, th) == 1)
                    {
                        op.Set(LineM.Ep);
                        tt2.Set(op);
                        tt2 = tt2.polarToRect(St.Length * CSetDim.mojiW, th);
                        LineM.Ep.Set(tt2);
                        if (CheckTH(Th, th) == 0)
                            op.Set(tt2);
                        tt2.Set(LineM.Sp);
                        tt2 = tt2.polarToRect(CSetDim.CYaMaru.YaLen, th - Math.PI);
                        LineM.Sp.Set(tt2);


                    }
                    else
                    {
                        op.Set(LineM.Ep);
                        tt2.Set(op);
                        // The margin is again St.Length * mojiW plus half a character, and the
                        // text anchor moves to the new end.
                        tx2 = St.Length * CSetDim.mojiW + CSetDim.mojiW * 0.5;
                        tt2 = tt2.polarToRect(tx2, th - Math.PI);
                        LineM.Ep.Set(tt2);
                        op.Set(tt2);
                        tt2.Set(LineM.Sp);
                        tt2 = tt2.polarToRect(CSetDim.CYaMaru.YaLen, th);
                        LineM.Sp.Set(tt2);
                    }
                    break;
                case 3:
                    // Here op is only rebound, so the caller's object is not changed; the anchor
                    // goes to LineM's middle and back by half the text width, so St of 5
                    // characters with mojiW 2 shifts it by 5.
                    op = LineM.Sp.Middle(LineM.Ep);
                    op = op.polarToRect(St.Length * CSetDim.mojiW / 2, Th - Math.PI);
                    break;
                default:
                    // With op on the line (SwIO 1) nothing moves; otherwise the line end nearer to
                    // op is pushed out to cover the text.
                    if (CSetDim.CYaMaru.SwIO == 1)
                    {
                    }
                    else
                    {
                        tt2 = op.polarToRect(St.Length * CSetDim.mojiW, Th);
                        int nn = LineM.whichNearEdge(op);
                        if (nn == 0)
                        {
                            double r1, r2;
                            r1 = LineM.Sp.Distance3D(op);
                            r2 = LineM.Sp.Distance3D(tt2);
                            // The near end moves to whichever of op and tt2 lies farther from it,
                            // so the line reaches past the whole text.
                            if (r1 < r2)
                                LineM.Sp.Set(tt2);
                            else
                                LineM.Sp.Set(op);
                            tt2.Set(LineM.Ep);
                            tt2 = tt2.polarToRect(CSetDim.CYaMaru.YaLen, th);
                            LineM.Ep.Set(tt2);
                        }
                        else
                        {
                            double r1, r2;
                            r1 = LineM.Ep.Distance3D(op);
                            r2 = LineM.Ep.Distance3D(tt2);
                            if (r1 < r2)
                                LineM.Ep.Set(tt2);
                            else
                                LineM.Ep.Set(op);
                            tt2.Set(LineM.Sp);
                            tt2 = tt2.polarToRect(CSetDim.CYaMaru.YaLen, th - Math.PI);
                            LineM.Sp.Set(tt2);
                        }

                    }

                    break;


            }
            // The text sits msKan away from op at Th + π/2, and its angle is Th in degrees.
            t1 = op.polarToRect(CSetDim.msKan, Th + Math.PI / 2);
            strSp.Set(t1, St, (Th * 180) / Math.PI, 6);
            return;
        }

        /// <summary>
        /// Coordinate label: LineM is a leader from the measured point sp to op, and LineS a
        /// horizontal-text line starting at op along th.
        /// </summary>
        public void SetPos(ClsXYZ sp, ClsXYZ op, double th)
        {
            Em.FigType = 530;
            // SwYa 2 sets only the second bit, which DrawPos, PosHpgl2 and DxfOut never test for
            // this type, so a label made here has no arrowhead.
            CSetDim.CYaMaru.SwYa = 2;
            double rr = sp.Distance2D(op);
            Sp.Set(sp);
            Op.Set(op);
            Th = th;
            // Point (12.5, 3) gives "(12.500,3.000)", 14 characters, so LineS is 14 * 3 = 42 long
            // and its end becomes Ep.
            St = "(" + sp.x.ToString("0.000") + "," + sp.y.ToString("0.000") + ")";
            LineM.Sp = sp;
            LineM.Ep = op;

            LineS.Sp = op;
            LineS.Ep = op.polarToRect(St.Length * 3, th);
            Ep.Set(LineS.Ep);
            strSp.Set(op, St, (Th * 180) / Math.PI, 6);
        }

        /// <summary>
        /// Gives 0 for StrPos 1 and 2, 1 for StrPos 3, and for any other StrPos 1 only when
        /// LineM.chkOnline(op) returns 1.
        /// </summary>
        private int ChkDimIO(ClsXYZ op)
        {
            int Sw = 1;
            switch (CSetDim.StrPos)
            {
                case 1:
                    Sw = 0;
                    break;
                case 2:
                    Sw = 0;
                    break;
                case 3:
                    Sw = 1;
                    break;
                default:
                    if (LineM.chkOnline(op) != 1) Sw = 0;
                    break;
            }
            return Sw;
        }

        /// <summary>
        /// StrFmt 1 to 6 pick 0 to 5 decimals, so 12.3456 with StrFmt 3 gives "12.35"; StrFmt 0 and
        /// values outside 0..6 keep the empty format string.
        /// </summary>
        private string GetDimStr(double ll)
        {
            string ssp = "";
            if (CSetDim.StrFmt == 0)
                ssp = "";
            if (CSetDim.StrFmt == 1)
                ssp = "0";
            if (CSetDim.StrFmt == 2)
                ssp = "0.0";
            if (CSetDim.StrFmt == 3)
                ssp = "0.00";
            if (CSetDim.StrFmt == 4)
                ssp = "0.000";
            if (CSetDim.StrFmt == 5)
                ssp = "0.0000";
            if (CSetDim.StrFmt == 6)
                ssp = "0.00000";

            string str = ll.ToString(ssp);
            return str;

        }

        private int CheckTH(double th)
        {
            while (th < 0) th = th + Math.PI * 2;
            while (th > Math.PI * 2) th = th - Math.PI * 2;

            int Sw = 0;
            if (th > Math.PI / 2)
                if (th < Math.PI / 2 * 3) Sw = 1;
            return Sw;
        }

        /// <summary>
        /// Returns 1 when the two points polarToRect places at length 1 from a new ClsXYZ, at
        /// angles Th and th, lie less than 0.5 apart, else 0.
        /// </summary>
        private int CheckTH(double Th, double th)
        {
            while (th > Math.PI * 2)
                th = th - Math.PI * 2;
            while (th < 0) th = th + Math.PI * 2;

            ClsXYZ op1 = new ClsXYZ();
            ClsXYZ t1 = op1.polarToRect(1, Th);
            ClsXYZ t2 = op1.polarToRect(1, th);
            double ll = t1.Distance3D(t2);

            int Sw = 0;
            if (ll < 0.5)
                Sw = 1;
            return Sw;
        }

        private double CheckAngle(double Ang)
        {
            while (Ang > Math.PI * 2)
                Ang = Ang - Math.PI * 2;
            while (Ang < 0) 
                Ang = Ang + Math.PI * 2;
            while (Ang <= -Math.PI / 2)
                Ang = Ang + Math.PI;
            while (Ang > Math.PI / 2)
                Ang = Ang - Math.PI;
            return Ang;

        }

        /// <summary>
        /// Uses the figure's own color and width; deleted figures and figures on layers CLayer
        /// rejects draw nothing.
        /// </summary>
        public void Draw(Graphics Gp, ClsSetData cs, ClsLayer CLayer)
        {
            if (Em.ChkDel()) return;
            if (CLayer.ChkLayer(Em.Layer) == false) return;

            if (Em.FigType == 520)
            {
                DrawAng(Gp, cs, CLayer, Em.FigColor, Em.LineWidth);
            }
            else if (Em.FigType == 530)
            {
                DrawPos(Gp, cs, CLayer, Em.FigColor, Em.LineWidth);
            }
            else if (Em.FigType == 540)
            {
                // Radius and diameter share one drawing path, since both are a line with an arrow
                // at LineM.Sp and text.
                DrawR(Gp, cs, CLayer, Em.FigColor, Em.LineWidth);
            }
            else if (Em.FigType == 545)
            {
                DrawR(Gp, cs, CLayer, Em.FigColor, Em.LineWidth);
            }
            else
            {
                Draw(Gp, cs, CLayer, Em.FigColor, Em.LineWidth);
            }
        }

        /// <summary>
        /// Draws LineM, then the arrow at LineM.Sp when bit 1 of SwYa is set, and the text last.
        /// </summary>
        public void DrawR(Graphics Gp, ClsSetData cs, ClsLayer CLayer, int col, int width)
        {
            if (Em.ChkDel()) return;
            if (CLayer.ChkLayer(Em.Layer) == false) return;
            LineM.Draw(Gp, cs, CLayer, col, width);

            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                ClsFigList lst = GetRYaSt(cs.Scale);
                lst.DrawColWidth(Gp, cs, CLayer, col, width);
            }
            strSp.Draw(Gp, cs, CLayer, col);
        }
        public void DrawD(Graphics Gp, ClsSetData cs, ClsLayer CLayer, int col, int width)
        {
            if (Em.ChkDel()) return;
            if (CLayer.ChkLayer(Em.Layer) == false) return;
            LineM.Draw(Gp, cs, CLayer, col, width);

            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                ClsFigList lst = GetRYaSt(cs.Scale);
                lst.DrawColWidth(Gp, cs, CLayer, col, width);
            }
            strSp.Draw(Gp, cs, CLayer, col);
        }

        /// <summary>
        /// Draws the angular parts with the figure's own color and width.
        /// </summary>
        public void DrawAng(Graphics Gp, ClsSetData cs, ClsLayer CLayer)
        {
            if (Em.ChkDel()) return;
            if (CLayer.ChkLayer(Em.Layer) == false) return;
            DrawAng(Gp, cs, CLayer, Em.FigColor, Em.LineWidth);

        }

        /// <summary>
        /// The col and width passed in override the figure's own values for every part drawn.
        /// </summary>
        public void Draw(Graphics Gp, ClsSetData cs, ClsLayer CLayer, int col, int width)
        {
            if (Em.ChkDel()) return;
            if (CLayer.ChkLayer(Em.Layer) == false) return;
            if (Em.FigType == 520)
            {
                DrawAng(Gp, cs, CLayer, col, width);
            }
            else if (Em.FigType == 530)
            {
                DrawPos(Gp, cs, CLayer, col, width);
            }
            else if (Em.FigType == 540)
            {
                DrawR(Gp, cs, CLayer, col, width);
            }
            else if (Em.FigType == 545)
            {
                DrawR(Gp, cs, CLayer, col, width);
            }
            else
            {
                LineM.Draw(Gp, cs, CLayer, col, width);
                LineS.Draw(Gp, cs, CLayer, col, width);
                LineE.Draw(Gp, cs, CLayer, col, width);

                // The layout is rebuilt from the stored points after the three lines are drawn, so
                // the arrows and text below are built from LineM as Set leaves it.
                Set(Sp, Ep, Op, Th);
                // Bit 1 of SwYa gives the start arrow and bit 2 the end arrow, so SwYa 3 draws
                // both.
                if ((CSetDim.CYaMaru.SwYa & 1) > 0)
                {
                    ClsFigList lst = GetYaSt(cs.Scale);
                    lst.DrawColWidth(Gp, cs, CLayer, col, width);
                }
                if ((CSetDim.CYaMaru.SwYa & 2) > 0)
                {
                    ClsFigList lst = GetYaEd(cs.Scale);
                    lst.DrawColWidth(Gp, cs, CLayer, col, width);
                }
                strSp.Draw(Gp, cs, CLayer, col);
            }
        }

        /// <summary>
        /// Coordinate labels draw the leader, LineS, an optional start arrow and the text; LineE is
        /// never drawn.
        /// </summary>
        public void DrawPos(Graphics Gp, ClsSetData cs, ClsLayer CLayer, int col, int width)
        {
            if (Em.ChkDel()) return;
            if (CLayer.ChkLayer(Em.Layer) == false) return;
            LineM.Draw(Gp, cs, CLayer, col, width);
            LineS.Draw(Gp, cs, CLayer, col, width);
            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                ClsFigList lst = GetYaSt(cs.Scale);
                lst.DrawColWidth(Gp, cs, CLayer, col, width);
            }
            strSp.Draw(Gp, cs, CLayer, col);
        }

        /// <summary>
        /// Draws the arc and its two extension lines, then arrowheads at the arc ends and the text.
        /// </summary>
        public void DrawAng(Graphics Gp, ClsSetData cs, ClsLayer CLayer, int col, int width)
        {
            if (Em.ChkDel()) return;
            if (CLayer.ChkLayer(Em.Layer) == false) return;
            DArc.Draw(Gp, cs, CLayer, col, width);

            LineS.Draw(Gp, cs, CLayer, col, width);
            LineE.Draw(Gp, cs, CLayer, col, width);
            ClsLine l1 = new ClsLine(DArc.Cp, Op);
            double th = l1.Angle();
            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                // The arrow angle at each arc end is the direction toward DArc.Cp turned by π/2,
                // minus at Sp and plus at Ep.
                double ang = DArc.Sp.aTan3(DArc.Cp) - Math.PI / 2;
                ClsFigList lst = GetYa(CSetDim.CYaMaru.YaMaru, cs.Scale, ang, DArc.Sp);
                lst.DrawColWidth(Gp, cs, CLayer, col, width);
            }
            if ((CSetDim.CYaMaru.SwYa & 2) > 0)
            {
                double ang = DArc.Ep.aTan3(DArc.Cp) + Math.PI / 2;
                ClsFigList lst = GetYa(CSetDim.CYaMaru.YaMaru, cs.Scale, ang, DArc.Ep);
                lst.DrawColWidth(Gp, cs, CLayer, col, width);
            }
            strSp.Draw(Gp, cs, CLayer, col);
        }

        /// <summary>
        /// Start arrow at the crossing of LineM and LineS: two strokes of length YaLen, or a circle
        /// of radius YaR at LineM.Sp when YaMaru is not 0.
        /// </summary>
        private ClsFigList GetYaSt(double Scale)
        {
            ClsFigList lst = new ClsFigList();
            ClsCrossPoints cp = LineM.crsll(LineS);
            if (CSetDim.CYaMaru.YaMaru == 0)
            {
                // With YaAng 0 no strokes are made and the list stays empty.
                if (CSetDim.CYaMaru.YaAng != 0)
                {
                    double th = LineM.Sp.aTan3(LineM.Ep);
                    // SwIO 0 turns the strokes by π so they point the other way along LineM.
                    if (CSetDim.CYaMaru.SwIO == 0)
                        th = th + Math.PI;
                    // YaAng is in degrees; 30 gives kk ≈ 0.5236, so the strokes sit at th ± 30
                    // degrees.
                    double kk = CSetDim.CYaMaru.YaAng * Math.PI / 180;
                    ClsXYZ ep = cp.pa.polarToRect(CSetDim.CYaMaru.YaLen, th + kk);
                    ClsLine ll = new ClsLine(LineM.Em, cp.pa, ep);
                    lst.Add(ll);
                    ep = cp.pa.polarToRect(CSetDim.CYaMaru.YaLen, th - kk);
                    ClsLine ll1 = new ClsLine(LineM.Em, cp.pa, ep);
                    lst.Add(ll1);
                }
            }
            else
            {
                ClsArc aa = new ClsArc(LineM.Em, LineM.Sp, CSetDim.CYaMaru.YaR);
                aa.Em.FigColor = this.Em.FigColor;
                // The arrow circle is marked as FigType 300 and takes this figure's color, not
                // LineM's.
                aa.Em.FigType = 300;
                lst.Add(aa);
            }
            return lst;
        }
        /// <summary>
        /// Radius and diameter arrow, built at LineM.Sp itself rather than at a crossing with
        /// LineS.
        /// </summary>
        private ClsFigList GetRYaSt(double Scale)
        {
            ClsFigList lst = new ClsFigList();
            ClsXYZ cp = LineM.Sp;
            if (CSetDim.CYaMaru.YaMaru == 0)
            {
                if (CSetDim.CYaMaru.YaAng != 0)
                {
                    double th = LineM.Sp.aTan3(LineM.Ep);
                    if (CSetDim.CYaMaru.SwIO == 0)
                        th = th + Math.PI;
                    double kk = CSetDim.CYaMaru.YaAng * Math.PI / 180;
                    ClsXYZ ep = cp.polarToRect(CSetDim.CYaMaru.YaLen, th + kk);
                    ClsLine ll = new ClsLine(LineM.Em, cp, ep);
                    lst.Add(ll);
                    ep = cp.polarToRect(CSetDim.CYaMaru.YaLen, th - kk);
                    ClsLine ll1 = new ClsLine(LineM.Em, cp, ep);
                    lst.Add(ll1);
                }
            }
            else
            {
                ClsArc aa = new ClsArc(LineM.Em, LineM.Sp, CSetDim.CYaMaru.YaR);
                aa.Em.FigColor = this.Em.FigColor;
                aa.Em.FigType = 300;
                lst.Add(aa);
            }
            return lst;
        }


        /// <summary>
        /// Arrow at any point pp and angle ang, used for the arc ends; the strokes take LineS's
        /// attributes and the circle this figure's color.
        /// </summary>
        private ClsFigList GetYa(int YaMaru, double Scale, double ang, ClsXYZ pp)
        {
            ClsFigList lst = new ClsFigList();
            if (YaMaru == 0)
            {
                if (CSetDim.CYaMaru.YaAng != 0)
                {
                    double kk = CSetDim.CYaMaru.YaAng * Math.PI / 180;
                    ClsXYZ ep = pp.polarToRect(CSetDim.CYaMaru.YaLen, ang + kk);
                    ClsLine ll = new ClsLine(LineS.Em, pp, ep);
                    lst.Add(ll);
                    ep = pp.polarToRect(CSetDim.CYaMaru.YaLen, ang - kk);
                    ClsLine ll1 = new ClsLine(LineS.Em, pp, ep);
                    lst.Add(ll1);
                }
            }
            else
            {
                ClsArc aa = new ClsArc(pp, CSetDim.CYaMaru.YaR);
                aa.Em.FigColor = this.Em.FigColor;
                aa.Em.FigType = 300;
                lst.Add(aa);
            }
            return lst;
        }

        /// <summary>
        /// End arrow at the crossing of LineM and LineE, with th measured from LineM.Ep back toward
        /// LineM.Sp so it mirrors GetYaSt.
        /// </summary>
        private ClsFigList GetYaEd(double Scale)
        {
            ClsFigList lst = new ClsFigList();
            ClsCrossPoints cp = LineM.crsll(LineE);
            if (CSetDim.CYaMaru.YaMaru == 0)
            {
                if (CSetDim.CYaMaru.YaAng != 0)
                {
                    double th = LineM.Ep.aTan3(LineM.Sp);
                    if (CSetDim.CYaMaru.SwIO == 0)
                        th = th + Math.PI;
                    double kk = CSetDim.CYaMaru.YaAng * Math.PI / 180;
                    ClsXYZ ep = cp.pa.polarToRect(CSetDim.CYaMaru.YaLen, th + kk);
                    ClsLine ll = new ClsLine(LineM.Em, cp.pa, ep);
                    lst.Add(ll);
                    ep = cp.pa.polarToRect(CSetDim.CYaMaru.YaLen, th - kk);
                    ClsLine ll1 = new ClsLine(LineM.Em, cp.pa, ep);
                    lst.Add(ll1);
                }
            }
            else
            {
                ClsArc aa = new ClsArc(LineM.Em, LineM.Ep, CSetDim.CYaMaru.YaR);
                aa.Em.FigColor = this.Em.FigColor;
                aa.Em.FigType = 300;
                lst.Add(aa);
            }
            return lst;
        }

        /// <summary>
        /// In the text form St is the comma-separated field at position 27.
        /// </summary>
        public string GetStr(string str)
        {
            string Ss = ClsValue.GetStrCommaPos(str, 27);
            return Ss;
        }

        public string GetStrPosSunpo(string str)
        {
            string Ss = ClsValue.GetKakkoDataB(3, str);
            return Ss;
        }
        /// <summary>
        /// Ku is at position 28 + nn and Kd at 29 + nn; nn is 1 for type 530 so the fields after St
        /// are read one position later.
        /// </summary>
        public string GetStrKousaUp(int nn, string str)
        {
            string Ss = ClsValue.GetStrCommaPos(str, 28 + nn);
            return Ss;
        }
        public string GetStrKousaLow(int nn, string str)
        {
            string Ss = ClsValue.GetStrCommaPos(str, 29 + nn);
            return Ss;
        }
        /// <summary>
        /// Th is at position 30 + nn and is read back as radians.
        /// </summary>
        public double GetTh(int nn, string str)
        {
            string Ss = ClsValue.GetStrCommaPos(str, (30 + nn));
            return ClsValue.StrToDouble(Ss);
        }
        /// <summary>
        /// Text load. The linear layout is run first and is then redone for the angular and
        /// coordinate types. A radius or diameter dimension is laid out as SetR and SetD left it
        /// instead. St is loaded from the file, so Set keeps it and does not remeasure.
        /// </summary>
        public ClsDimension Load(string str)
        {
            Em.Load(str);
            CSetDim.Load(0, str);
            CSetDim.CYaMaru.Load(str);
            Sp.Load(0, str);
            Ep.Load(1, str);
            Op.Load(2, str);
            St = GetStr(str);
            Ku = GetStrKousaUp(0, str);
            Kd = GetStrKousaLow(0, str);
            Th = GetTh(0, str);
            if (Em.FigType != 540 && Em.FigType != 545)
                Set(Sp, Ep, Op, Th);
            // Cp is read as point 3 only for type 520, matching Save, which writes it last and
            // only for that type.
            if (Em.FigType == 520)
            {
                Cp.Load(3, str);
                SetAng(Cp, Sp, Ep, Op);
            }
            else if (Em.FigType == 530)
            {
                // For type 530 St is taken from the third bracket group, and SetPos puts a comma
                // inside St's brackets, which is why the later fields are read with nn = 1.
                St = DataKakko(3, str);
                Ku = GetStrKousaUp(1, str);
                Kd = GetStrKousaLow(1, str);
                Th = GetTh(1, str);
                Set(Sp, Ep, Op, Th);
            }
            else if (Em.FigType == 540 || Em.FigType == 545)
            {
                LineM.Set(Sp, Ep);
                strSp.Set(Op, St, (Th * 180) / Math.PI, 6);
            }
            return this;
        }

        public string DataKakko(int no, string str)
        {
            string Ss = ClsValue.GetKakkoDataB(no, str);
            return Ss;
        }

        /// <summary>
        /// Field order is Em, the two settings blocks, Sp, Ep, Op, St, Ku, Kd, Th and, for type 520
        /// only, Cp; Load(string) reads the same order, and no separator is added after the two
        /// settings toString calls.
        /// </summary>
        public string Save()
        {
            string wk = "";
            wk = wk + Em.Save() + ",";
            wk = wk + CSetDim.toString();
            wk = wk + CSetDim.CYaMaru.toString();
            wk = wk + Sp.Save() + ",";
            wk = wk + Ep.Save() + ",";
            if (Em.FigType == 520)
            {
                // For type 520 the text start replaces Op, so on reload SetAng uses it as the op
                // that sets the arc radius and text position.
                Op.Set(this.strSp.Sp);
            }
            wk = wk + Op.Save() + ",";
            wk = wk + St.ToString() + ",";
            wk = wk + Ku.ToString() + ",";
            wk = wk + Kd.ToString() + ",";
            // Th keeps three decimals, so 0.7854 is written as 0.785 and reloads rounded.
            wk = wk + Th.ToString("0.000") + ",";
            if (Em.FigType == 520)
            {
                wk = wk + Cp.Save() + ",";
            }
            return wk;
        }

        /// <summary>
        /// Same field order as Save, except that Op is written as stored even for type 520 and Th
        /// uses the "00" format.
        /// </summary>
        public string toString()
        {
            string wk = "";
            wk = wk + Em.Save() + ",";
            wk = wk + CSetDim.toString();
            wk = wk + CSetDim.CYaMaru.toString();
            wk = wk + Sp.Save() + ",";
            wk = wk + Ep.Save() + ",";
            wk = wk + Op.Save() + ",";
            wk = wk + St.ToString() + ",";
            wk = wk + Ku.ToString() + ",";
            wk = wk + Kd.ToString() + ",";
            wk = wk + Th.ToString("00") + ",";
            if (Em.FigType == 520)
            {
                wk = wk + Cp.Save() + ",";
            }
            return wk;
        }



        /// <summary>
        /// The overrides apply only when the text is wider than the Sp–Ep span: St "12.50" with
        /// mojiW 2.5 needs 12.5, so a span of 10 takes swPos and swIO.
        /// </summary>
        public void SetPos(int swPos, int swIO)
        {
            double ll = Sp.Distance2D(Ep);
            if (ll < St.Length * CSetDim.mojiW)
            {
                CSetDim.StrPos = swPos;
                CSetDim.CYaMaru.SwIO = swIO;
            }
        }

        /// <summary>
        /// The write order must match Load(int, BinaryReader): Em, CSetDim, CYaMaru, Sp, Ep, Op,
        /// St, Ku, Kd, Th, then Cp for type 520 only.
        /// </summary>
        public void Save(BinaryWriter obj)
        {
            System.IO.BinaryWriter writer = obj;
            Em.Save(writer);
            CSetDim.Save(writer);
            CSetDim.CYaMaru.Save(writer);
            Sp.Save(writer);
            if (Em.FigType == 530)
            {
                // For type 530 the end of LineS is stored as Ep, so Load can rebuild LineS from Op
                // to Ep.
                Ep.Set(LineS.Ep);
            }
            Ep.Save(writer);
            Op.Save(writer);
            writer.Write(St);
            writer.Write(Ku);
            writer.Write(Kd);
            writer.Write(Th);
            if (Em.FigType == 520)
            {
                Cp.Save(writer);
            }

        }

        /// <summary>
        /// Returns 0 on success and −1 on a truncated or unreadable stream, after showing a message
        /// box. If sw is 0, Em is assumed to have been read already by the caller. The general Set
        /// gives linear-type geometry, so type 520 is laid out again about Cp as Load(string) does,
        /// and lines stored for type 530 are rebuilt directly. Types 540 and 545 skip that Set and
        /// get their line and text back as SetR and SetD left them.
        /// </summary>
        public int Load(int sw, BinaryReader obj)
        {
            try
            {
                // The first Em.Load runs only when sw is above 0, which lets a caller that has
                // already read Em to learn the type hand over the rest of the stream.
                if (sw > 0)
                    Em.Load(obj);
                
                CSetDim.Load(0, obj);
                CSetDim.CYaMaru.Load(obj);
                Sp.Load(obj);
                Ep.Load(obj);
                Op.Load(obj);
                St = obj.ReadString();
                Ku = obj.ReadString();
                Kd = obj.ReadString();
                Th = obj.ReadDouble();
                if (Em.FigType != 540 && Em.FigType != 545)
                    Set(Sp, Ep, Op, Th);
                // The text size and St are refreshed from the loaded values before the
                // type-specific layout below.
                strSp.mh = CSetDim.mojiH;
                strSp.mw = CSetDim.mojiW;
                strSp.str = St;
                if (Em.FigType == 520)
                {
                    Cp.Load(obj);
                    SetAng(Cp, Sp, Ep, Op);
                }
                if (Em.FigType == 530)
                {
                    LineS.Set(Op, Ep);
                    LineM.Set(Sp, Op);
                }
                if (Em.FigType == 540)
                {
                    LineM.Set(Sp, Ep);
                    strSp.Set(Op, St, (Th * 180) / Math.PI, 6);
                }
                if (Em.FigType == 545)
                {
                    LineM.Set(Sp, Ep);
                    strSp.Set(Op, St, (Th * 180) / Math.PI, 6);
                }



            }
            catch (EndOfStreamException ee)
            {
                // Returns −1 and leaves every field read before the failure as loaded.
                System.Windows.Forms.MessageBox.Show(ee.Message, "Check");
                return -1;
            }
            catch (IOException eee)
            {
                System.Windows.Forms.MessageBox.Show(eee.Message, "Check");
                return -1;
            }
            return 0;
        }



        /// <summary>
        /// Returns a transformed copy and leaves this figure unchanged.
        /// </summary>
        public ClsDimension Affine(ClsAffine Affine)
        {
            // Each point and part is transformed on its own and no layout method is run, so the
            // copy keeps the parts exactly as transformed.
            ClsDimension lst = new ClsDimension();
            lst.Set(this);
            lst.Cp = Affine.Cvt(Cp);
            lst.Sp = Affine.Cvt(Sp);
            lst.Ep = Affine.Cvt(Ep);
            lst.Op = Affine.Cvt(Op);
            lst.LineS = LineS.Affine(Affine);
            lst.LineE = LineE.Affine(Affine);
            lst.LineM = LineM.Affine(Affine);
            lst.DArc = DArc.Affine(Affine);

            lst.strSp = strSp.Affine(Affine);


            return lst;
        }

        public ClsDimension Move(ClsXYZ mv)
        {
            ClsDimension lst = new ClsDimension();
            lst.Set(this);
            // The shift by mv is expressed as an affine matrix through SetPararell and applied by
            // Affine, which returns yet another new object.
            ClsAffine mat = new ClsAffine();
            mat.Init();
            mat.SetPararell(mv);
            lst = lst.Affine(mat);
            return lst;
        }

        /// <summary>
        /// Returns 1 when pp lies closer to Op than rr, compared as absolute values, and otherwise
        /// the type's own line test: DArc for 520, LineM for all others; deleted figures give 0.
        /// </summary>
        public int search(ClsXYZ pp, double rr)
        {
            int Sw = 0;
            if (Em.ChkDel() == false)
            {

                double r1 = Op.Distance3D(pp);
                if (Math.Abs(r1) < Math.Abs(rr)) Sw = 1;
                if (Sw == 0)
                {
                    if (Em.FigType == 520)
                    {
                        Sw = DArc.chkOnline(pp, rr);
                    }
                    else
                    {
                        Sw = LineM.chkOnline(pp, rr);
                    }
                }
            }
            return Sw;
        }

        public ArrayList DxfOut(double slideP)
        {

            ArrayList lst = new ArrayList();
            ArrayList lst1;
            // Each type writes what Draw draws of it: the angular type its arc for LineM, the
            // coordinate type no LineE, and the radius and diameter types LineM alone.
            bool ang = Em.FigType == 520;
            bool rad = Em.FigType == 540 || Em.FigType == 545;

            lst1 = rad ? new ArrayList() : LineS.DxfOut();
            foreach (string ss in lst1)
            {
                lst.Add(ss);
            }
            lst1 = rad || Em.FigType == 530 ? new ArrayList() : LineE.DxfOut();
            foreach (string ss in lst1)
            {
                lst.Add(ss);
            }
            lst1 = ang ? DArc.DxfOut() : LineM.DxfOut();
            foreach (string ss in lst1)
            {
                lst.Add(ss);
            }
            // Arrows are built with scale 1, and only the arrows and the text receive slideP.
            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                ClsFigList lst2 = ang ? GetYa(CSetDim.CYaMaru.YaMaru, 1, DArc.Sp.aTan3(DArc.Cp) - Math.PI / 2, DArc.Sp)
                    : rad ? GetRYaSt(1) : GetYaSt(1);
                lst1 = lst2.DxfSave(slideP);
                foreach (string s in lst1)
                {
                    lst.Add(s);
                }
            }
            if ((CSetDim.CYaMaru.SwYa & 2) > 0 && !rad && Em.FigType != 530)
            {
                // The angular end arrow uses the same angle rule as DrawAng, the direction toward
                // DArc.Cp plus π/2.
                ClsFigList lst2 = ang ? GetYa(CSetDim.CYaMaru.YaMaru, 1, DArc.Ep.aTan3(DArc.Cp) + Math.PI / 2, DArc.Ep) : GetYaEd(1);
                lst1 = lst2.DxfSave(slideP);
                foreach (string s in lst1)
                {
                    lst.Add(s);
                }
            }
            lst1 = strSp.DxfOut(slideP);
            foreach (string ss in lst1)
            {
                lst.Add(ss);
            }
            return lst;
        }

        /// <summary>
        /// True only when type, Cp, Sp, Ep, an exactly equal Th and every part match; Op, St, Ku,
        /// Kd and the settings are not compared.
        /// </summary>
        public bool IsSame(ClsDimension obj)
        {
            bool ff = false;
            if (Em.FigType == obj.Em.FigType)
            {
                if (Cp.IsSame(obj.Cp))
                {
                    if (Sp.IsSame(obj.Sp))
                    {
                        if (Ep.IsSame(obj.Ep))
                        {
                            if (Th == obj.Th)
                            {
                                if (LineS.IsSame(obj.LineS))
                                {
                                    if (LineE.IsSame(obj.LineE))
                                    {
                                        if (LineM.IsSame(obj.LineM))
                                        {
                                            if (DArc.IsSame(obj.DArc))
                                            {
                                                if (strSp.IsSame(obj.strSp))
                                                    ff = true;
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }

            return ff;
        }

        public ArrayList Hpgl2(double Scl, ClsXYZ Org)
        {
            ArrayList lst = new ArrayList();
            if (Em.FigType == 520)
            {
                lst = AngHpgl2(Scl, Org);
            }
            else if (Em.FigType == 530)
            {
                lst = PosHpgl2(Scl, Org);
            }
            else if (Em.FigType == 540 || Em.FigType == 545)
            {
                // Radius and diameter, as DrawR draws them: the line, the arrow at the circle, the text.
                lst = new ArrayList { LineM.Hpgl2(Scl, Org) };
                if ((CSetDim.CYaMaru.SwYa & 1) > 0)
                    lst.AddRange(new ClsHpgl2().DrawHpgl2ColWidth(GetRYaSt(Scl), Scl, Org));
                lst.Add(strSp.Hpgl2(Scl, Org));
            }

            else
            {
                // Linear dimensions go through DrawHpgl2, which reruns the layout before making
                // arrows.
                lst = DrawHpgl2(Scl, Org);
            }
            return lst;
        }

        /// <summary>
        /// Output order is arc, both extension lines, optional start and end arrows, then the text,
        /// matching DrawAng.
        /// </summary>
        public ArrayList AngHpgl2(double Scl, ClsXYZ Org)
        {
            ArrayList lst = new ArrayList();
            string ss = DArc.Hpgl2(Scl, Org);
            string ss2 = LineS.Hpgl2(Scl, Org);
            string ss3 = LineE.Hpgl2(Scl, Org);
            lst.Add(ss);
            lst.Add(ss2);
            lst.Add(ss3);
            ClsLine l1 = new ClsLine(DArc.Cp, Op);
            double th = l1.Angle();
            string s4;
            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                double ang = DArc.Sp.aTan3(DArc.Cp) - Math.PI / 2;
                ClsFigList lst1 = GetYa(CSetDim.CYaMaru.YaMaru, Scl, ang, DArc.Sp);

                ClsHpgl2 hp1 = new ClsHpgl2();
                ArrayList lst2 = hp1.DrawHpgl2ColWidth(lst1, Scl, Org);
                foreach (string s6 in lst2)
                {
                    lst.Add(s6);
                }
            }
            if ((CSetDim.CYaMaru.SwYa & 2) > 0)
            {
                double ang = DArc.Ep.aTan3(DArc.Cp) + Math.PI / 2;
                ClsFigList lst1 = GetYa(CSetDim.CYaMaru.YaMaru, Scl, ang, DArc.Ep);
                ClsHpgl2 hp1 = new ClsHpgl2();
                ArrayList lst2 = hp1.DrawHpgl2ColWidth(lst1, Scl, Org);
                foreach (string s6 in lst2)
                {
                    lst.Add(s6);
                }
            }
            s4 = strSp.Hpgl2(Scl, Org);
            lst.Add(s4);
            return lst;
        }

        /// <summary>
        /// Output order is leader, LineS, optional start arrow, then the text, matching DrawPos.
        /// </summary>
        public ArrayList PosHpgl2(double Scl, ClsXYZ Org)
        {
            ArrayList lst = new ArrayList();
            string ss = LineM.Hpgl2(Scl, Org);
            string ss2 = LineS.Hpgl2(Scl, Org);
            lst.Add(ss);
            lst.Add(ss2);
            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                ClsFigList lst1 = GetYaSt(Scl);
                ClsHpgl2 hp1 = new ClsHpgl2();
                ArrayList lst2 = hp1.DrawHpgl2ColWidth(lst1, Scl, Org);
                foreach (string s6 in lst2)
                {
                    lst.Add(s6);
                }
            }
            string s5 = strSp.Hpgl2(Scl, Org);
            lst.Add(s5);
            return lst;
        }

        public ArrayList DrawHpgl2(double Scl, ClsXYZ Org)
        {
            ArrayList lst = new ArrayList();
            string ss = LineM.Hpgl2(Scl, Org);
            string ss2 = LineS.Hpgl2(Scl, Org);
            string ss3 = LineE.Hpgl2(Scl, Org);
            lst.Add(ss);
            lst.Add(ss2);
            lst.Add(ss3);
            // The layout is rerun with LineM's current direction as th instead of the stored Th,
            // so the arrows below are built from that layout, while the three lines above were
            // written before it.
            double th = LineM.Sp.aTan3(LineM.Ep);
            Set(Sp, Ep, Op, th);
            if ((CSetDim.CYaMaru.SwYa & 1) > 0)
            {
                ClsFigList lst1 = GetYaSt(Scl);
                ClsHpgl2 hp1 = new ClsHpgl2();
                ArrayList lst2 = hp1.DrawHpgl2ColWidth(lst1, Scl, Org);
                foreach (string s6 in lst2)
                {
                    lst.Add(s6);
                }
            }
            if ((CSetDim.CYaMaru.SwYa & 2) > 0)
            {
                ClsFigList lst1 = GetYaEd(Scl);
                ClsHpgl2 hp1 = new ClsHpgl2();
                ArrayList lst2 = hp1.DrawHpgl2ColWidth(lst1, Scl, Org);
                foreach (string s6 in lst2)
                {
                    lst.Add(s6);
                }
            }
            string s5 = strSp.Hpgl2(Scl, Org);
            lst.Add(s5);
            return lst;
        }

    }
}
