/*
 * Finds circles tangent to given points, lines and arcs, and returns each solution as a ClsArc in
 * a ClsFigList. CalcTanCircRFF and CalcTanCircRPF handle a known radius: they intersect lines
 * offset by that radius and concentric circles whose radii are grown or shrunk by it.
 * CalcTanCircFFF handles three figures and an unknown radius, turning points into zero-radius arcs
 * first. For the arc cases, the figures are moved so that one centre sits at the origin and that
 * figure is shrunk to a point; the solver then looks for circles through the origin, with centre
 * r·(cosθ, sinθ) and radius r. fth finds θ as a root of A·cosθ + B·sinθ + C = 0, getXYR or
 * getCirclXYR turn θ into centre and radius, and distance or tangency checks filter the candidates
 * before the shift is undone.
 */
using System;
using TalvaTia.FigList;
using TalvaTia.SET;

namespace TalvaTia.Fig
{
    /// <summary>
    /// Has no fields, so each method works only from its arguments and from the objects it creates.
    /// </summary>
    public class ClsTangentCircle
    {
        /// <summary>
        ///   ClsTangentCircle クラスの新しいインスタンスを初期化します。
        /// </summary>
        public ClsTangentCircle()
        {
        }

        /// <summary>
        /// Three-circle case. The smallest circle becomes A, and B and C are re-expressed with A's
        /// centre as origin. Eight sign combinations are solved through SubTanCircFFFccc2, and each
        /// result is rebuilt as a fresh ClsArc with A's centre added back.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFccc(ClsArc obj1, ClsArc obj2, ClsArc obj3)
        {
            FigList.ClsFigList vecHoriz = new FigList.ClsFigList ();

            ClsArc ObjA = new ClsArc ();
            ClsArc ObjB = new ClsArc ();
            ClsArc ObjC = new ClsArc ();

            ObjA.Set (obj1);
            int i = 0;

            // The comparisons are strict, so among equal radii the earliest argument stays A. The
            // index i records which argument won, so the other two can be ordered below.
            if (ObjA.rr > obj2.rr)
            {
                i = 1;
                ObjA.Set(obj2);
            }

            if (ObjA.rr > obj3.rr)
            {
                i = 2;
                ObjA.Set(obj3);
            }

            // Of the two remaining circles, ObjB gets the larger radius and ObjC the smaller; on a
            // tie, the earlier argument becomes ObjB.
            if (i == 0)
            {
                if (obj2.rr < obj3.rr)
                {
                    ObjB.Set(obj3.Cp, obj3.rr);
                    ObjC.Set(obj2.Cp, obj2.rr);
                }
                else
                {
                    ObjB.Set(obj2.Cp, obj2.rr);
                    ObjC.Set(obj3.Cp, obj3.rr);
                }
            }

            if (i == 1)
            {
                if (obj1.rr < obj3.rr)
                {
                    ObjB.Set(obj3.Cp, obj3.rr);
                    ObjC.Set(obj1.Cp, obj1.rr);
                }
                else
                {
                    ObjB.Set(obj1.Cp, obj1.rr);
                    ObjC.Set(obj3.Cp, obj3.rr);
                }
            }

            if (i == 2)
            {
                if (obj1.rr < obj2.rr)
                {
                    ObjB.Set(obj2.Cp, obj2.rr);
                    ObjC.Set(obj1.Cp, obj1.rr);
                }
                else
                {
                    ObjB.Set(obj1.Cp, obj1.rr);
                    ObjC.Set(obj2.Cp, obj2.rr);
                }
            }

            ClsXYZ RtS = new ClsXYZ ();

            // B and C are moved into a frame whose origin is A's centre, which is what
            // SubTanCircFFFccc2 and FFFcc require: they treat A as a circle around the origin.
            RtS = ObjB.Cp.minus (ObjA.Cp);

            ClsArc ObjTempB = new ClsArc ();
            ObjTempB.Set(RtS, ObjB.rr);

            ClsXYZ RtT = new ClsXYZ();

            RtT = ObjC.Cp.minus(ObjA.Cp);

            ClsArc ObjTempC = new ClsArc();
            ObjTempC.Set(RtT, ObjC.rr);

            // pm1 chooses how the answer touches A, pm2 how it touches B, and pm3 how it touches
            // C, giving 2×2×2 = 8 variants. The loop below casts every stored entry to ClsArc.
            vecHoriz.AddChk(this.SubTanCircFFFccc2(1, 1, 1, ObjA.rr, ObjTempB, ObjTempC));
            vecHoriz.AddChk(this.SubTanCircFFFccc2(1, 1, -1, ObjA.rr, ObjTempB, ObjTempC));
            vecHoriz.AddChk(this.SubTanCircFFFccc2(1, -1, 1, ObjA.rr, ObjTempB, ObjTempC));
            vecHoriz.AddChk(this.SubTanCircFFFccc2(1, -1, -1, ObjA.rr, ObjTempB, ObjTempC));
            vecHoriz.AddChk(this.SubTanCircFFFccc2(-1, 1, 1, ObjA.rr, ObjTempB, ObjTempC));
            vecHoriz.AddChk(this.SubTanCircFFFccc2(-1, 1, -1, ObjA.rr, ObjTempB, ObjTempC));
            vecHoriz.AddChk(this.SubTanCircFFFccc2(-1, -1, 1, ObjA.rr, ObjTempB, ObjTempC));
            vecHoriz.AddChk(this.SubTanCircFFFccc2(-1, -1, -1, ObjA.rr, ObjTempB, ObjTempC));
            // 8通りの組み合わせ

            FigList.ClsFigList vecResult = new FigList.ClsFigList ();

            for (uint k = 0; k < vecHoriz.Count; k++)
            {
                ClsArc ObjTemp = new ClsArc();
                ObjTemp = (ClsArc)vecHoriz[(int)k];

                // Candidates were solved in the frame centred on A; plus with A's centre is the
                // counterpart of the minus used to build RtS and RtT.
                ObjTemp.Cp.plus(ObjA.Cp);

                ClsArc ptA = new ClsArc();
                ptA.Set(ObjTemp.Cp, ObjTemp.rr);
                vecResult.Add(ptA);

            }

            return vecResult;
        }

        /// <summary>
        /// Shrinks A (radius ra, centred at the origin) to a point and changes the radii of B and C
        /// to match. It solves for circles through the origin that touch both changed circles, then
        /// adds ra back and keeps only candidates that pass both tangency checks.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFccc2(int pm1, int pm2, int pm3, double ra, ClsArc ObjB, ClsArc ObjC)
        {
            FigList.ClsFigList Ans = new FigList.ClsFigList ();

            // For example, with ra = 1 and B's radius 3: pm1·pm2 = 1 gives |3 − 1| = 2, and
            // pm1·pm2 = −1 gives |3 + 1| = 4. Abs keeps the changed radius non-negative.
            double heikin = ObjB.rr - (double)(pm1 * pm2) * ra;
            heikin = System.Math.Abs(heikin);

            ClsArc ObjTMP2 = new ClsArc();
            ObjTMP2.Set(ObjB.Cp, heikin);

            heikin = ObjC.rr - (double)(pm1 * pm3) * ra;
            heikin = System.Math.Abs(heikin);

            ClsArc ObjTMP3 = new ClsArc();
            ObjTMP3.Set(ObjC.Cp, heikin);

            // Ans holds the circles through the origin that touch ObjTMP2 and ObjTMP3; its radii
            // still belong to the shrunk problem.
            Ans = this.SubTanCircFFFocc(ObjTMP2, ObjTMP3);

            FigList.ClsFigList vecTMP1 = new FigList.ClsFigList ();

            int imaxAns = Ans.Count;
            if (imaxAns > 0)
            {
                for (int j=0; j<imaxAns; j++)
                {
                    ClsArc TblTMP = new ClsArc ();
                    TblTMP = (ClsArc)Ans[j];

                    // Takes back the shrink of A. A circle of radius r through A's centre becomes
                    // radius |r − ra| for pm1 = 1 and r + ra for pm1 = −1. For example, r = 5 and
                    // ra = 1 give 4 or 6.
                    heikin = TblTMP.rr - ((double)pm1 * ra);
                    heikin = System.Math.Abs(heikin);

                    ClsArc ObjTMP1 = new ClsArc ();
                    ObjTMP1.Set(TblTMP.Cp, heikin);

                    // A zero radius would be a point, not a circle, so it is dropped before the
                    // tangency checks.
                    if (heikin > 0.0)
                    {
                        // Both chkTangentCircle calls, against B with pm2 and against C with pm3,
                        // must return a positive value for the candidate to be kept.
                        int ich = ObjB.chkTangentCircle(pm2, ObjTMP1);
                        if (ich > 0)
                        {
                            int ich2 =ObjC.chkTangentCircle(pm3, ObjTMP1);
                            if (ich2 > 0)
                            {
                                vecTMP1.Add(ObjTMP1);
                            }
                        }
                    }
                } //for (int j...
            } // if (imaxAns ...

            return vecTMP1;
        }

