/*
 * Collects a DXF SPLINE entity's points while reading and turns consecutive points into line
 * segments. DxfSet receives group code and value pairs one at a time: codes 10/20/30 fill
 * VertexArrayA and codes 11/21/31 fill VertexArrayB. Each axis has its own counter, so the nth x,
 * y and z land in the nth point, and code 70 goes to vs. GetVertex, GetVectorFigA and
 * GetVectorFigB join neighbouring points into ClsLine segments through VertexSub, which gives each
 * segment the spline's Em. Affine transforms both arrays.
 */
using System;
using System.Collections;
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.DXF
{
    //SPLINE
    public class ClsDxfSpline : ClsFig
    {
        /// <summary>
        /// Integer part of the group code 70 value, stored as read.
        /// </summary>
        public int vs = 0;
        public ArrayList VertexArrayA = new ArrayList(); //制御点Vertex
        public ArrayList VertexArrayB = new ArrayList(); //類似頂点Vertex
        /// <summary>
        /// Per-axis write positions: xsc, ysc and zsc index the next VertexArrayA entry for x, y
        /// and z, and xec, yec and zec do the same for VertexArrayB. Because they are separate,
        /// coordinates can arrive in any interleaving and still pair up by position.
        /// </summary>
        private int xsc = 0;
        private int ysc = 0;
        private int zsc = 0;
        private int xec = 0;
        private int yec = 0;
        private int zec = 0;

        #region Base
        public ClsDxfSpline()
        {
            Init();
        }
        public void Init()
        {
            Em.Init();
            Em.FigType = ClsElmType.Fig_LINE;
            // Counters are reset together with the arrays so the next read starts again at index
            // 0.
            xsc = 0;ysc = 0;zsc = 0;
            xec = 0;yec = 0;zec = 0;
            vs = 0;
            VertexArrayA.Clear();
            VertexArrayB.Clear();
        }
        public void Set(ClsDxfSpline obj)
        {
            Init();
            Em.Set(obj.Em);
            // Counters are copied too, so further DxfSet calls on the copy continue after the
            // copied points instead of overwriting them.
            xsc = obj.xsc;
            ysc = obj.ysc;
            zsc = obj.zsc;
            xec = obj.xec;
            yec = obj.yec;
            zec = obj.zec;
            vs = obj.vs;
            foreach (ClsXYZ va in obj.VertexArrayA)
            {
                VertexArrayA.Add(va);
            }
            foreach (ClsXYZ va in obj.VertexArrayB)
            {
                VertexArrayB.Add(va);
            }
        }
        #endregion

        #region DXF Read
        public void DxfSet(int no, string str)
        {
            int il = 0;

            switch (no)
            {
                case 5:      //Entity
                case 100:   //Subclass Marker
                case 330:  //ソフトポインタ参照(id)
                case 1000://文字列
                case 1001://登録アプリケーション名
                case 1002://カスタムデータ("{"スタートカッコ開始 "}"スタートカッコ終了)
                case 1005://対象オブジェクトハンドル参照文字列(大文字形式)
                    break;
                case 1003://レイヤー名
                case 1004://バイナリ
                default:
                    il = 1;
                    break;
            }
            if (il > 0)
            {
                double d1 = ClsValue.StrToDouble(str);
                ClsXYZ Dp = new ClsXYZ();
                switch (no)
                {
                    case 10:   //xs
                        // A new point is appended only when this axis's counter has reached the
                        // end of the list; otherwise the value fills a point already created by
                        // another axis. Example: codes 10,20,30,10,20,30 create two points, and so
                        // do 10,10,20,20,30,30.
                        if (VertexArrayA.Count <= xsc)
                            VertexArrayA.Add(new ClsXYZ());
                        Dp = (ClsXYZ)VertexArrayA[xsc];
                        Dp.x = d1;
                        xsc++;
                        break;
                    case 20:   //ys
                        if (VertexArrayA.Count <= ysc)
                            VertexArrayA.Add(new ClsXYZ());
                        Dp = (ClsXYZ)VertexArrayA[ysc];
                        Dp.y = d1;
                        ysc++;
                        break;
                    case 30:   //zs
                        if (VertexArrayA.Count <= zsc)
                            VertexArrayA.Add(new ClsXYZ());
                        Dp = (ClsXYZ)VertexArrayA[zsc];
                        Dp.z = d1;
                        zsc++;
                        break;
                    case 11:   //xe
                        // Same scheme for the second array, driven by the e counters and
                        // independent of VertexArrayA.
                        if (VertexArrayB.Count <= xec)
                            VertexArrayB.Add(new ClsXYZ());
                        Dp = (ClsXYZ)VertexArrayB[xec];
                        Dp.x = d1;
                        xec++;
                        break;
                    case 21:   //ye
                        if (VertexArrayB.Count <= yec)
                            VertexArrayB.Add(new ClsXYZ());
                        Dp = (ClsXYZ)VertexArrayB[yec];
                        Dp.y = d1;
                        yec++;
                        break;
                    case 31:   //ze
                        if (VertexArrayB.Count <= zec)
                            VertexArrayB.Add(new ClsXYZ());
                        Dp = (ClsXYZ)VertexArrayB[zec];
                        Dp.z = d1;
                        zec++;
                        break;
                    // Group code 70 is stored truncated to int.
                    case 70:
                        vs = (int)d1;
                        break;
                }
            }
        }
        #endregion

        //制御点配列から、尾を落としたベクトル配列を取得
        public ClsFigList GetVertex(ArrayList VertexArray)
        {
            ClsFigList VectorList = new ClsFigList();
            //尺取り法にてベクトル配列を作成して戻す
            int i=0;
            // Walks neighbouring pairs, so n points give n-1 segments from point i to point i+1. A
            // list with 0 or 1 points yields an empty list.
            for (i = 0; i < VertexArray.Count - 1; i++)
            {
                ClsXYZ Sp = new ClsXYZ();
                ClsXYZ Ep = new ClsXYZ();
                Sp = (ClsXYZ)VertexArray[i];
                Ep = (ClsXYZ)VertexArray[i + 1];
                VectorList.Add(VertexSub(Sp, Ep));
            }
            return VectorList;
        }

        //制御点配列からのベクトル配列をクローンで取得
        public ClsFigList GetVectorFigA(int SwZ0)
        {
            ClsFigList VectorList = new ClsFigList();
            //尺取り法にてベクトル配列を作成して戻す
            int i = 0;
            for (i = 0; i < VertexArrayA.Count - 1; i++)
            {
                ClsXYZ Sp = new ClsXYZ();
                ClsXYZ Ep = new ClsXYZ();
                Sp = (ClsXYZ)VertexArrayA[i];
                Ep = (ClsXYZ)VertexArrayA[i + 1];
                // With SwZ0 equal to 1, both endpoints get z = 0 before the segment is built,
                // which puts it on the XY plane; any other value keeps z.
                if (SwZ0 == 1)
                {
                    Sp.z = 0;
                    Ep.z = 0;
                }
                VectorList.Add(VertexSub(Sp, Ep));
            }
            return VectorList;
        }

        //制御点配列からのベクトル配列をクローンで取得
        public ClsFigList GetVectorFigB(int SwZ0)
        {
            ClsFigList VectorList = new ClsFigList();
            //尺取り法にてベクトル配列を作成して戻す
            int i = 0;
            // Same pairwise walk as GetVectorFigA, over the points read from codes 11/21/31.
            for (i = 0; i < VertexArrayB.Count - 1; i++)
            {
                ClsXYZ Sp = new ClsXYZ();
                ClsXYZ Ep = new ClsXYZ();
                Sp = (ClsXYZ)VertexArrayB[i];
                Ep = (ClsXYZ)VertexArrayB[i + 1];
                if (SwZ0 == 1)
                {
                    Sp.z = 0;
                    Ep.z = 0;
                }
                VectorList.Add(VertexSub(Sp, Ep));
            }
            return VectorList;
        }
        //制御点配列を使ったベクトル作成      
        public ClsLine VertexSub(ClsXYZ Sp, ClsXYZ Ep)
        {
            ClsLine cl = new ClsLine();
            // The segment gets its Em, Sp and Ep filled through Set from the spline's Em and the
            // two given points.
            cl.Em.Set(Em);
            cl.Sp.Set(Sp);
            cl.Ep.Set(Ep);
            return cl;
        }

        #region アフィン変換
        public void Affine(ClsAffine dat)
        {
            // Each stored point is replaced by the result of its Affine. The read counters are
            // untouched, so further DxfSet calls still target the same indices.
            int max = this.VertexArrayA.Count;
            for (int i = 0; i < max; i++)
            {
                ClsXYZ Cdata = (ClsXYZ)VertexArrayA[i];
                VertexArrayA[i] = Cdata.Affine(dat);
            }
            max = VertexArrayB.Count;
            for (int j = 0; j < max; j++)
            {
                ClsXYZ Cdata = (ClsXYZ)VertexArrayB[j];
                VertexArrayB[j] = Cdata.Affine(dat);
            }
        }
        #endregion
    }
}
