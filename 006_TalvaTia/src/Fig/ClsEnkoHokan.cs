/*
 * Replaces the span from pp[1] to pp[2] by two touching arcs, or by a line, whose ends follow the
 * neighbours pp[0] and pp[3]. Callers load the four points with Set and call EnkoHokan, which uses
 * ChkSpline to pick EnkoHenN, EnkoHenA or a plain line. Both arc builders derive directions from
 * the points, solve a 2×2 system for the two radii, find the joint where the arcs touch and pass
 * each half to Enko00. qc, qb and qr are scratch results shared between ChkXbYbHenA and EnkoHenA,
 * so every call overwrites them.
 */
using System;
using TalvaTia;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;

namespace TalvaTia.Fig
{
    public class ClsEnkoHokan : ClsFig
    {
        private ClsXYZ[] pp = new ClsXYZ[5];
        private ClsXYZ qc = new ClsXYZ();
        private ClsXYZ qb = new ClsXYZ();
        private ClsXYZ qr = new ClsXYZ();

        public ClsEnkoHokan()
        {
            Init();
        }

        public void Init()
        {
            Em.Init();
            pp[0] = new ClsXYZ();
            pp[1] = new ClsXYZ();
            pp[2] = new ClsXYZ();
            pp[3] = new ClsXYZ();
            qc.Init();
            qb.Init();
            qr.Init();
        }

        public void Set(ClsElm Em)
        {
            this.Em.Set(Em);
        }