        /// <summary>
        /// Collects the circles through the origin that touch obj2 and obj3. It makes eight FFFcc
        /// calls, each returning two arcs, so 16 entries are copied into Ans in call order.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFocc(ClsArc obj2, ClsArc obj3)
        {
            FigList.ClsFigList vecTMP3 = new FigList.ClsFigList ();

            vecTMP3.AddList(this.FFFcc(1, 1, 1, obj2, obj3));
            vecTMP3.AddList(this.FFFcc(1, 1, -1, obj2, obj3));
            vecTMP3.AddList(this.FFFcc(1, -1, 1, obj2, obj3));
            vecTMP3.AddList(this.FFFcc(1, -1, -1, obj2, obj3));
            vecTMP3.AddList(this.FFFcc(-1, 1, 1, obj2, obj3));
            vecTMP3.AddList(this.FFFcc(-1, 1, -1, obj2, obj3));
            vecTMP3.AddList(this.FFFcc(-1, -1, 1, obj2, obj3));
            vecTMP3.AddList(this.FFFcc(-1, -1, -1, obj2, obj3));

            FigList.ClsFigList Ans = new FigList.ClsFigList ();

            // This copies references into a new list one by one; the entries are not filtered or
            // deduplicated here.
            for (uint j = 0; j < vecTMP3.Count; j++)
            {
                ClsArc ObjTMP = new ClsArc ();
                ObjTMP = (ClsArc)vecTMP3[(int)j];

                Ans.Add(ObjTMP);
            }
            return Ans;
        }

        /// <summary>
        /// A circle through the origin has centre r·(cosθ, sinθ) and radius r. Touching a circle
        /// with centre P and radius R gives r = (|P|² − R²) / (2·(P·u + s·R)), where u = (cosθ,
        /// sinθ) and s = ±1. Setting the r from obj2 (sign pm1) equal to the r from obj3 (sign pm2)
        /// gives d·cosθ + c·sinθ + e = 0.
        /// </summary>
        public FigList.ClsFigList FFFcc(int pm, int pm1, int pm2, ClsArc obj2, ClsArc obj3)
        {
            // a and b are |P|² − R² for obj2 and obj3. They are zero when the origin lies on that
            // circle, and negative when the origin is inside it.
            double a = obj2.Cp.x * obj2.Cp.x + obj2.Cp.y * obj2.Cp.y - obj2.rr * obj2.rr;
            double b = obj3.Cp.x * obj3.Cp.x + obj3.Cp.y * obj3.Cp.y - obj3.rr * obj3.rr;
            double c = a * obj3.Cp.y - b * obj2.Cp.y;
            double d = a * obj3.Cp.x - b * obj2.Cp.x;
            // e carries the tangency signs: pm1 applies to obj2's radius and pm2 to obj3's. The
            // pair (d, c) is the same for all sign choices.
            double e = (double)pm2 * a * obj3.rr - (double)pm1 * b * obj2.rr;

            ClsXYZ wkA = new ClsXYZ (d, c, 0.0);
            // The search starts from the angle of the vector (d, c), or from its negative when pm
            // = −1, so the sign pm gives the search a second starting point.
            double  wkth = wkA.aTan3();

            double d_th = 5.0 * Math.PI / 180.0; // 5(deg)
            // fth is run twice with opposite 5° steps, so that roots on both sides of the start
            // can be found. If no root is found, fth returns the start angle unchanged, and that
            // angle is still turned into a circle.
            double th = this.fth(d, c, e, (double)pm * wkth, d_th);

            ClsArc obj4 = new ClsArc();
            // Half of a is passed because getXYR divides by P·u ± R, not by twice that. The radius
            // comes from obj2 alone, using its sign pm1.
            obj4 = this.getXYR(pm1, obj2, 0.5 * a, th);

            d_th = 5.0 * Math.PI / 180.0; // 5(deg)
            th = this.fth(d, c, e, (double)pm * wkth, -d_th);

            ClsArc obj5 = new ClsArc();
            obj5 = this.getXYR(pm1, obj2, 0.5 * a, th);

            FigList.ClsFigList vecfFFFcc = new FigList.ClsFigList ();

            vecfFFFcc.Add(obj4);
            vecfFFFcc.Add(obj5);

            return vecfFFFcc;
        }

        //関数 fth
        public double fth(double aa, double bb, double cc, double th0, double pth)
        {
            // Searches for a root of aa·cosθ + bb·sinθ + cc near th0 by stepping θ by −pth. Each
            // sign change reverses the step and halves it, which brackets the root as bisection
            // does. It returns the first θ whose |f| is below eps, or th0 if none is found.
            double rrth = th0;

            double rrrth = rrth;

            int sw;
            sw = 0;

            double th = th0;
            double eth = aa * Math.Cos(th) + bb * Math.Sin(th) + cc;

            double eps = 0.0000002;

            // If th0 already satisfies the equation, the loop is skipped and th0 is returned.
            if (Math.Abs(eth) < eps) sw = 1;
            // The window th0 ± 2π bounds the search. A step that never meets a sign change leaves
            // the window after about 72 steps of 5°, and rrrth then still holds th0.
            while (sw == 0 && (th0 - 2 * Math.PI <= th && th <= th0 + 2 * Math.PI))
            {
                // For example, with aa = 1, bb = 0, cc = −0.9 and th0 = 0, steps of 5° reach −30°,
                // where f changes sign. The step becomes −2.5°, so θ goes back to −27.5°, then
                // −25°, and so on, closing in on about −25.84°.
                th = th - pth;
                double neth = aa * Math.Cos(th) + bb * Math.Sin(th) + cc;
                if (Math.Abs(neth) < eps)
                {
                    sw = 1;
                    rrrth = th;
                }
                // This test compares with the previous value, not the start value. A zero product
                // never reverses the step, but the |neth| < eps test has already ended the loop by
                // then.
                if (eth * neth < 0) pth *= -0.5;
                eth = neth;
            }

            // On failure this is th0, so callers get a result even when it does not satisfy the
            // equation.
            return rrrth;
        }

