/*
 * Describes a regular polygon by corner count, side length and inscribed and circumscribed radii.
 * Whichever of these a SetXxxN method receives, it derives the rest, and Draw emits the polygon as
 * closed ClsLine edges on the circumscribed circle. One of SetLenN, SetInrN or SetOtrN must run
 * before Draw, since Draw relies on dTh and OtR, which start at zero.
 */
using System;
using TalvaTia.Fig;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.FigList;

namespace TalvaTia.Fig
{
    /// <summary>
    /// N角形データクラス
    /// </summary>
    public class ClsNpoly : ClsFig
    {
        public int nn=3;//  角数
        public double len = 0;// 辺長
        public double Ang = 0;//開始角度
        public double dTh = 0;//角度ピッチ
        public double InR = 0;//内接
        public double OtR = 0;//外接
        /// <summary>
        /// 辺長指定で正ｎＮ角形を求める
        /// </summary>
        /// <param name="n">角数</param>
        /// <param name="ll">辺長</param>
        public void SetLenN(int n, double ll)
        {
            nn = n;
            len = ll;
            // th is half the central angle. Example: n 6 and ll 10 give th = 30°, OtR = 5/sin 30°
            // = 10 and InR = sqrt((10-5)(10+5)) ≈ 8.66.
            double th = Math.PI / nn;
            dTh = 2.0 * th;
            double hl=0.5*ll;
            OtR = (0.5 * ll) / Math.Sin(th);
            InR = Math.Sqrt((OtR-hl)*(OtR+hl));
        }
        /// <summary>
        /// 要素手段をセット
        /// </summary>
        /// <param name="obj">セットデータ</param>
        public void Set(ClsSetData obj)
        {
            Em.FigType = 200;
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }
        /// <summary>
        /// 要素手段をセット
        /// </summary>
        /// <param name="obj">セットデータ</param>
        public void Set(ClsElm obj)
        {
            Em.Set(obj);
        }
        /// <summary>
        /// 内接半径指定していｎ角形を求める
        /// </summary>
        /// <param name="n">角数</param>
        /// <param name="rl">回転半径</param>
        public void SetInrN(int n, double rl)
        {
            nn = n;
            double th = Math.PI / nn;
            dTh = 2.0 * th;
            // Example: n 4 and rl 5 give th = 45°, len = 10·tan 45° = 10 and OtR = 5/cos 45° ≈
            // 7.07.
            len = 2.0*rl*Math.Tan(th);
            InR = rl;
            OtR = rl/Math.Cos(th);
        }
        /// <summary>
        /// 外接半径指定していｎ角形を求める
        /// </summary>
        /// <param name="n">角数</param>
        /// <param name="rl">回転半径</param>
        public void SetOtrN(int n, double rl)
        {
            nn = n;
            double th = Math.PI / nn;
            dTh = 2.0 * th;
            OtR = rl;
            // Example: n 4 and rl 10 give InR ≈ 7.07 and len = 2·10·sin 45° ≈ 14.14.
            InR = rl * Math.Cos(th);
            len = 2.0 * rl * Math.Sin(th);
        }
        /// <summary>
        /// ポリゴンを作る 回転角
        /// </summary>
        /// <param name="StAng">回転角</param>
        /// <param name="pp">原点座標</param>
        public ClsFigList Draw(double StAng,ClsXYZ pp)
        {
            ClsFigList wkList = new ClsFigList();
            Ang = StAng;
            for (int i = 0; i < nn; i++)
            {
                // Vertex i sits on the circumscribed circle at StAng + i·dTh. The last edge ends
                // at StAng itself, so the outline closes on the exact first vertex instead of one
                // computed a full turn later.
                double th = Ang + i * dTh;
                ClsXYZ sp=pp.polarToRect(OtR, th);
                ClsXYZ ep=pp.polarToRect(OtR, th + dTh);
                if (i == (nn - 1))
                {
                    ep=pp.polarToRect(OtR, StAng);
                }
                ClsLine wkLin=new ClsLine(sp,ep);
                wkList.Add(wkLin);
            }
            return wkList;
        }
    }
}