        public void Set(ClsSetData obj)
        {
            Em.FigType = 300;
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        public void Set(ClsXYZ pa, ClsXYZ pb, ClsXYZ pc, ClsXYZ pd)
        {
            pp[0].Set(pa);
            pp[1].Set(pb);
            pp[2].Set(pc);
            pp[3].Set(pd);
        }

        /// <summary>
        /// ChkSpline result 1 goes to EnkoHenN, 2 to EnkoHenA and 3 to a straight line in Em's
        /// style; 0, for parallel distinct lines, leaves the list empty.
        /// </summary>
        public ClsFigList EnkoHokan()
        {
            ClsFigList Figlist = new ClsFigList();
            switch (ChkSpline())
            {
                case 1:
                    Figlist.AddChk(EnkoHenN(0));
                    break;
                case 2:
                    Figlist.AddChk(EnkoHenA(0));
                    break;
                case 3:
                    ClsLine Line = new ClsLine();
                    Line.Em.Set(Em);
                    Line.Sp.Set(pp[1]);
                    Line.Ep.Set(pp[2]);
                    Figlist.Add(Line);
                    break;
            }
            return Figlist;
        }


        /// <summary>
        /// Writes both lines as a·x + b·y = c, with x = const for near-vertical ones. Parallel
        /// lines give 0, or 3 when c also matches; otherwise Cramer's rule gives the crossing and
        /// ChkCase classifies it. Example pp = (0,0), (1,0), (2,1), (3,1): x − y = 1 and x/3 − y =
        /// 0 give dd = −2/3 and the crossing (1.5, 0.5), inside the box, so 2.
        /// </summary>
        public int ChkSpline()
        {
            int rt = 3;
            double a1, b1, c1;
            if (Math.Abs(pp[2].x - pp[1].x) < ClsCrossPoints.EPSS)
            {
                a1 = 1.0;
                b1 = 0.0;
                c1 = pp[1].x;
            }
            else
            {
                a1 = (pp[2].y - pp[1].y) / (pp[2].x - pp[1].x);
                b1 = -1.0;
                c1 = a1 * pp[1].x - pp[1].y;
            }

            double a2, b2, c2;
            if (Math.Abs(pp[3].x - pp[0].x) < ClsCrossPoints.EPSS)
            {
                a2 = 1.0;
                b2 = 0.0;
                c2 = pp[0].x;
            }
            else
            {
                a2 = (pp[3].y - pp[0].y) / (pp[3].x - pp[0].x);
                b2 = -1.0;
                c2 = a2 * pp[0].x - pp[0].y;
            }

            double dd = a1 * b2 - a2 * b1;
            if (Math.Abs(dd) < ClsCrossPoints.EPSS)
            {
                rt = 0;
                if (Math.Abs(c1 - c2) < ClsCrossPoints.EPSS)
                    rt = 3;
            }
            else
            {
                double xc = (b2 * c1 - b1 * c2) / dd;
                double yc = (a1 * c2 - a2 * c1) / dd;
                rt = ChkCase(xc, yc);
            }
            return rt;
        }

        /// <summary>
        /// Returns 2 when the crossing lies within the box bounded by minz and maxz, widened by
        /// EPSS on each side, and 1 otherwise.
        /// </summary>
        public int ChkCase(double xc, double yc)
        {
            int rt = 1;
            ClsXYZ minz = new ClsXYZ(pp[0]);
            ClsXYZ maxz = new ClsXYZ(pp[0]);
            for (int i = 1; i < 4; ++i)
            {
                minz.chkMin(pp[i]);
                maxz.chkMax(pp[i]);
            }

            if (minz.x - ClsCrossPoints.EPSS < xc && xc < maxz.x + ClsCrossPoints.EPSS)
                if (minz.y - ClsCrossPoints.EPSS < yc && yc < maxz.y + ClsCrossPoints.EPSS)
                    rt = 2;
            return rt;
        }


        /***************************************************************************
         *      4 (4) 近.傍補間　円弧補間
         *   p4←p3  Y軸は逆　dthは角度を出す場所に対するオフセット角度
         *      ↑P2→p3
         *     P1 ＼ ↑
         *    →p1←p2
         ***************************************************************************/

        public ClsFigList EnkoHenN(int jj)
        {
            double[] th4 = new double[4];
            double[] cxy = new double[4];
            int i;
            for (i = 0; i < 4; ++i)
            {
                th4[i] = 0.0;
                cxy[i] = 0.0;
            }

            for (i = 1; i < 4; ++i)
            {
                th4[i] = pp[i - 1].aTan3(pp[i]);
                th4[i] = ChkAngle(th4[i]);
            }

            // cxy[1] and cxy[2] are the bisector directions at pp[1] and pp[2]. jj 1, 2 or 3
            // instead sets them perpendicular to the incoming or outgoing segment on the same
            // side; EnkoHokan passes 0.
            cxy[1] = GetTh(pp[0], pp[1], pp[2]);
            cxy[2] = GetTh(pp[1], pp[2], pp[3]);

            if (jj == 1 || jj == 3)
                cxy[1] = th4[1] + ChkTh12(th4[1], cxy[1]) * 3.141592653589793 / 2.0;
            if (jj == 2 || jj == 3)
                cxy[2] = th4[3] + ChkTh12(th4[3], cxy[2]) * 3.141592653589793 / 2.0;


            for (i = 0; i < 4; ++i) cxy[i] = ChkAngle(cxy[i]);
            double d1 = pp[1].Distance2D(pp[2]);
            // Getr1r2 returns the radii in hp.x and hp.y; a near-zero one means no usable arc
            // pair, so the span is drawn as a line.
            ClsXYZ hp = Getr1r2(0, cxy[1], cxy[2], th4[2], d1);

            ClsFigList Figlist = new ClsFigList();

            if (Math.Abs(hp.x) < ClsCrossPoints.EPS5 ||
               Math.Abs(hp.y) < ClsCrossPoints.EPS5)
            {
                ClsLine Line = new ClsLine(pp[1], pp[2]);
                Figlist.Add(Line);
                return Figlist;
            }


            ClsXYZ pd = new ClsXYZ();
            pd.Set(pp[1]);
            ClsArc arc1 = new ClsArc();
            arc1.Cp = pd.polarToRect(hp.x, cxy[1]);


            ClsXYZ pe = new ClsXYZ();
            pe = ChkXbYb(arc1.Cp, hp.x, th4[2], th4[1], pp[1], pp[2]);
            // If ChkEx3 finds the joint reversed, the radii are solved again with the opposite
            // chord normal (cf 1), then the centre and joint are recomputed.
            int ex3 = ChkEx3(arc1.Cp, pe, th4[2]);
            if (ex3 > 0)
            {
                hp = Getr1r2(1, cxy[1], cxy[2], th4[2], d1);
                if (Math.Abs(hp.x) < ClsCrossPoints.EPS5 ||
                   Math.Abs(hp.y) < ClsCrossPoints.EPS5)
                {
                    ClsLine Line = new ClsLine(pp[1], pp[2]);
                    Figlist.Add(Line);
                    return Figlist;
                }
                arc1.Cp = pp[1].polarToRect(hp.x, cxy[1]);
                pe = ChkXbYb(arc1.Cp, hp.x, th4[2], th4[1], pp[1], pp[2]);
            }

            // The first arc runs from pp[1] to the joint about the centre on cxy[1]. The second
            // runs from pp[2] about qc, with its reference direction reversed because it starts at
            // the far end.
            object tmp1 = Enko00(pp[1], pe, arc1.Cp, hp.x, th4[1], 0);
            Figlist.Add(tmp1);
            qc = pp[2].polarToRect(hp.y, cxy[2]);
            object tmp2 = Enko00(pp[2], pe, qc, hp.y, th4[3] + 3.141592653589793, 0);
            Figlist.Add(tmp2);

            return Figlist;
        }



        /**********************************************************************************
         ***1. 近.傍補間の基本処理
         *   4←3
         *   1→2 の直線
         *   を4より近.傍補間
         **********************************************************************************/
        public ClsFigList EnkoHenA(int jj)
        {
            double[] th4 = new double[4];
            double[] cxy = new double[4];

            int i;
            for (i = 0; i < 4; ++i)
            {
                th4[i] = 0.0;
                cxy[i] = 0.0;
            }

            for (i = 1; i < 4; ++i)
            {
                th4[i] = pp[i - 1].aTan3(pp[i]);
                th4[i] = ChkAngle(th4[i]);
            }

            cxy[1] = GetTh(pp[0], pp[1], pp[2]);
            cxy[2] = GetTh(pp[1], pp[2], pp[3]);
            // If the incoming direction continues straight into the chord at pp[1], or else the
            // chord into the outgoing one at pp[2], that bisector is flipped by π when it lies
            // within 90° of the other.
            int tmp1 = KakudoHantei(th4[1], th4[2]);
            if (tmp1 > 0)
            {
                if (WhichTh(cxy[1], cxy[2]) == 1)
                    cxy[1] += 3.141592653589793;
            }
            else
            {
                tmp1 = KakudoHantei(th4[2], th4[3]);
                if (tmp1 > 0)
                {
                    if (WhichTh(cxy[1], cxy[2]) == 1)
                        cxy[2] += 3.141592653589793;
                }
            }

            if (jj == 1 || jj == 3)
                cxy[1] = th4[1] + ChkTh12(th4[1], cxy[1]) * 3.141592653589793 / 2.0;
            if (jj == 2 || jj == 3)
                cxy[2] = th4[3] + ChkTh12(th4[3], cxy[2]) * 3.141592653589793 / 2.0;

            cxy[3] = th4[2];
            // cxy[3] is the chord direction and cxy[0] the direction from the first centre to the
            // joint, which Getr1r2HenA uses as the shared normal.
            cxy[0] = th4[2] * 2.0 - (cxy[1] + cxy[2]) / 2.0 + 3.141592653589793 / 2.0;

            for (i = 0; i < 4; ++i)
                cxy[i] = ChkAngle(cxy[i]);
            double d1 = pp[1].Distance2D(pp[2]);

            // ChkXbYbHenA fills qc, qb and qr and may turn cxy[0] by π through the shared array;
            // the radii are then used as magnitudes.
            th4[0] = ChkXbYbHenA(pp[1], pp[2], cxy);
            qr.x = Math.Abs(qr.x);
            qr.y = Math.Abs(qr.y);

            ClsFigList Figlist = new ClsFigList();

            if (qr.x < ClsCrossPoints.EPS5 || qr.y < ClsCrossPoints.EPS5)
            {
                ClsLine Line = new ClsLine();
                Line.Sp.Set(pp[1]);
                Line.Ep.Set(pp[2]);
                Figlist.Add(Line);
            }
            else
            {
                // qb is the joint; the second centre is recomputed from pp[2] with the positive
                // radius qr.y.
                object tmp2 = Enko00(pp[1], qb, qc, qr.x, th4[1], 0);
                Figlist.Add(tmp2);
                qc = pp[2].polarToRect(qr.y, cxy[2]);
                tmp2 = Enko00(pp[2], qb, qc, qr.y, th4[3] + 3.141592653589793, 0);
                Figlist.Add(tmp2);
            }
            return Figlist;
        }

        /// <summary>
        /// Same as Enko00, except that the swap exchanges the coordinates of the caller's pa and
        /// pb, and a line shorter than EPSS is dropped, leaving a bare object.
        /// </summary>
        private object Enko02(
            ClsXYZ pa, ClsXYZ pb, ClsXYZ pc, double rr, double th, int mm)
        {
            double th1 = pc.aTan3(pa);
            double th2 = pc.aTan3(pb);
            th1 = ChkAngle(th1);
            th2 = ChkAngle(th2);
            ClsXYZ tmp1 = pc.polarToRect(rr, th1 + 0.08726646259971647);
            double th3 = pa.aTan3(tmp1);
            th3 = ChkAngle(th3);
            if (WhichTh(th3, th) == 0)
            {
                double d1 = th1;
                th1 = th2;
                th2 = d1;
                ClsXYZ tmp3 = new ClsXYZ(pa);
                pa.Set(pb);
                pb.Set(tmp3);
            }

            object tmp2 = new object();
            if (Math.Abs(th1 - th2) < ClsCrossPoints.EPSS || rr > 9999.999)
            {
                double ll3 = pa.Distance2D(pb);
                if (ll3 > ClsCrossPoints.EPSS)
                {
                    ClsLine Line = new ClsLine(pa, pb);
                    tmp2 = Line;
                }
            }
            else
            {
                ClsArc Arc = new ClsArc(pc, rr, pa, pb);
                tmp2 = Arc;
            }
            return tmp2;
        }

        /// <summary>
        /// Sets the running direction: tmp1 lies 0.0873 rad (5°) further along the circle from pa.
        /// If the direction pa→tmp1 is not within 90° of the wanted direction th, the ends are
        /// swapped. Only copies are swapped, so pa and pb stay untouched. Equal end angles, or rr
        /// above 9999.999, give a line instead of an arc.
        /// </summary>
        private object Enko00(
            ClsXYZ pa, ClsXYZ pb, ClsXYZ pc, double rr, double th, int mm)
        {
            double th1 = pc.aTan3(pa);
            double th2 = pc.aTan3(pb);
            th1 = ChkAngle(th1);
            th2 = ChkAngle(th2);
            ClsXYZ tmp1 = pc.polarToRect(rr, th1 + 0.08726646259971647);
            double th3 = pa.aTan3(tmp1);
            th3 = ChkAngle(th3);
            ClsXYZ tmp2 = new ClsXYZ(pa);
            ClsXYZ tmp3 = new ClsXYZ(pb);
            if (WhichTh(th3, th) == 0)
            {
                double d1 = th1;
                th1 = th2;
                th2 = d1;
                ClsXYZ tmp4 = new ClsXYZ(tmp2);
                tmp2.Set(tmp3);
                tmp3.Set(tmp4);
            }

            object tmp5 = new object();
            if (Math.Abs(th1 - th2) < ClsCrossPoints.EPSS || rr > 9999.999)
            {
                ClsLine Line = new ClsLine(tmp2, tmp3);
                tmp5 = Line;
            }
            else
            {
                ClsArc Arc = new ClsArc(pc, rr, tmp2, tmp3);
                tmp5 = Arc;
            }
            return tmp5;
        }

        /// <summary>
        /// Returns 1 when the two directions agree within 0.01 rad, counting values near 0 and near
        /// 2π as equal.
        /// </summary>
        private int KakudoHantei(double th1, double th2)
        {
            th1 = ChkAngle(th1);
            th2 = ChkAngle(th2);
            double d1 = Math.Abs(th1 - th2);
            int rt = 0;
            if (d1 < 0.01 ||
              Math.Abs(d1 - 6.283185307179586) < 0.01)
                rt = 1;
            return rt;
        }

        /*
         * 	ベクトルa（cos(th),sin(th),0)からベクトルb(xb-xa,yb-ya.0)
         *	に回転したとき 反転していたら1
         */
        private int ChkEx3(ClsXYZ pa, ClsXYZ pb, double th)
        {
            // xp is the normal (−sin th, cos th) of direction th and ap the unit direction pa→pb.
            // Returns 1 when either component pair has opposite signs, a per-axis test rather than
            // a dot product.
            ClsXYZ xp = new ClsXYZ();
            ClsXYZ ap = new ClsXYZ();
            xp.Set(-Math.Sin(th), Math.Cos(th), 0.0);
            double th1 = pa.aTan3(pb);
            th1 = ChkAngle(th1);
            ap.Set(Math.Cos(th1), Math.Sin(th1), 0.0);
            int rt = 0;
            if (xp.x * ap.x < 0.0 || xp.y * ap.y < 0.0) rt = 1;
            return rt;
        }

        private ClsXYZ ChkXbYb(ClsXYZ cp, double rr, double th1, double th2, ClsXYZ ps, ClsXYZ pe)
        {
            // Places the joint on the circle about cp at th1 ± 90°, preferring the side within 90°
            // of th2. If neither qualifies, as when th2 equals th1 or its opposite, it takes the
            // candidate on the other side of ps→pe from cp, shown by a negative ChkOverUnder
            // product.
            ClsXYZ xb = new ClsXYZ();
            int j = WhichTh(th1 + 1.5707963267948966, th2);
            int k = WhichTh(th1 - 1.5707963267948966, th2);
            if (j == 1)
            {
                th1 += 1.5707963267948966;
                xb = cp.polarToRect(rr, th1);
            }
            else if (k == 1)
            {
                th1 -= 1.5707963267948966;
                xb = cp.polarToRect(rr, th1);
            }
            else
            {
                ClsXYZ tmp1 = new ClsXYZ();
                tmp1 = cp.polarToRect(rr, th1 + 1.5707963267948966);
                ClsXYZ tmp2 = new ClsXYZ();
                tmp2 = cp.polarToRect(rr, th1 - 1.5707963267948966);
                int tmp3 = ChkOverUnder(ps, pe, cp);
                j = ChkOverUnder(ps, pe, tmp1) * tmp3;
                k = ChkOverUnder(ps, pe, tmp2) * tmp3;
                if (j < 0)
                {
                    xb.Set(tmp1);
                }
                else
                {
                    xb.Set(tmp2);
                }
            }
            return xb;
        }


        private double ChkXbYbHenA(ClsXYZ p1, ClsXYZ p2, double[] th)
        {
            // Tries joint direction th[0] and its opposite, solving radii for each, and keeps the
            // pair whose joint lies nearer the midpoint of p1p2. th[0] stays turned by π when the
            // second pair wins, and qc, qb and qr are overwritten either way.
            double d1 = p1.Distance2D(p2);

            ClsXYZ qq = Getr1r2HenA(d1, th);
            qc = p1.polarToRect(qq.x, th[1]);
            qb = qc.polarToRect(qq.x, th[0]);
            th[0] += 3.141592653589793;
            ClsXYZ tmp1 = Getr1r2HenA(d1, th);
            ClsXYZ ss = new ClsXYZ();
            ss = p1.polarToRect(tmp1.x, th[1]);
            ClsXYZ ps = new ClsXYZ();
            ps = ss.polarToRect(tmp1.x, th[0]);


            ClsXYZ tmp2 = new ClsXYZ();
            tmp2.x = (p1.x + p2.x) / 2.0;
            tmp2.y = (p1.y + p2.y) / 2.0;

            double d2 = tmp2.Distance2D(ps);
            double d3 = tmp2.Distance2D(qb);
            if (d2 < d3)
            {
                qc.Set(ss);
                qb.Set(ps);
                qr.Set(tmp1);
            }
            else
            {
                th[0] -= 3.141592653589793;
                qr.Set(qq);
            }
            return th[0];
        }


        private ClsXYZ Getr1r2HenA(double d1, double[] th)
        {
            // Unit vectors for the joint direction (0), the two centre directions (1, 2) and the
            // chord (3).
            ClsXYZ[] tmps = new ClsXYZ[4];
            for (int i = 0; i < 4; ++i)
            {
                tmps[i] = new ClsXYZ(
                  Math.Cos(th[i]), Math.Sin(th[i]), 0.0);
            }

            int k = 0;
            // k reaches 2 when the centre directions are opposite and the first equals the chord
            // direction; then both radii are a quarter of the chord.
            if (Math.Abs(tmps[1].x + tmps[2].x) < ClsCrossPoints.EPSS &&
              Math.Abs(tmps[1].y + tmps[2].y) < ClsCrossPoints.EPSS) ++k;

            if (Math.Abs(tmps[1].x - tmps[3].x) < ClsCrossPoints.EPSS &&
              Math.Abs(tmps[1].y - tmps[3].y) < ClsCrossPoints.EPSS) ++k;

            ClsXYZ hs = new ClsXYZ();
            if (k == 2)
            {
                hs.x = d1 / 4.0;
                hs.y = d1 / 4.0;
            }
            else
            {
                // Solves r1·(u1 + u0) − r2·(u2 − u0) = d1·u3, so p1 + r1·u1 + r1·u0 equals p2 +
                // r2·u2 − r2·u0: one joint where both circles touch along u0. When pp and qq are
                // parallel the radii are set equal, from r·(pp − qq) = d1·u3 via the y or x
                // component.
                ClsXYZ pp = new ClsXYZ();
                pp.x = tmps[1].x + tmps[0].x;
                pp.y = tmps[1].y + tmps[0].y;
                ClsXYZ qq = new ClsXYZ();
                qq.x = tmps[2].x - tmps[0].x;
                qq.y = tmps[2].y - tmps[0].y;
                double dd = pp.x * qq.y - qq.x * pp.y;
                if (Math.Abs(dd) < ClsCrossPoints.EPSS)
                {
                    double tmp1;
                    if (Math.Abs(pp.x - qq.x) < ClsCrossPoints.EPSS)
                        hs.x = hs.y = tmp1 = d1 * tmps[3].y / (pp.y - qq.y);
                    else
                        hs.x = hs.y = tmp1 = d1 * tmps[3].x / (pp.x - qq.x);
                }
                else
                {
                    hs.x = d1 * (tmps[3].x * qq.y - tmps[3].y * qq.x) / dd;
                    hs.y = d1 * (tmps[3].x * pp.y - tmps[3].y * pp.x) / dd;
                }
            }
            return hs;
        }

        private int ChkOverUnder(ClsXYZ ps, ClsXYZ pe, ClsXYZ pc)
        {
            // Returns 1 when pc lies left of ps→pe, from the sign of the cross product d1 − d2,
            // and −1 otherwise, including on the line. Example ps (0,0), pe (1,0), pc (0,1): d1 =
            // 1, d2 = 0, so 1.
            double d1 = (pe.x - ps.x) * (pc.y - ps.y);
            double d2 = (pe.y - ps.y) * (pc.x - ps.x);
            int rt = -1;
            if (Math.Abs(d1) < ClsCrossPoints.EPSS)
            {
                if (d2 < 0.0) rt = 1;
            }
            else if (Math.Abs(d2) < ClsCrossPoints.EPSS)
            {
                if (d1 > 0.0) rt = 1;
            }
            else if (d1 > d2) rt = 1;
            return rt;
        }

        // 弧の決定
        private int WhichTh(double th1, double th2)
        {
            // Returns 1 when the directions are less than 90° apart around the circle; 10° and
            // 350° differ by 340°, above 270°, so 1.
            th1 = ChkAngle(th1);
            th2 = ChkAngle(th2);
            double tmp1 = Math.Abs(th1 - th2);
            int rt = 0;
            if (tmp1 < 1.5707963267948966) rt = 1;
            if (tmp1 > 4.71238898038469) rt = 1;
            return rt;
        }

        /* method Angle		角度を０〜２πに調整する	*/
        public double ChkAngle(double th)
        {
            while (th >= 6.283185307179586) th -= 6.283185307179586;
            while (th < 0.0) th += 6.283185307179586;
            return th;
        }

        /*method getth  三角形の２等辺の中線の傾き	*/
        public double GetTh(ClsXYZ p1, ClsXYZ p2, ClsXYZ p3)
        {
            // Averages the directions from p2 to p1 and to p3; if they are more than π apart the
            // mean points away, so π is taken off. Example 350° and 10°: mean 180°, gap 340°,
            // result 0°.
            double th1 = p2.aTan3(p1);
            th1 = ChkAngle(th1);
            double th2 = p2.aTan3(p3);
            th2 = ChkAngle(th2);
            double th3 = (th1 + th2) / 2.0;
            if (Math.Abs(th2 - th1) > 3.141592653589793)
                th3 -= 3.141592653589793;
            th3 = ChkAngle(th3);
            return th3;
        }

        public int ChkTh12(double th1, double th2)
        {
            // Gives the sense of the shorter turn from th1 to th2: −1 when the angle decreases, 1
            // when it increases or stays. Example 10° to 350°: th2 becomes −10°, below th1, so −1.
            th1 = ChkAngle(th1);
            th2 = ChkAngle(th2);
            int rt = 1;
            if (Math.Abs(th1 - th2) > 3.141592653589793) th2 -= 6.283185307179586;
            if (th1 > th2) rt = -1;
            return rt;
        }


        public ClsXYZ Getr1r2(int cf, double th1, double th2, double th3, double dd)
        {
            ClsXYZ res = new ClsXYZ();
            double[] cs = new double[4];
            double[] sn = new double[4];
            double ds;
            ClsXYZ ext = new ClsXYZ();
            ClsXYZ ext1 = new ClsXYZ();

            // Solves p1 + r1·u(th1) − r1·w = p2 + r2·u(th2) − r2·w, with dd·(cos th3, sin th3) as
            // p2 − p1. w is the chord normal (sin th3, −cos th3) for cf 0 and its negative
            // otherwise, so both circles meet with a tangent parallel to the chord. A singular
            // system returns res as constructed.
            cs[1] = Math.Cos(th1);
            cs[2] = Math.Cos(th2);
            cs[3] = Math.Cos(th3);
            sn[1] = Math.Sin(th1);
            sn[2] = Math.Sin(th2);
            sn[3] = Math.Sin(th3);
            if (cf > 0)
            {
                ext.x = cs[1] + sn[3];
                ext.y = -sn[3] - cs[2];
                ext1.x = sn[1] - cs[3];
                ext1.y = -sn[2] + cs[3];
            }
            else
            {
                ext.x = cs[1] - sn[3];
                ext.y = sn[3] - cs[2];
                ext1.x = sn[1] + cs[3];
                ext1.y = -sn[2] - cs[3];
            }
            ext.z = dd * cs[3];
            ext1.z = dd * sn[3];

            ds = ext1.x * ext.y - ext.x * ext1.y;
            if (Math.Abs(ds) < ClsCrossPoints.EPSS)
            {
            }
            else
            {
                res.x = (ext.y * ext1.z - ext1.y * ext.z) / ds;
                res.y = (ext1.x * ext.z - ext.x * ext1.z) / ds;
            }
            return res;
        }
    }
}