        /// <summary>
        /// Turns an angle into the circle through the origin that touches obj, with sign pm. The
        /// radius is |aa / (Cp·u + pm·rr)|. For example, obj at (3, 0) with rr = 1, pm = 1, aa =
        /// 0.5·(9 − 1) = 4 and θ = 0 gives radius 1 and centre (1, 0). That circle is 2 from obj's
        /// centre, which equals 1 + 1.
        /// </summary>
        public ClsArc getXYR(int pm, ClsArc obj, double aa, double th)
        {
            ClsArc ObjY = new ClsArc ();
            double a = obj.Cp.x * Math.Cos(th) + obj.Cp.y * Math.Sin(th) + (double)pm * obj.rr;

            double rr = 0.0;
            // A zero denominator leaves rr at 0, giving a zero-radius arc at the origin. Callers
            // reject it later through their rr > 0 or distance tests.
            if (Math.Abs(a) > 0.0)
            {
                rr = Math.Abs(aa / a);
            }
            ClsXYZ ww = new ClsXYZ ();
            ww.Set(rr * Math.Cos(th), rr * Math.Sin(th), 0.0);
            ObjY.Set(ww, rr);

            return ObjY;
        }

        /// <summary>
        /// Combines two coefficient triples into the form X·x + Y·y = Z. X and Y are A − io·B, and
        /// Z = −(A.z − io·B.z). Treating each triple as (a, b, c) of a·x + b·y + c, these are the
        /// points whose values for the two lines are equal (io = 1) or opposite (io = −1).
        /// </summary>
        public ClsXYZ getLFabc(int io, ClsXYZ ObjA, ClsXYZ ObjB)
        {
            ClsXYZ ObjC = new ClsXYZ();

            ObjC.z = -ObjA.z + (double)io * ObjB.z;
            ObjC.x = ObjA.x - (double)io * ObjB.x;
            ObjC.y = ObjA.y - (double)io * ObjB.y;

            return ObjC;
        }

        /// <summary>
        /// Known-radius circle touching exactly two figures. The result is empty when the list does
        /// not hold exactly two items, or when a type is not point, line or arc.
        /// </summary>
        public FigList.ClsFigList CalcTanCircRFF(double rl, ClsFigList vecHoj)
        {
            FigList.ClsFigList vecTanCirc = new FigList.ClsFigList();

            int imax = vecHoj.Count;
            if (imax != 2) return vecTanCirc;

            // The dispatch compares full type-name strings. Mixed pairs are passed in the fixed
            // order point, line, arc whichever slot they came from, so point+line and line+point
            // both reach SubTanCircRFFpl.
            if (vecHoj[0].GetType().ToString() == ClsFigType.strClsPoint)
            {
                if (vecHoj[1].GetType().ToString() == ClsFigType.strClsPoint)
                {
                    vecTanCirc = this.SubTanCircRFFpp(rl, (ClsPoint)vecHoj[0], (ClsPoint)vecHoj[1]);
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsLine)
                {
                    vecTanCirc = this.SubTanCircRFFpl(rl, (ClsPoint)vecHoj[0], (ClsLine)vecHoj[1]);
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsArc)
                {
                    vecTanCirc = this.SubTanCircRFFpc(rl, (ClsPoint)vecHoj[0], (ClsArc)vecHoj[1]);
                }
            }
            else if (vecHoj[0].GetType().ToString() == ClsFigType.strClsLine)
            {
                if (vecHoj[1].GetType().ToString() == ClsFigType.strClsPoint)
                {
                    vecTanCirc = this.SubTanCircRFFpl(rl, (ClsPoint)vecHoj[1], (ClsLine)vecHoj[0]);
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsLine)
                {
                    vecTanCirc = this.SubTanCircRFFll(rl, (ClsLine)vecHoj[0], (ClsLine)vecHoj[1]);
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsArc)
                {
                    vecTanCirc = this.SubTanCircRFFlc(rl, (ClsLine)vecHoj[0], (ClsArc)vecHoj[1]);
                }
            }
            else if (vecHoj[0].GetType().ToString() == ClsFigType.strClsArc)
            {
                if (vecHoj[1].GetType().ToString() == ClsFigType.strClsPoint)
                {
                    vecTanCirc = this.SubTanCircRFFpc(rl, (ClsPoint)vecHoj[1], (ClsArc)vecHoj[0]);
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsLine)
                {
                    vecTanCirc = this.SubTanCircRFFlc(rl, (ClsLine)vecHoj[1], (ClsArc)vecHoj[0]);
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsArc)
                {
                    vecTanCirc = this.SubTanCircRFFcc(rl, (ClsArc)vecHoj[0], (ClsArc)vecHoj[1]);
                }
            }

            return vecTanCirc;
        }

        /// <summary>
        /// Known-radius circle through the point pp that touches one figure. pp is wrapped in a new
        /// ClsPoint so the two-figure helpers can be reused, and the list must hold exactly one
        /// item.
        /// </summary>
        public FigList.ClsFigList CalcTanCircRPF(double rl, ClsXYZ pp, ClsFigList vecHoj)
        {
            FigList.ClsFigList vecTanCirc = new FigList.ClsFigList();

            int imax = vecHoj.Count;
            if (imax != 1) return vecTanCirc;

            if (vecHoj[0].GetType().ToString() == ClsFigType.strClsPoint)
            {
                ClsPoint ObjA = new ClsPoint();
                ObjA.Set(pp);
                vecTanCirc = this.SubTanCircRFFpp(rl, (ClsPoint)vecHoj[0], ObjA);
            }
            else if (vecHoj[0].GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsPoint ObjA = new ClsPoint();
                ObjA.Set(pp);
                vecTanCirc = this.SubTanCircRFFpl(rl, ObjA, (ClsLine)vecHoj[0]);
            }
            else if (vecHoj[0].GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsPoint ObjA = new ClsPoint();
                ObjA.Set(pp);
                vecTanCirc = this.SubTanCircRFFpc(rl, ObjA, (ClsArc)vecHoj[0]);
            }

            return vecTanCirc;
        }

        /// <summary>
        /// Circles of radius rr through both points have their centres where the radius-rr circles
        /// around each point cross. This gives zero, one or two results.
        /// </summary>
        public FigList.ClsFigList SubTanCircRFFpp(double rr, ClsPoint Obj1, ClsPoint Obj2)
        {
            ClsArc ObjA = new ClsArc();
            ObjA.Set(Obj1.Sp, rr);

            ClsArc ObjB = new ClsArc();
            ObjB.Set(Obj2.Sp, rr);

            FigList.ClsFigList TanCircRPP = new FigList.ClsFigList ();

            ClsCrossPoints CrsAB = new ClsCrossPoints ();
            CrsAB = ObjA.crsrr(ObjB);

            // cf is used as a crossing count: above zero, pa is valid; at 2, pb is valid too.
            if (CrsAB.cf > 0)
            {
                ClsArc ObjY = new ClsArc ();
                ObjY.Set(CrsAB.pa, rr);
                TanCircRPP.Add(ObjY);
                if (CrsAB.cf == 2)
                {
                    ClsArc ObjY2 = new ClsArc ();
                    ObjY2.Set(CrsAB.pb, rr);
                    TanCircRPP.Add(ObjY2);
                }
            }

            return TanCircRPP;
        }

