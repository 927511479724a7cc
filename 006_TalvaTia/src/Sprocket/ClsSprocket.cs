/*
 * Derives a set of tooth-profile dimensions from the three inputs Dr, Pp and Nn, lists them as
 * labelled lines, and draws one outline with Nn repeated teeth around a centre point. Calc must
 * run before GetList or GetFigData, because both read only fields that Calc fills. GetFigData
 * builds each tooth from arcs and lines along a direction that advances by 2π/Nn, collects two
 * outer end points per tooth, and finally joins each tooth to the next.
 */
using System;
using System.Collections;
using System.Diagnostics;

using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

using Value = TalvaTia.SYS.ClsValue;

namespace TalvaTia.Sprocket {
    public class ClsSprocket {
        public double Dr = 0;
        public double Pp = 0;
        public int Nn = 1;
        public double Db = 0;
        public double Pt = 0;
        public double Dp = 0;
        public double Do = 0;
        public double Ds = 0;
        public double Rr = 0;
        public double Uu = 0;
        public double Aa = 0;
        public double Bb = 0;
        public double Ac = 0;
        public double Qq = 0;
        public double Tt = 0;
        public double Ee = 0;
        public double Xy = 0;
        public double Yz = 0;
        public double Gg = 0;
        public double Kk = 0;
        public double Vv = 0;
        public double Ff = 0;
        public double Hh = 0;
        public double Ss = 0;

        //----------計算------
        public void Calc() {
            // vv turns the degree expressions below into radians, and aa is π/Nn, half of one
            // tooth angle. Nn divides almost every term, so it must not be zero.
            double vv = Math.PI / 180;
            double aa = Math.PI / Nn;

            Ds = 1.005 * Dr + 0.076;
            Rr = 0.5025 * Dr + 0.038;
            Uu = 0.07 * (Pp - Dr) + 0.051;
            Aa = 35.0 + (60.0 / Nn);
            Bb = 18.0 - (56.0 / Nn);
            Ac = 0.8 * Dr;
            // temp is Aa in radians, and Qq and Tt are the cosine and sine parts of 0.8·Dr at that
            // angle. With Nn = 20, Aa is 38 and Bb is 15.2.
            double temp = (35.0 + 60.0 / Nn) * vv;
            Qq = 0.8 * Dr * Math.Cos(temp);
            Tt = 0.8 * Dr * Math.Sin(temp);
            Ee = 1.3025 * Dr + 0.038;
            Xy = (2.605 * Dr + 0.076) * Math.Sin((9 - 28.0 / Nn) * vv);

            Yz = Dr * (1.4 * Math.Sin((17.0 - 64.0 / Nn) * vv) - 0.8 * Math.Sin((18.0 - 56.0 / Nn) * vv));
            Gg = 1.4 * Dr;
            Kk = 1.4 * Dr * Math.Cos(aa);
            Vv = 1.4 * Dr * Math.Sin(aa);
            Ff = Dr * (0.8 * Math.Cos((18 - 56.0 / Nn) * vv) + 1.4 * Math.Cos((17.0 - 64.0 / Nn) * vv) - 1.3025) - 0.038;
            // Pp is treated as the chord between neighbouring teeth, Pp = Dp·sin(π/Nn). With Pp =
            // 12.7 and Nn = 20, sin 9° ≈ 0.1564 gives Dp ≈ 81.2, and Do = 12.7·(0.6 + cot 9°) ≈
            // 87.8.
            Dp = Pp / Math.Sin(aa);
            Pt = Pp * (1 + (Ds - Dr) / Dp);
            double as1 = 1.4 * Dr - 0.5 * Pt + 0.5 * Uu * Math.Cos(aa);
            // as2 is Ff² − as1². When |as1| is larger than |Ff|, as2 is negative, Math.Sqrt
            // returns NaN, and that NaN passes on into Hh and Ss.
            double as2 = (Ff + as1) * (Ff - as1);
            Hh = Math.Sqrt(as2) + 0.5 * Uu * Math.Sin(aa);
            Ss = 0.5 * Pt * Math.Cos(aa) + Hh * Math.Sin(aa);
            Db = Dp - Dr;
            Do = Pp * (0.6 + 1.0 / Math.Tan(Math.PI / Nn));
        }

