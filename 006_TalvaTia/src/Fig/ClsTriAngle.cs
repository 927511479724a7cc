/*
 * Models a triangle by three points and derives its area, centroid, unit normal and edges from
 * those points. ClsTriangleList holds triangles in an ArrayList and merges their vertices and
 * edges into single lists through AddChk.
 */
using System;
using System.Collections;
using TalvaTia.DXF;
using TalvaTia.SET;

namespace TalvaTia.Fig
{
    public class ClsTriAngle : ClsFig
    {
        /// <summary>P1</summary>
        public ClsXYZ P1 = new ClsXYZ();
        /// <summary>P2</summary>
        public ClsXYZ P2 = new ClsXYZ();
        /// <summary>P3</summary>
        public ClsXYZ P3 = new ClsXYZ();

        /// <summary>コンストラクタ</summary>
        public ClsTriAngle()
        {
            Init();
        }
        /// <summary>初期化</summary>
        public void Init()
        {
            Em.Init();
            P1.Init();
            P2.Init();
            P3.Init();
        }
        /// <summary>３点からSET</summary>
        public void Set(ClsXYZ p1, ClsXYZ p2, ClsXYZ p3)
        {
            // The existing point objects are updated through ClsXYZ.Set rather than replaced by
            // the caller's objects.
            P1.Set(p1);
            P2.Set(p2);
            P3.Set(p3);
        }

        /// <summary>Draw共通色選択機能用Set</summary>
        public void Set(ClsSetData obj)
        {
            Em.FigColor = obj.LineCol; //線色
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }

        public void Set(ClsElm obj)
        {
            Em.Set(obj);
        }

        /// <summary>面積 ヘロンの公式</summary>
        public double AreaS()
        {
            double Ls = P1.Distance3D(P2);
            double Le = P2.Distance3D(P3);
            double Ln = P3.Distance3D(P1);

            // Heron's formula: sides 3, 4 and 5 give t = 6, s = 6·3·2·1 = 36 and area 6. Collinear
            // points give 0. Rounding can make s slightly negative, so it is clamped to zero
            // before Math.Sqrt.
            double t = (Ls + Le + Ln) * 0.5;
            double s = t * (t - Ls) * (t - Le) * (t - Ln);
            s = Math.Sqrt(Math.Max(0.0, s));
            return s;
        }
        /// <summary>重心</summary>
        public ClsXYZ GetWeightCenter()
        {
            // The centroid lies two thirds of the way along the median from P1 to the midpoint of
            // P2 and P3; it is reached from P1 as a distance and a direction.
            ClsXYZ sp = new ClsXYZ();
            sp.Set(P2);
            sp.plus(P3);
            sp = sp.Divide(2.0);

            double ss = P1.Distance3D(sp) * 2.0 / 3.0;
            double ang = P1.aTan3(sp);

            ClsXYZ ep = new ClsXYZ();
            ep = P1.polarToRect(ss, ang);

            return ep;
        }

        public ClsXYZ GetNormalVector()
        {
            // The cross product (P2 − P1) × (P3 − P1) follows the right-hand rule: P1 (0,0,0), P2
            // (1,0,0), P3 (0,1,0) give (0,0,1). Collinear points give a zero vector before
            // ClsXYZ.GetNormalVector is applied.
            ClsXYZ p0 = new ClsXYZ();
            ClsXYZ v1 = new ClsXYZ(P2);
            ClsXYZ v2 = new ClsXYZ(P3);
            v1.minus(P1);
            v2.minus(P1);

            p0.x = v1.y * v2.z - v1.z * v2.y;
            p0.y = v1.z * v2.x - v1.x * v2.z;
            p0.z = v1.x * v2.y - v1.y * v2.x;

            ClsXYZ p1 = new ClsXYZ();
            p1 = p0.GetNormalVector();

            return p1;
        }


        public double GetAngle(ClsTriAngle obj)
        {
            // Compares the two normals, so the result depends on each triangle's point order as
            // well as on its plane.
            ClsXYZ v1 = GetNormalVector();
            ClsXYZ v2 = obj.GetNormalVector();

            double ang = v1.GetAngle(v2);
            return ang;
        }

        public ClsLineList GetLineList()
        {
            // Edges run P1→P2, P2→P3 and P3→P1, keeping the point order.
            ClsLine Line1 = new ClsLine(P1, P2);
            ClsLine Line2 = new ClsLine(P2, P3);
            ClsLine Line3 = new ClsLine(P3, P1);

            ClsLineList LineList = new ClsLineList();
            LineList.Add(Line1);
            LineList.Add(Line2);
            LineList.Add(Line3);

            return LineList;
        }

        public ClsXYZList GetXYZList()
        {
            ClsXYZList XYZList = new ClsXYZList();
            XYZList.Add(P1);
            XYZList.Add(P2);
            XYZList.Add(P3);
            return XYZList;
        }
    }
    public class ClsTriangleList : ArrayList
    {
        public void Init()
        {
            Clear();
        }

        public ClsXYZList GetXYZList()
        {
            ClsXYZList XYZList = new ClsXYZList();

            // Each element is cast to ClsTriAngle, so any other object in the list throws
            // InvalidCastException.
            foreach (ClsTriAngle obj in this)
            {
                XYZList.AddChk(obj.P1);
                XYZList.AddChk(obj.P2);
                XYZList.AddChk(obj.P3);
            }

            return XYZList;
        }

        public ClsLineList GetLineList()
        {
            ClsLineList LineList = new ClsLineList();
            foreach (ClsTriAngle obj in this)
            {
                // Each triangle's three edges are passed to AddChk in turn, so an edge shared by
                // two triangles goes through AddChk twice.
                ClsLineList List = obj.GetLineList();
                foreach (ClsLine Line in List)
                {
                    LineList.AddChk(Line);
                }
            }
            return LineList;
        }
    }
}