        /// <summary>
        /// Centres lie on the lines offset by rr on each side of Obj2, at distance rr from Obj1.
        /// Each offset line is crossed with the radius-rr circle around the point, so up to four
        /// candidates result.
        /// </summary>
        public FigList.ClsFigList SubTanCircRFFpl(double rr, ClsPoint Obj1, ClsLine Obj2)
        {
            ClsArc ObjA = new ClsArc();
            ObjA.Set(Obj1.Sp, rr);

            ClsLine ObjL = new ClsLine();
            ObjL = Obj2.getPararellLine(1, rr);

            FigList.ClsFigList TanCircRPL = new FigList.ClsFigList ();

            ClsCrossPoints CrsAL = new ClsCrossPoints ();
            CrsAL = ObjL.crslr(ObjA);
            if (CrsAL.cf > 0)
            {
                // Each crossing is kept only if its distance to the point is rr within EPSS.
                if (Math.Abs(Obj1.Sp.Distance3D(CrsAL.pa) - rr) < ClsCrossPoints.EPSS)
                {
                    ClsArc ObjZ = new ClsArc ();
                    ObjZ.Set(CrsAL.pa, rr);
                    TanCircRPL.AddChk(ObjZ);
                }

                if (CrsAL.cf > 1)
                {
                    if (System.Math.Abs(Obj1.Sp.Distance3D(CrsAL.pb) - rr) < ClsCrossPoints.EPSS)
                    {
                        ClsArc ObjZ = new ClsArc ();
                        ObjZ.Set(CrsAL.pb, rr);
                        TanCircRPL.AddChk(ObjZ);
                    }
                }
            }

            // The second pass uses the offset line on the opposite side, sign −1.
            ObjL = new ClsLine ();
            ObjL = Obj2.getPararellLine(-1, rr);

            ClsCrossPoints CrsAL2 = new ClsCrossPoints ();
            CrsAL2 = ObjL.crslr(ObjA);

            if (CrsAL2.cf > 0)
            {
                if (Math.Abs(Obj1.Sp.Distance3D(CrsAL2.pa) - rr) < ClsCrossPoints.EPSS)
                {
                    ClsArc ObjZ = new ClsArc ();
                    ObjZ.Set(CrsAL2.pa, rr);
                    TanCircRPL.AddChk(ObjZ);
                }
                if (CrsAL2.cf > 1)
                {
                    if (System.Math.Abs(Obj1.Sp.Distance3D(CrsAL2.pb) - rr) < ClsCrossPoints.EPSS)
                    {
                        ClsArc ObjZ = new ClsArc();
                        ObjZ.Set(CrsAL2.pb, rr);
                        TanCircRPL.AddChk(ObjZ);
                    }
                }
            }

            return TanCircRPL;
        }

        /// <summary>
        /// A circle of radius rr that touches Obj2 has its centre at distance R + rr (outside
        /// touch) or |R − rr| (inside touch) from Obj2's centre. For example, R = 5 and rr = 2 give
        /// 7 and 3. Each ring is crossed with the radius-rr circle around the point.
        /// </summary>
        public FigList.ClsFigList SubTanCircRFFpc(double rr, ClsPoint Obj1, ClsArc Obj2)
        {
            ClsArc ObjA = new ClsArc();
            ObjA.Set(Obj1.Sp, rr);

            ClsArc ObjA2 = new ClsArc();
            ObjA2.Set(Obj2.Cp, Obj2.rr + rr);

            FigList.ClsFigList TanCircRPC = new FigList.ClsFigList ();

            ClsCrossPoints CrsARR = new ClsCrossPoints ();
            CrsARR = ObjA.crsrr(ObjA2);

            if (CrsARR.cf > 0)
            {
                ClsArc ObjZ = new ClsArc ();
                ObjZ.Set(CrsARR.pa, rr);
                TanCircRPC.Add(ObjZ);
                if (CrsARR.cf > 1)
                {
                    ClsArc ObjZ2 = new ClsArc ();
                    ObjZ2.Set(CrsARR.pb, rr);
                    TanCircRPC.Add(ObjZ2);
                }
            }

            ClsArc ObjB = new ClsArc ();
            // The inside-touch ring uses Abs, so an rr larger than R still gives a non-negative
            // ring radius.
            ObjB.Set(Obj2.Cp, System.Math.Abs(Obj2.rr - rr));
            CrsARR = ObjA.crsrr(ObjB);

            if (CrsARR.cf > 0)
            {
                ClsArc ObjZ = new ClsArc ();
                ObjZ.Set(CrsARR.pa, rr);
                TanCircRPC.Add(ObjZ);
                if (CrsARR.cf > 1)
                {
                    ClsArc ObjZ2 = new ClsArc ();
                    ObjZ2.Set(CrsARR.pb, rr);
                    TanCircRPC.Add(ObjZ2);
                }
            }

            return TanCircRPC;
        }

        public FigList.ClsFigList SubTanCircRFFll(double rr, ClsLine Obj1, ClsLine Obj2)
        {
            FigList.ClsFigList TanCircRLL = new FigList.ClsFigList ();
            // Parallel lines give no crossing and so no circle.
            if (Obj1.crsll(Obj2).cf == 0) return TanCircRLL;

            // The four sign pairs choose which side of each line the offset is taken on. Each pair
            // gives at most one centre, where the two offset lines cross.
            TanCircRLL.Add(this.SubTanCircRFFll2(1, 1, rr, Obj1, Obj2));
            TanCircRLL.AddChk(this.SubTanCircRFFll2(1, -1, rr, Obj1, Obj2));
            TanCircRLL.AddChk(this.SubTanCircRFFll2(-1, 1, rr, Obj1, Obj2));
            TanCircRLL.AddChk(this.SubTanCircRFFll2(-1, -1, rr, Obj1, Obj2));

            return TanCircRLL;
        }

        /// <summary>
        /// Returns one arc. When the offset lines do not cross, it is a ClsArc as built by the
        /// default constructor.
        /// </summary>
        public ClsArc SubTanCircRFFll2(int io1, int io2, double rr, ClsLine Obj1, ClsLine Obj2)
        {
            ClsArc TanCircRLL = new ClsArc ();

            ClsLine ObjL = new ClsLine();
            ObjL = Obj1.getPararellLine(io1, rr);

            ClsLine ObjL2 = new ClsLine();
            ObjL2 = Obj2.getPararellLine(io2, rr);

            ClsCrossPoints CrsLL = new ClsCrossPoints ();
            CrsLL = ObjL.crsll(ObjL2);
            if (CrsLL.cf > 0)
                TanCircRLL.Set(CrsLL.pa, rr);

            return TanCircRLL;
        }

        /// <summary>
        /// Combines both sides of the line with both the outside and inside offsets of the arc.
        /// Each pairing can give two centres, so up to eight candidates result.
        /// </summary>
        public FigList.ClsFigList SubTanCircRFFlc(double rr, ClsLine Obj1, ClsArc Obj2)
        {
            FigList.ClsFigList TanCircRLC = new FigList.ClsFigList ();

            TanCircRLC.AddChk(this.SubTanCircRFFlc2(1, 1, rr, Obj1, Obj2));
            TanCircRLC.AddChk(this.SubTanCircRFFlc2(1, -1, rr, Obj1, Obj2));

            TanCircRLC.AddChk(this.SubTanCircRFFlc2(-1, 1, rr, Obj1, Obj2));
            TanCircRLC.AddChk(this.SubTanCircRFFlc2(-1, -1, rr, Obj1, Obj2));

            return TanCircRLC;
        }

        /// <summary>
        /// The centre lies on the line offset by rr on side io1 and on the ring of radius R +
        /// io2·rr around the arc's centre. Here that ring radius is not passed through Abs.
        /// </summary>
        public FigList.ClsFigList SubTanCircRFFlc2(int io1, int io2, double rr, ClsLine Obj1, ClsArc Obj2)
        {
            ClsLine ObjL = new ClsLine ();
            ObjL = Obj1.getPararellLine(io1, rr);

            ClsArc ObjA = new ClsArc();
            ObjA.Set(Obj2.Cp, Obj2.rr + (double)io2 * rr);

            ClsCrossPoints CrsLAr = new ClsCrossPoints ();
            CrsLAr = ObjL.crslr(ObjA);

            FigList.ClsFigList TanCircRLC = new FigList.ClsFigList ();

            if (CrsLAr.cf > 0)
            {
                ClsArc ObjZ = new ClsArc ();
                ObjZ.Set(CrsLAr.pa, rr);
                TanCircRLC.Add(ObjZ);
                if (CrsLAr.cf == 2)
                {
                    ClsArc ObjZ2 = new ClsArc ();
                    ObjZ2.Set(CrsLAr.pb, rr);
                    TanCircRLC.Add(ObjZ2);
                }
            }

            return TanCircRLC;
        }