        public ArrayList GetList() {
            ArrayList strList = new ArrayList();
            String str = "";
            str = "ローラ外形    DR = " + Dr.ToString(); strList.Add(str);
            str = "チェーンピッチPp = " + Pp.ToString(); strList.Add(str);
            str = "　　歯　数　　Nn = " + Nn.ToString(); strList.Add(str);
            str = "歯形部円弧直径Ds = " + Ds.ToString(); strList.Add(str);
            str = "ピッチ円  直径Dp = " + Dp.ToString(); strList.Add(str);
            str = "歯底円　  直径Db = " + Db.ToString(); strList.Add(str);
            str = "標準外形円直径Do = " + Do.ToString(); strList.Add(str);
            str = ""; strList.Add(str);
            str = "              Rr = " + Rr.ToString(); strList.Add(str);
            str = "ピッチｸﾘｱﾗﾝｽ  Uu = " + Uu.ToString(); strList.Add(str);
            str = "              Aa = " + Aa.ToString(); strList.Add(str);
            str = "              Bb = " + Bb.ToString(); strList.Add(str);
            str = "              Ac = " + Ac.ToString(); strList.Add(str);
            str = "              Qq = " + Qq.ToString(); strList.Add(str);
            str = "              Tt = " + Tt.ToString(); strList.Add(str);
            str = "              Ee = " + Ee.ToString(); strList.Add(str);
            str = "              Xy = " + Xy.ToString(); strList.Add(str);
            str = "              Yz = " + Yz.ToString(); strList.Add(str);
            str = "              Gg = " + Gg.ToString(); strList.Add(str);
            str = "              Kk = " + Kk.ToString(); strList.Add(str);
            str = "              Vv = " + Vv.ToString(); strList.Add(str);
            str = "              Ff = " + Ff.ToString(); strList.Add(str);
            str = "              Pt = " + Pt.ToString(); strList.Add(str);
            str = "              Hh = " + Hh.ToString(); strList.Add(str);
            str = "              Ss = " + Ss.ToString(); strList.Add(str);
            return strList;
        }
        /// <summary>
        /// データの保存　ファイル出力
        /// </summary>
        /// <param name="strList"></param>
        public void Save(ArrayList strList) {
            // The file name has no folder, so it resolves against the process's current directory,
            // and Notepad is started on that same relative path.
            ClsSystem.PutStringData("Test.Txt", strList);
            Process.Start("Notepad.EXE", "Test.Txt");
        }

