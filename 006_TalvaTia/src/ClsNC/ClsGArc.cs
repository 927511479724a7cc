/*
 * Holds one arc move as center, start and end points with a radius and color, and derives its
 * sweep, length and sample points from them. CalcAng turns Sp and Ep into angles around Cp so that
 * EdAng is always greater than StAng. Length and both GetArcPoint overloads call CalcAng first, so
 * they follow the current points and not earlier angles.
 */
using System;
using System.Windows.Forms;
using TalvaTia.SET;
using TalvaTia.Fig;
using System.Collections;
namespace TalvaTia.ClsNC
{
    public class ClsGArc
    {
        /// <summary>
        /// Last count computed by GetCt.
        /// </summary>
        private int ct = 0;           //加工経路分割ＮＯ
        public int GCode = 0;       //Gコード
        public ClsXYZ Sp = new ClsXYZ();  //開始点座標
        public ClsXYZ Ep = new ClsXYZ();  //終点   座標
        public ClsXYZ Cp = new ClsXYZ();  //円の中心座標
        public double Rr = 0;         //円の半径
        public int Col = 0;    //色
        public double StAng = 0;
        public double EdAng = 0;


        public ClsGArc()
        {
        }

        public void Init()
        {
            Sp.Init();
            Ep.Init();
            Cp.Init();
            Rr = 0;
        }

        /// <summary>
        /// Rr comes from cp.Distance3D(sp), so the radius follows the given start point; ep is not
        /// checked against it.
        /// </summary>
        public void Set(ClsXYZ cp, ClsXYZ sp, ClsXYZ ep, int col)
        {
            Cp = cp;
            Sp = sp;
            Ep = ep;
            Rr = cp.Distance3D(sp);
            Col = col;
        }

        public void Set(ClsXYZ cp, ClsXYZ sp, ClsXYZ ep)
        {
            Cp = cp;
            Sp = sp;
            Ep = ep;
            Rr = cp.Distance3D(sp);
        }

        /// <summary>
        /// Copies GCode, the points, Rr and Col but not StAng or EdAng; CalcAng recomputes those
        /// whenever Length or GetArcPoint reads them.
        /// </summary>
        public void Set(ClsGArc obj)
        {
            GCode = obj.GCode;
            Cp.Set(obj.Cp);
            Sp.Set(obj.Sp);
            Ep.Set(obj.Ep);
            Rr = obj.Rr;
            Col = obj.Col;
        }

        /// <summary>
        /// Example: a sweep of π/2 with Rr 10 gives about 15.708.
        /// </summary>
        public double Length()
        {
            CalcAng();
            double th = EdAng - StAng;
            double len = th * Rr;
            return Math.Abs(len);
        }

        /// <summary>弧の分割数を取得する</summary>
        /// <returns></returns>
        private int GetCt()
        {
            // Counts 5° steps in the sweep and clamps the count to 1..10: a 12° arc gives 2, and a
            // 90° arc gives 18, which is cut to 10.
            double qs = Cp.aTan3(Sp);
            double qe = Cp.aTan3(Ep);
            if (qe <= qs) qe += 2 * Math.PI;
            double unitTheta = 5 * (Math.PI / 180);  //5度
            ct = (int)((qe - qs) / unitTheta);
            if (ct < 1) ct = 1;
            if (ct > 10) ct = 10;
            return ct;
        }

        /// <summary>開始、終了角度を計算する</summary>
        public void CalcAng()
        {
            // qs is brought to zero or above and qe is raised until it exceeds qs, so the sweep is
            // positive; when Sp and Ep give the same angle, the sweep becomes a full 2π.
            double qs = Cp.aTan3(Sp);
            double qe = Cp.aTan3(Ep);
            while (qs < 0) qs += 2 * Math.PI;
            while (qe <= qs) qe += 2 * Math.PI;
            StAng = qs;
            EdAng = qe;
        }


        /// <summary> 弧を分割した点を求める</summary>
        /// <param name="divTh">分割角度ラジアン</param>
        public ArrayList GetArcPoint(double divTh)
        {
            CalcAng();
            // The count is the whole number of divTh steps that fit, at least 1; a π sweep with
            // divTh 0.5 gives 6.
            int divCt = (int)((EdAng - StAng) / divTh);
            if (divCt == 0) divCt++;
            ArrayList list = GetArcPoint(divCt);
            return list;
        }

        /// <summary> 弧を分割した点を求める</summary>
        /// <param name="ct">分割数</param>
        public ArrayList GetArcPoint(int ct)
        {
            //円弧開始から終了までを分割する数を設定

            CalcAng();
            // If CalcAng gives StAng 0 and EdAng π with ct 2, points are made at 0 and π/2, the
            // loop stops at π, and Ep is appended as the last point.
            double unitTh = (EdAng - StAng) / ct;
            ArrayList dList = new ArrayList();
            double qq = StAng;  //始点の角度

            while (qq < EdAng)
            {
                ClsXYZ p = new ClsXYZ();
                p = Cp.polarToRect(Rr, qq);
                dList.Add(p);
                qq += unitTh;
            }

            //終点
            dList.Add(Ep);
            return dList;
        }

        public void Dispose()
        {
        }
    }
}