        /// <summary>
        /// Combines the grown or shrunk rings of both arcs in all four sign pairs. Each ring pair
        /// can cross in two points.
        /// </summary>
        public FigList.ClsFigList SubTanCircRFFcc(double rr, ClsArc Obj1, ClsArc Obj2)
        {
            FigList.ClsFigList TanCircRCC = new FigList.ClsFigList ();

            TanCircRCC.AddChk(this.SubTanCircRFFcc2(1, 1, rr, Obj1, Obj2));
            TanCircRCC.AddChk(this.SubTanCircRFFcc2(1, -1, rr, Obj1, Obj2));

            TanCircRCC.AddChk(this.SubTanCircRFFcc2(-1, 1, rr, Obj1, Obj2));
            TanCircRCC.AddChk(this.SubTanCircRFFcc2(-1, -1, rr, Obj1, Obj2));

            return TanCircRCC;
        }

        /// <summary>
        /// For example, Obj1.rr = 5 and rr = 2 give rings of 7 (io1 = 1) or 3 (io1 = −1). The
        /// centres are where Obj1's ring crosses Obj2's ring.
        /// </summary>
        public FigList.ClsFigList SubTanCircRFFcc2(int io1, int io2, double rr, ClsArc Obj1, ClsArc Obj2)
        {
            ClsArc ObjR = new ClsArc ();
            ObjR.Set(Obj1.Cp, System.Math.Abs(Obj1.rr + (double)io1 * rr));

            ClsArc ObjR2 = new ClsArc ();
            ObjR2.Set(Obj2.Cp, System.Math.Abs(Obj2.rr + (double)io2 * rr));

            ClsCrossPoints CrsRR = new ClsCrossPoints ();
            CrsRR = ObjR.crsrr(ObjR2);

            FigList.ClsFigList TanCircRCC = new FigList.ClsFigList ();

            if (CrsRR.cf > 0)
            {
                ClsArc ObjZ = new ClsArc ();
                ObjZ.Set(CrsRR.pa, rr);
                TanCircRCC.Add(ObjZ);
            }
            if (CrsRR.cf > 1)
            {
                ClsArc ObjZ = new ClsArc ();
                ObjZ.Set(CrsRR.pb, rr);
                TanCircRCC.Add(ObjZ);
            }

            return TanCircRCC;
        }