        public ClsFigList GetFigData(ClsXYZ cp) {
            ClsFigList figs = new ClsFigList();
            // aa is the direction of the current tooth. It starts at π/2 and advances by vv =
            // 2π/Nn after each tooth.
            double aa = Math.PI / 2;
            double vv = 2 * Math.PI / Nn;

            ClsArc baseArc = new ClsArc(cp, 0.5 * Do);
            ClsFigList saveList = new ClsFigList();
            for (int i = 0; i < Nn; i++) {
                ClsArc rArc = new ClsArc();
                // cr, the centre of the seat arc of radius Rr, lies 0.5·Db + Rr from cp along aa.
                // The two Ee arcs are centred Qq to either side of the point Tt beyond cr, at
                // right angles to aa.
                ClsXYZ cr = cp.polarToRect(0.5 * Db + Rr, aa);
                rArc.Set(cr, Rr);
                ClsXYZ t2 = cr.polarToRect(Tt, aa);
                ClsXYZ l1 = t2.polarToRect(Qq, aa + Math.PI / 2);
                ClsXYZ r2 = t2.polarToRect(Qq, aa - Math.PI / 2);
                ClsArc rArc1 = new ClsArc();
                ClsArc rArc2 = new ClsArc();
                rArc1.Set(l1, Ee);
                rArc2.Set(r2, Ee);

                // The two Ff arcs are centred Kk to either side of a point Vv nearer to cp than
                // cr. Each Ee arc is later crossed with the Ff arc centred on the opposite side.
                ClsXYZ t10 = cp.polarToRect(0.5 * Db + Rr - Vv, aa);
                ClsXYZ l10 = t10.polarToRect(Kk, aa + Math.PI / 2);
                ClsXYZ r10 = t10.polarToRect(Kk, aa - Math.PI / 2);
                ClsArc rArc10 = new ClsArc();
                ClsArc rArc20 = new ClsArc();
                rArc10.Set(l10, Ff);
                rArc20.Set(r10, Ff);

                // When cf is 1, pa is used; when cf is 2, the midpoint of pa and pb is used. With
                // no crossing, bp and tp keep the value of new ClsXYZ().
                ClsCrossPoints cross = rArc.cross(rArc2);
                ClsXYZ bp = new ClsXYZ();
                if (cross.cf == 1) bp.Set(cross.pa);
                else if (cross.cf == 2) {
                    bp = cross.pa.Middle(cross.pb);
                }
                cross = rArc.cross(rArc1);
                ClsXYZ tp = new ClsXYZ();
                if (cross.cf == 1) tp.Set(cross.pa);
                else if (cross.cf == 2) {
                    tp = cross.pa.Middle(cross.pb);
                }
                // The seat arc is trimmed to run between its crossings with the two Ee arcs.
                rArc.Set(cr, Rr, bp, tp);

                cross = rArc1.cross(rArc20);
                ClsXYZ s1 = new ClsXYZ();
                if (cross.cf == 1) s1.Set(cross.pa);
                else if (cross.cf == 2) {
                    s1 = cross.pa.Middle(cross.pb);
                }
                else {
                    // With no crossing, s1 is placed on rArc1 by turning Bb degrees on from tp's
                    // angle. The s10 case below turns the same amount back from bp on rArc2.
                    double ss2 = Bb * Math.PI / 180;
                    double th1 = rArc1.getAngle(tp);
                    th1 += ss2;
                    s1 = rArc1.Cp.polarToRect(rArc1.rr, th1);
                }
                cross = rArc2.cross(rArc10);
                ClsXYZ s10 = new ClsXYZ();
                if (cross.cf == 1) s10.Set(cross.pa);
                else if (cross.cf == 2) {
                    s10 = cross.pa.Middle(cross.pb);
                }
                else {
                    double ss20 = Bb * Math.PI / 180;
                    double th10 = rArc2.getAngle(bp);
                    th10 -= ss20;
                    s10 = rArc2.Cp.polarToRect(rArc2.rr, th10);
                }
                rArc1.Set(l1, Ee, tp, s1);
                rArc2.Set(r2, Ee, s10, bp);

                // c1 and c10 lie Ss/sin(π/Nn) from cp, half a tooth angle before and after aa, and
                // are passed to baseArc.cross, the circle of diameter Do, together with each Ff
                // arc.
                double yy = Ss / Math.Sin(Math.PI / Nn);
                ClsXYZ c1 = cp.polarToRect(yy, aa - (vv / 2));
                double th2 = rArc1.getAngle(s1) + (Math.PI / 2);
                // p1 is Yz from s1 at getAngle(s1) plus π/2. line2 joins p1 back to s1, and the Ff
                // arc is trimmed to run from p2 on baseArc to p1.
                ClsXYZ p1 = s1.polarToRect(Yz, th2);
                ClsArc arcR20 = new ClsArc(s1, Yz);
                double dr0 = p1.Distance2D(r10);
                double dc0 = c1.Distance2D(r10);
                double rr0 = 0.5 * (dr0 + dc0);
                ClsXYZ p2 = baseArc.cross(rArc20, c1);
                rArc20.Set(r10, Ff, p2, p1);
                ClsLine line2 = new ClsLine(p1, s1);
                saveList.Add(p2);

                ClsXYZ c10 = cp.polarToRect(yy, aa + (vv / 2));
                double th20 = rArc2.getAngle(s10) - (Math.PI / 2);
                ClsXYZ p10 = s10.polarToRect(Yz, th20);
                ClsXYZ cp20 = baseArc.cross(rArc10, c10);
                rArc10.Set(l10, Ff, p10, cp20);
                ClsLine line20 = new ClsLine(p10, s10);
                saveList.Add(cp20);

                // Seven figures are added per tooth in this order, so Nn teeth give 7·Nn figures
                // before the closing lines.
                figs.Add(rArc); //ピン円弧
                figs.Add(rArc1);//左側チェーン円弧
                figs.Add(rArc2);//右側チェーン円弧
                figs.Add(rArc20);//インボリュート円弧
                figs.Add(line2);//インボリュート円弧直線
                figs.Add(rArc10);//インボリュート円弧
                figs.Add(line20);//インボリュート円弧直線
                aa += vv;
            }
            int lc = saveList.Count;
            // Odd indexes hold each tooth's cp20 and even indexes its p2, so each line joins one
            // tooth's cp20 to the next tooth's p2, and the last one wraps to index 0. For Nn = 3,
            // lc is 6 and the pairs are 1-2, 3-4 and 5-0.
            for (int i = 1; i < lc; i += 2) {
                int to = i + 1;
                if (to == lc) to = to - lc;
                ClsXYZ fr = (ClsXYZ)saveList[i];
                ClsXYZ be = (ClsXYZ)saveList[to];
                ClsLine linea = new ClsLine(fr, be);
                figs.Add(linea);
            }
            return figs;
        }
    }
}