        /// <summary>
        /// Circle touching three figures with unknown radius. It needs exactly three items, turns
        /// every point into a zero-radius arc, and dispatches by how many are lines: none goes to
        /// SubTanCircFFFccc, one to SubTanCircFFFlcc, two to SubTanCircFFFllc and three to
        /// SubTanCircFFFlll.
        /// </summary>
        public ClsFigList CalcTanCircFFF(FigList.ClsFigList vecHoj)
        {
            ClsFigList ff = new ClsFigList();

            int imax = vecHoj.Count;
            if (imax != 3) return ff;

            // Line arguments always come first in the helper calls, whatever their position in
            // vecHoj.
            if (vecHoj[0].GetType().ToString() == ClsFigType.strClsPoint)
            {
                ClsPoint ObjT = new ClsPoint ();
                ObjT = (ClsPoint)vecHoj[0];
                ClsArc ObjTempA = new ClsArc();
                ObjTempA.Set(ObjT.Sp, 0.0);

                if (vecHoj[1].GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint ObjT1 = new ClsPoint ();
                    ObjT1 = (ClsPoint)vecHoj[1];
                    ClsArc ObjTempB = new ClsArc ();
                    ObjTempB.Set(ObjT1.Sp, 0.0);

                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);

                        ff = this.SubTanCircFFFccc(ObjTempA, ObjTempB, ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[2], ObjTempA, ObjTempB);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFccc((ClsArc)vecHoj[2], ObjTempA, ObjTempB);
                    }
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsLine)
                {
                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[1], ObjTempA, ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFllc((ClsLine)vecHoj[1], (ClsLine)vecHoj[2], ObjTempA);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[1], (ClsArc)vecHoj[2], ObjTempA);
                    }
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsArc)
                {
                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);
                        ff = this.SubTanCircFFFccc((ClsArc)vecHoj[1], ObjTempA, ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[2], (ClsArc)vecHoj[1], ObjTempA);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFccc((ClsArc)vecHoj[1], (ClsArc)vecHoj[2], ObjTempA);
                    }
                }
            }
            else if (vecHoj[0].GetType().ToString() == ClsFigType.strClsLine)
            {
                if (vecHoj[1].GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint ObjT1 = new ClsPoint ();
                    ObjT1 = (ClsPoint)vecHoj[1];
                    ClsArc ObjTempB = new ClsArc ();
                    ObjTempB.Set(ObjT1.Sp, 0.0);

                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[0], ObjTempB, ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFllc((ClsLine)vecHoj[0], (ClsLine)vecHoj[2], ObjTempB);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[0], (ClsArc)vecHoj[2], ObjTempB);
                    }
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsLine)
                {
                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);
                        ff = this.SubTanCircFFFllc((ClsLine)vecHoj[0], (ClsLine)vecHoj[1], ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFlll((ClsLine)vecHoj[0], (ClsLine)vecHoj[1], (ClsLine)vecHoj[2]);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFllc((ClsLine)vecHoj[0], (ClsLine)vecHoj[1], (ClsArc)vecHoj[2]);
                    }
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsArc)
                {
                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[0], (ClsArc)vecHoj[1], ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFllc((ClsLine)vecHoj[0], (ClsLine)vecHoj[2], (ClsArc)vecHoj[1]);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[0], (ClsArc)vecHoj[1], (ClsArc)vecHoj[2]);
                    }
                }
            }
            else if (vecHoj[0].GetType().ToString() == ClsFigType.strClsArc)
            {
                if (vecHoj[1].GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint ObjT1 = new ClsPoint ();
                    ObjT1 = (ClsPoint)vecHoj[1];
                    ClsArc ObjTempB = new ClsArc ();
                    ObjTempB.Set(ObjT1.Sp, 0.0);

                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);

                        ff = this.SubTanCircFFFccc((ClsArc)vecHoj[0], ObjTempB, ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        // This builds a second zero-radius arc from vecHoj[1], the same point
                        // already held in ObjTempB.
                        ClsPoint ObjT3 = new ClsPoint ();
                        ObjT3 = (ClsPoint)vecHoj[1];
                        ClsArc ObjTemp3 = new ClsArc ();
                        ObjTemp3.Set(ObjT3.Sp, 0.0);
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[2], (ClsArc)vecHoj[0], ObjTemp3);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFccc((ClsArc)vecHoj[0], (ClsArc)vecHoj[2], ObjTempB);
                    }
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsLine)
                {
                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);

                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[1], (ClsArc)vecHoj[0], ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFllc((ClsLine)vecHoj[1], (ClsLine)vecHoj[2], (ClsArc)vecHoj[0]);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[1], (ClsArc)vecHoj[0], (ClsArc)vecHoj[2]);
                    }
                }
                else if (vecHoj[1].GetType().ToString() == ClsFigType.strClsArc)
                {
                    if (vecHoj[2].GetType().ToString() == ClsFigType.strClsPoint)
                    {
                        ClsPoint ObjT2 = new ClsPoint ();
                        ObjT2 = (ClsPoint)vecHoj[2];
                        ClsArc ObjTempC = new ClsArc ();
                        ObjTempC.Set(ObjT2.Sp, 0.0);
                        ff = this.SubTanCircFFFccc((ClsArc)vecHoj[0], (ClsArc)vecHoj[1], ObjTempC);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ff = this.SubTanCircFFFlcc((ClsLine)vecHoj[2], (ClsArc)vecHoj[0], (ClsArc)vecHoj[1]);
                    }
                    else if (vecHoj[2].GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ff = this.SubTanCircFFFccc((ClsArc)vecHoj[0], (ClsArc)vecHoj[1], (ClsArc)vecHoj[2]);
                    }
                }
            }

            return ff;
        }

        /// <summary>
        /// Three-line case, with radius and centre unknown. The centre must be equally distant from
        /// all lines, so it lies where two bisector-type lines cross. Four sign pairs pick which
        /// bisectors are used.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFlll(ClsLine obj1, ClsLine obj2, ClsLine obj3)
        {
            FigList.ClsFigList vecHoriz = new FigList.ClsFigList ();

            ClsXYZ Oau = new ClsXYZ ();
            ClsXYZ Obt = new ClsXYZ ();
            ClsXYZ Ocu = new ClsXYZ ();

            // Each line becomes a coefficient triple. The later code evaluates a triple at a point
            // as x·X + y·Y + Z, using it as (a, b, c) of a·x + b·y + c.
            Oau = obj1.getLineABC();
            Obt = obj2.getLineABC();
            Ocu = obj3.getLineABC();

            vecHoriz.AddChk(this.SubTanCircFFFlll2(1, 1, Oau, Obt, Ocu));
            vecHoriz.AddChk(this.SubTanCircFFFlll2(1, -1, Oau, Obt, Ocu));
            vecHoriz.AddChk(this.SubTanCircFFFlll2(-1, 1, Oau, Obt, Ocu));
            vecHoriz.AddChk(this.SubTanCircFFFlll2(-1, -1, Oau, Obt, Ocu));

            FigList.ClsFigList vecHoriz2 = new FigList.ClsFigList ();

            int maxn = 0;
            maxn = vecHoriz.Count;

            // Every entry is cast to ClsArc and copied into a fresh list with AddChk.
            for (int jj = 0; jj < maxn; jj++)
            {
                ClsArc ObjTMP1 = new ClsArc ();
                ObjTMP1 = (ClsArc)vecHoriz[jj];
                vecHoriz2.AddChk(ObjTMP1);
            }

            return vecHoriz2;
        }

        /// <summary>
        /// Builds the two line-pairs through getLFabc with signs io1 and io2, then crosses them to
        /// get a centre. The radius is measured with one line's triple. This is repeated with each
        /// of A, B and C as the reference line, and only arcs with radius above zero are kept.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFlll2(int io1, int io2, ClsXYZ pA, ClsXYZ pB, ClsXYZ pC)
        {
            FigList.ClsFigList Ans = new FigList.ClsFigList ();

            ClsXYZ pL2 = new ClsXYZ ();

            // pL2 pairs A with B, and pL22 pairs A with C. Their crossing is equally far, up to
            // sign, from all three lines.
            pL2 = this.getLFabc(io1, pA, pB);
            ClsXYZ pL22 = new ClsXYZ();
            pL22 = this.getLFabc(io2, pA, pC);

            // Only the direction of the crossing point is found here; getCirclXYR recovers its
            // distance along that direction.
            double th = getCirclTh(pL2, pL22);

            ClsArc obj1 = new ClsArc ();
            obj1 = this.getCirclXYR(pL2, pA, th);

            // A default arc from getCirclXYR is dropped by this test.
            if (obj1.rr > 0) Ans.Add(obj1);

            // Second and third passes: the same construction with B, then C, as the reference
            // line.
            pL2 = this.getLFabc(io1, pB, pA);
            pL22 = this.getLFabc(io2, pB, pC);
            th = this.getCirclTh(pL2, pL22);

            obj1 = this.getCirclXYR(pL2, pB, th);
            if (obj1.rr > 0) Ans.Add(obj1);

            pL2 = this.getLFabc(io1, pC, pA);
            pL22 = this.getLFabc(io2, pC, pB);
            th = this.getCirclTh(pL2, pL22);

            obj1 = this.getCirclXYR(pL2, pC, th);
            if (obj1.rr > 0) Ans.Add(obj1);

            return Ans;
        }

        /// <summary>
        /// One line and two arcs. The larger arc becomes ObjA, with ties going to obj2. Everything
        /// is moved so the smaller arc's centre is the origin, the eight sign combinations are
        /// solved, and each result's centre is moved back by ObjB's centre.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFlcc(ClsLine obj1, ClsArc obj2, ClsArc obj3)
        {
            FigList.ClsFigList Ans = new FigList.ClsFigList ();

            ClsLine ObjL = new ClsLine ();
            ClsArc ObjA = new ClsArc ();
            ClsArc ObjB = new ClsArc ();

            ObjA.Set(obj2);
            int i = 0;
            // i = 1 only when obj3 is strictly larger, so equal radii keep obj2 as ObjA.
            if (ObjA.rr < obj3.rr) i = 1;

            if (i == 0)
            {
                ObjA.Set(obj2.Cp, obj2.rr);
                ObjB.Set(obj3.Cp, obj3.rr);
            }
            if (i == 1)
            {
                ObjA.Set(obj3.Cp, obj3.rr);
                ObjB.Set(obj2.Cp, obj2.rr);
            }

            ObjL.Set(obj1);
            // The line's end points are moved by the smaller arc's centre, to match the frame in
            // which that arc is shrunk to the origin.
            ObjL.Sp.minus(ObjB.Cp);
            ObjL.Ep.minus(ObjB.Cp);

            ClsLine ObjLp2 = new ClsLine(ObjL);

            ClsXYZ RT = new ClsXYZ ();

            // The larger arc's centre is expressed relative to the smaller arc's centre.
            RT = ObjA.Cp.minus(ObjB.Cp);

            ClsArc ObjTempA = new ClsArc();
            ObjTempA.Set(RT, ObjA.rr);

            // ObjB is passed with its original centre. SubTanCircFFFlcc2 reads only its radius, so
            // the frame change does not affect it.
            Ans.AddChk(this.SubTanCircFFFlcc2(1, 1, 1, ObjLp2, ObjTempA, ObjB));
            Ans.AddChk(this.SubTanCircFFFlcc2(1, 1, -1, ObjLp2, ObjTempA, ObjB));
            Ans.AddChk(this.SubTanCircFFFlcc2(1, -1, 1, ObjLp2, ObjTempA, ObjB));
            Ans.AddChk(this.SubTanCircFFFlcc2(1, -1, -1, ObjLp2, ObjTempA, ObjB));
            Ans.AddChk(this.SubTanCircFFFlcc2(-1, 1, 1, ObjLp2, ObjTempA, ObjB));
            Ans.AddChk(this.SubTanCircFFFlcc2(-1, 1, -1, ObjLp2, ObjTempA, ObjB));
            Ans.AddChk(this.SubTanCircFFFlcc2(-1, -1, 1, ObjLp2, ObjTempA, ObjB));
            Ans.AddChk(this.SubTanCircFFFlcc2(-1, -1, -1, ObjLp2, ObjTempA, ObjB));

            FigList.ClsFigList vecHoriz2 = new FigList.ClsFigList ();

            for (uint k = 0; k < Ans.Count; k++)
            {
                ClsArc ObjTemp = new ClsArc ();
                ObjTemp = (ClsArc)Ans[(int)k];
                // Solutions were found with ObjB's centre as origin; plus with ObjB.Cp is the
                // counterpart of the earlier minus.
                ObjTemp.Cp.plus(ObjB.Cp);

                ClsArc ObjTemp2 = new ClsArc ();
                ObjTemp2.Set(ObjTemp.Cp, ObjTemp.rr);
                vecHoriz2.AddChk(ObjTemp2);
            }

            return vecHoriz2;
        }

        /// <summary>
        /// Shrinks obj3 to a point at the origin. The line is offset by obj3's radius on side ite,
        /// and obj2's radius becomes rA − io2·rB. Circles through the origin touching both are
        /// found, then obj3's radius is added back with sign io3, and a candidate is kept only if
        /// it touches the original line and passes chkC against obj2.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFlcc2(int io1, int io2, int io3, ClsLine obj1, ClsArc obj2, ClsArc obj3)
        {
            FigList.ClsFigList Ans = new FigList.ClsFigList ();

            int ite = 0;
            // This getPararellLine overload takes 0 or 1 for the side, so io1 = ±1 is mapped to 0
            // for +1 and 1 for −1.
            if (io1 == -1) ite = 1;

            ClsArc ObjA = new ClsArc ();
            ObjA.rr = obj3.rr;

            ClsLine ObjL = new ClsLine ();
            ObjL = obj1.getPararellLine(ite, ObjA);

            // For example, rA = 5 and rB = 2 give R0 = 3 for io2 = 1 and 7 for io2 = −1. This R0
            // has no Abs, so it can be negative.
            double R0 = obj2.rr - (double)io2 * obj3.rr;

            ClsArc ObjO2 = new ClsArc ();
            ObjO2.Set(obj2.Cp, R0);

            // io chooses the fth step direction, io1 the side of the line, and io2 inside or
            // outside touch with ObjO2, giving eight calls. Each call returns exactly one arc.
            Ans.Add(this.SubTanCircPFFplc(1, 1, 1, ObjL, ObjO2));
            Ans.Add(this.SubTanCircPFFplc(-1, 1, 1, ObjL, ObjO2));
            Ans.Add(this.SubTanCircPFFplc(1, 1, -1, ObjL, ObjO2));
            Ans.Add(this.SubTanCircPFFplc(-1, 1, -1, ObjL, ObjO2));
            Ans.Add(this.SubTanCircPFFplc(1, -1, 1, ObjL, ObjO2));
            Ans.Add(this.SubTanCircPFFplc(-1, -1, 1, ObjL, ObjO2));
            Ans.Add(this.SubTanCircPFFplc(1, -1, -1, ObjL, ObjO2));
            Ans.Add(this.SubTanCircPFFplc(-1, -1, -1, ObjL, ObjO2));

            FigList.ClsFigList vecHoriz2 = new FigList.ClsFigList ();

            int SzAns = Ans.Count;
            for (int j = 0; j < SzAns; j++)
            {
                ClsArc ObjA2 = new ClsArc ();
                ObjA2 = (ClsArc)Ans[j];

                // Takes back the shrink of obj3. For example, a solved radius of 4 with rB = 2
                // gives 2 (io3 = 1) or 6 (io3 = −1).
                R0 = System.Math.Abs(ObjA2.rr - (double)io3 * obj3.rr);
                double ddd = obj1.DistanceLP(ObjA2.Cp);
                int hti = 0;
                // hti is set when the circle's distance to the original line equals its radius
                // within EPSS, meaning it touches the line.
                if (System.Math.Abs(R0 - ddd) < ClsCrossPoints.EPSS) hti = 1;
                ClsArc RT = new ClsArc();
                RT.Set(ObjA2.Cp, R0);
                int htj = 0;
                // chkC is called with sign io2·io3, which combines the two signs that decided how
                // the circle meets obj2. Both flags must be 1.
                htj = obj2.chkC(io2 * io3, RT);
                if (hti * htj == 1)
                {
                    RT.Set(ObjA2.Cp, R0);
                    vecHoriz2.Add(RT);
                }
            }

            return vecHoriz2;
        }

        /// <summary>
        /// Finds one circle through the origin that touches the line and the arc. It treats Oau as
        /// (a, b, c) and writes r = Ra.z / D, where D = x_c·cosθ + y_c·sinθ + io2·r_c. The equation
        /// fth solves then reduces to r·(a·cosθ + b·sinθ) + c = io1·r, so io1 picks the line's
        /// side.
        /// </summary>
        public ClsArc SubTanCircPFFplc(int io, int io1, int io2, ClsLine CLine, ClsArc CArc)
        {
            ClsXYZ Oau = new ClsXYZ ();
            Oau = CLine.getLineABC();

            ClsXYZ Ra = new ClsXYZ ();
            // Ra.z is half of |P|² − R² for the arc, the same numerator getXYR expects.
            Ra.z = 0.5 * (CArc.Cp.x * CArc.Cp.x + CArc.Cp.y * CArc.Cp.y - CArc.rr * CArc.rr);
            Ra.x = Ra.z * Oau.x + Oau.z * CArc.Cp.x;
            Ra.y = Ra.z * Oau.y + Oau.z * CArc.Cp.y;

            double  wkth = Ra.aTan3();

            // e is the constant term after multiplying the line condition by D: io2 scales the
            // arc's radius and io1 the line side.
            double e = (double)io2 * Oau.z * CArc.rr - (double)io1 * Ra.z;

            double d_th = 5.0 * Math.PI / 180.0; // 5(deg)
            // The search starts at the angle of (Ra.x, Ra.y), and io sets the direction of its
            // first step.
            double th = this.fth(Ra.x, Ra.y, e, wkth, (double)io * d_th);

            ClsArc Ans = new ClsArc();
            Ans = this.getXYR(io2, CArc, Ra.z, th);

            return Ans;
        }

        /// <summary>
        /// Two lines and one arc. Both lines are moved by the arc's centre so the arc sits at the
        /// origin. The eight sign combinations are solved, and every result's centre is moved back
        /// by the arc's centre.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFllc(ClsLine obj1, ClsLine obj2, ClsArc obj3)
        {
            FigList.ClsFigList Ans = new FigList.ClsFigList ();

            ClsLine ObjLA = new ClsLine ();
            ClsLine ObjLB = new ClsLine ();
            ClsArc ObjA = new ClsArc(obj3);

            ObjLA.Set(obj1);
            // Each line's start and end points are moved into the frame centred on the arc.
            ObjLA.Sp.minus(ObjA.Cp);
            ObjLA.Ep.minus(ObjA.Cp);

            ClsLine ObjLpA2 = new ClsLine(ObjLA);

            ObjLB.Set(obj2);
            ObjLB.Sp.minus(ObjA.Cp);
            ObjLB.Ep.minus(ObjA.Cp);

            ClsLine ObjLpB2 = new ClsLine(ObjLB);

            Ans.AddChk(this.SubTanCircFFFllc2(1, 1, 1, ObjLpA2, ObjLpB2, ObjA));
            Ans.AddChk(this.SubTanCircFFFllc2(1, 1, -1, ObjLpA2, ObjLpB2, ObjA));
            Ans.AddChk(this.SubTanCircFFFllc2(1, -1, 1, ObjLpA2, ObjLpB2, ObjA));
            Ans.AddChk(this.SubTanCircFFFllc2(1, -1, -1, ObjLpA2, ObjLpB2, ObjA));

            Ans.AddChk(this.SubTanCircFFFllc2(-1, 1, 1, ObjLpA2, ObjLpB2, ObjA));
            Ans.AddChk(this.SubTanCircFFFllc2(-1, 1, -1, ObjLpA2, ObjLpB2, ObjA));
            Ans.AddChk(this.SubTanCircFFFllc2(-1, -1, 1, ObjLpA2, ObjLpB2, ObjA));
            Ans.AddChk(this.SubTanCircFFFllc2(-1, -1, -1, ObjLpA2, ObjLpB2, ObjA));

            FigList.ClsFigList vecHoriz2 = new FigList.ClsFigList ();

            for (uint k = 0; k < Ans.Count; k++)
            {
                ClsArc ObjTemp = new ClsArc ();
                ObjTemp = (ClsArc)Ans[(int)k];
                ObjTemp.Cp.plus(ObjA.Cp);

                ClsArc ObjTemp2 = new ClsArc ();
                ObjTemp2.Set(ObjTemp.Cp, ObjTemp.rr);
                vecHoriz2.AddChk(ObjTemp2);
            }

            return vecHoriz2;
        }

        /// <summary>
        /// Shrinks obj3 to a point at the origin and offsets both lines by its radius on sides
        /// chosen by io1 and io2. Circles through the origin that touch both offset lines are
        /// found, obj3's radius is added back with sign io3, and a candidate is kept only if it
        /// touches both original lines within EPSS.
        /// </summary>
        public FigList.ClsFigList SubTanCircFFFllc2(int io1, int io2, int io3, ClsLine obj1, ClsLine obj2, ClsArc obj3)
        {
            FigList.ClsFigList Ans = new FigList.ClsFigList ();

            int ite = 0;
            if (io1 == -1) ite = 1;

            ClsArc ObjA = new ClsArc ();
            ObjA.rr = obj3.rr;

            ClsLine ObjL2p = new ClsLine ();
            // As in SubTanCircFFFlcc2, the sign ±1 is mapped to side 0 or 1 for this
            // getPararellLine overload, and ObjA carries only the radius.
            ObjL2p = obj1.getPararellLine(ite, ObjA);

            int ite2 = 0;
            if (io2 == -1) ite2 = 1;

            ClsLine ObjL22p = new ClsLine ();
            ObjL22p = obj2.getPararellLine(ite2, ObjA);

            // The three signs select the fth step direction and the side of each offset line,
            // giving eight candidates per call.
            Ans.Add(this.SubTanCircPFFoll(1, 1, 1, ObjL2p, ObjL22p));
            Ans.Add(this.SubTanCircPFFoll(-1, 1, 1, ObjL2p, ObjL22p));
            Ans.Add(this.SubTanCircPFFoll(1, 1, -1, ObjL2p, ObjL22p));
            Ans.Add(this.SubTanCircPFFoll(-1, 1, -1, ObjL2p, ObjL22p));
            Ans.Add(this.SubTanCircPFFoll(1, -1, 1, ObjL2p, ObjL22p));
            Ans.Add(this.SubTanCircPFFoll(-1, -1, 1, ObjL2p, ObjL22p));
            Ans.Add(this.SubTanCircPFFoll(1, -1, -1, ObjL2p, ObjL22p));
            Ans.Add(this.SubTanCircPFFoll(-1, -1, -1, ObjL2p, ObjL22p));

            FigList.ClsFigList vecHoriz2 = new FigList.ClsFigList ();

            int SzAns = Ans.Count;
            for (int j = 0; j < SzAns; j++)
            {
                ClsArc ObjA2 = new ClsArc ();
                ObjA2 = (ClsArc)Ans[j];

                // For example, a solved radius of 5 with obj3.rr = 2 becomes 3 (io3 = 1) or 7 (io3
                // = −1).
                double R0 = System.Math.Abs(ObjA2.rr - (double)io3 * obj3.rr);
                double ddd = obj1.DistanceLP(ObjA2.Cp);
                double ddd2 = obj2.DistanceLP(ObjA2.Cp);

                int hti = 0;
                if (System.Math.Abs(R0 - ddd) < ClsCrossPoints.EPSS) hti = 1;

                int htj = 0;
                if (System.Math.Abs(R0 - ddd2) < ClsCrossPoints.EPSS) htj = 1;

                if (hti * htj == 1)
                {
                    // The arc taken from Ans has its radius overwritten in place before it is
                    // added to the result.
                    ObjA2.rr = R0;
                    vecHoriz2.Add(ObjA2);
                }
            }

            return vecHoriz2;
        }

        /// <summary>
        /// Finds one circle through the origin that touches two lines, each treated as (a, b, c).
        /// From line A, r = cA / (io1 − aA·cosθ − bA·sinθ), and line B gives the same form with
        /// io2. Setting them equal gives Rn.x·cosθ + Rn.y·sinθ + Rn.z = 0. The signed distance to A
        /// is then io1·r, and to B it is io2·r.
        /// </summary>
        public ClsArc SubTanCircPFFoll(int io, int io1, int io2, ClsLine CLineA, ClsLine CLineB)
        {
            ClsXYZ OauA = new ClsXYZ ();
            OauA = CLineA.getLineABC();

            ClsXYZ OauB = new ClsXYZ ();
            OauB = CLineB.getLineABC();

            ClsXYZ Rn = new ClsXYZ ();

            // These are the cosθ and sinθ terms of cA·(io2 − aB·cosθ − bB·sinθ) = cB·(io1 −
            // aA·cosθ − bA·sinθ), which is the equated radius condition.
            Rn.x = -OauA.z * OauB.x + OauB.z * OauA.x;
            Rn.y = -OauA.z * OauB.y + OauB.z * OauA.y;

            ClsXYZ wkA = new ClsXYZ (Rn.x, Rn.y, 0.0);
            double  wkth = wkA.aTan3();

            Rn.z = (double)io2 * OauA.z - (double)io1 * OauB.z;

            double d_th = 5.0 * Math.PI / 180.0; // 5(deg)
            double th = this.fth(Rn.x, Rn.y, Rn.z, wkth, (double)io * d_th);

            // getXYR is reused with a made-up arc: its centre (−aA, −bA) and radius io1 make its
            // denominator io1 − aA·cosθ − bA·sinθ. With aa = cA, this gives line A's radius
            // formula.
            ClsArc objD = new ClsArc ();
            objD.Cp.x = -OauA.x;
            objD.Cp.y = -OauA.y;
            objD.rr = io1;

            ClsArc Ans = new ClsArc ();
            Ans = this.getXYR(1, objD, OauA.z, th);
            return Ans;
        }

        /// <summary>
        /// Finds the point at angle th that lies on the line pA.x·x + pA.y·y = pA.z. The radius is
        /// |Cp.x·x + Cp.y·y + Cp.z| at that point. If th points away from the point, c comes out
        /// negative, and the centre still lands correctly.
        /// </summary>
        public ClsArc getCirclXYR(ClsXYZ pA, ClsXYZ Cp, double th)
        {
            ClsArc ra = new ClsArc ();

            double a = pA.x * Math.Cos(th) + pA.y * Math.Sin(th);

            double c = 0.0;
            // When the line is nearly perpendicular to the ray at th, a is near zero; c then stays
            // 0 and no circle is built.
            if (Math.Abs(a) < ClsCrossPoints.EPSS)
            {
            }
            else
            {
                c = pA.z / a;
            }

            // If |c| is not above EPSS, the ClsArc returned is as built by the default
            // constructor. SubTanCircFFFlll2 rejects such an arc with its rr > 0 test.
            if (Math.Abs(c) > ClsCrossPoints.EPSS)
            {
                double xx0 = c * Math.Cos(th);
                double yy0 = c * Math.Sin(th);
                // The reference line's triple is evaluated at the centre, and its absolute value
                // is used as the radius.
                double rr0 = Math.Abs(Cp.x * xx0 + Cp.y * yy0 + Cp.z);

                ClsXYZ rn = new ClsXYZ (xx0, yy0, 0.0);
                ra.Set(rn, rr0);
            }

            return ra;
        }

        /// <summary>
        /// Returns the angle of the crossing of two lines given in X·x + Y·y = Z form. By Cramer's
        /// rule, wk is the crossing point multiplied by the determinant, so its angle may be off by
        /// π, which getCirclXYR's signed c absorbs.
        /// </summary>
        public double getCirclTh(ClsXYZ pA, ClsXYZ pB)
        {

            ClsXYZ wk = new ClsXYZ ();
            wk.x = pA.z * pB.y - pB.z * pA.y;
            wk.y = -pA.z * pB.x + pB.z * pA.x;

            double  th = wk.aTan3();

            return th;
        }
    }
}
