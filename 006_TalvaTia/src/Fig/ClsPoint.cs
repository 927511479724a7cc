/*
 * A point figure built from coordinates Sp, a display kind tp taken from the constants below, the
 * NC values NcStr, Nokosi and Modori, and element attributes in Em. It converts itself to comma
 * text, CSV, binary streams, DXF POINT entities, an IGES-style record and HPGL/2 pen strokes. It
 * draws itself on screen with a symbol chosen by tp. Save(BinaryWriter) and Load(int,
 * BinaryReader) must keep the same field order. Points that Em.ChkDel reports as deleted are
 * skipped by drawing and by the search and area tests.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using TalvaTia.Fig;
using System.IO;
using TalvaTia.SYS;
using TalvaTia.SET;
using System.Windows.Forms;
using System.Drawing;
using TalvaTia.DXF;

namespace TalvaTia.Fig
{
    /// <summary>
    /// 点要素
    /// </summary>
    public class ClsPoint : ClsFig
    {
        /// <summary>
        /// Values for tp; Draw picks a symbol shape for each, and a tp outside these draws nothing.
        /// </summary>
        public const int Point=0;
        public const int NCPoint=1;//NC用の点
        public const int NCMicroJoint=2;//NC修正線追加
        public const int NCRepeat=3;//戻り追加
        public const int Marker=4;//方向マーク
        public const int NCPoint2=5;//NC用の点
        public const int NCTaper=6;//傾斜指示
        public const int Marker2=7;//方向マーク
        public ClsXYZ Sp=new ClsXYZ();
        public int tp=0;
        public string NcStr="";//Nc情報
        public double Nokosi = 0;
        public double Modori = 0;
        /// <summary>
        /// コンストラクタ
        /// </summary>
        public ClsPoint()
        {
            Init();
        }
        /// <summary>
        /// status
        /// </summary>
        /// <param name="Pt">点要素</param>
        public ClsPoint(ClsPoint Pt)
        {
            Init();
            Set(Pt);
        }
        /// <summary>
        /// status
        /// </summary>
        /// <param name="col">色</param>
        /// <param name="px">座標x</param>
        /// <param name="py">座標y</param>
        /// <param name="pz">座標z</param>
        public ClsPoint(int col, double px, double py, double pz)
        {
            // col goes straight into Em.FigColor after Init has reset Em.
            Init();
            Em.FigColor = col;
            Sp.Set(px, py, pz);
        }
        /// <summary>
        /// 初期値セット
        /// </summary>
        public void Init()
        {
            Em.Init();
            // Type code Fig_POINT marks a point. Set(ClsPoint) forces it again after copying Em.
            Em.FigType = ClsElmType.Fig_POINT;
            Sp.Init();
            tp = 0;
            NcStr = "";
            Nokosi = 0;
            Modori = 0;
        }
        /// <summary>
        /// 点を文字列に変換
        /// </summary>
        /// <returns>文字列</returns>
        public string CsvOut()
        {
            // Writes x,y,z with default ToString and no leading number; the other CsvOut overloads
            // differ only in a leading no and a format string.
            string Buf = "";
            Buf = Buf + Sp.x.ToString() + ",";
            Buf = Buf + Sp.y.ToString() + ",";
            Buf += Sp.z.ToString();
            return Buf;
        }
        /// <summary>
        /// 点を文字列に変換
        /// </summary>
        /// <param name="no">番号</param>
        /// <returns>文字列</returns>
        public string CsvOut(int no)
        {
            string Buf = no.ToString() + ",";
            Buf = Buf + Sp.x.ToString() + ",";
            Buf = Buf + Sp.y.ToString() + ",";
            Buf += Sp.z.ToString();
            return Buf;
        }
        /// <summary>
        /// 点を文字列に変換
        /// </summary>
        /// <param name="fmt">フォーマット</param>
        /// <returns>文字列</returns>
        public string CsvOut(string fmt)
        {
            string Buf = "";
            // fmt is a .NET numeric format string; for example "0.00" turns (1.5,2,0) into
            // 1.50,2.00,0.00.
            Buf = Buf + Sp.x.ToString(fmt) + ",";
            Buf = Buf + Sp.y.ToString(fmt) + ",";
            Buf += Sp.z.ToString(fmt);
            return Buf;
        }
        /// <summary>
        /// 点を文字列に変換
        /// </summary>
        /// <param name="no">番号</param>
        /// <param name="fmt">フォーマット</param>
        /// <returns>文字列</returns>
        public string CsvOut(int no,string fmt) 
        {
            string Buf = no.ToString() + ",";
            Buf = Buf + Sp.x.ToString(fmt) + ",";
            Buf = Buf + Sp.y.ToString(fmt) + ",";
            Buf += Sp.z.ToString(fmt);
            return Buf;
        }
        /// <summary>
        /// 点セット
        /// </summary>
        /// <param name="Dat">点要素</param>
        public void Set(ClsPoint Dat)
        {
            // Copies Em first and then sets FigType back to the point type, so the copy is a point
            // whatever the source Em held.
            Em.Set(Dat.Em);
            Em.FigType = ClsElmType.Fig_POINT;
            Sp.Set(Dat.Sp);
            tp = Dat.tp;
            NcStr = Dat.NcStr;
            Nokosi = Dat.Nokosi;
            Modori = Dat.Modori;
        }
        /// <summary>
        /// 要素手段をセット
        /// </summary>
        /// <param name="obj">セットデータ</param>
        public void Set(ClsSetData obj)
        {
            // Only colour, layer, line type and width are taken; FigType stays as Init set it.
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
        /// 点セット
        /// </summary>
        /// <param name="sp">点要素</param>
        public void Set(ClsXYZ sp)
        {
            Sp.Set(sp);
        }
        /// <summary>
        /// 文字列化
        /// </summary>
        /// <returns>文字列</returns>
        public string toString()
        {
            // Field order is element, coordinates, tp, NcStr, Nokosi, Modori, each followed by a
            // comma, so the string ends with a comma.
            string stData = this.Em.ToString() + ",";
            stData += this.Sp.toString() + ",";
            stData += this.tp.ToString() + ",";
            stData += this.NcStr.ToString() + ",";
            stData += this.Nokosi.ToString() + ",";
            stData += this.Modori.ToString() + ",";
            return stData;
        }
        /// <summary>
        /// 文字列化
        /// </summary>
        /// <returns>文字列</returns>
        public string Save()
        {
            return toString();
        }
        /// <summary>
        /// ラインでDxf出力
        /// </summary>
        /// <returns>線要素Dataリスト</returns>
        public ArrayList DxfOut()
        {
            // Builds the entity as alternating DXF group-code and value lines: 0 POINT, layer (8),
            // line type (6), colour (62), then X, Y and Z under 10, 20 and 30.
            ClsDXF Dxf = new ClsDXF();
            ArrayList List = new ArrayList();
            string st = "";
            List.Add("  0");
            List.Add("POINT");
            List.Add("  8");
            // The layer name repeats the layer value; a layer of 3 gives "_0-3_3".
            st="_0-"+Em.Layer+"_"+Em.Layer;
            List.Add(st);
            List.Add("  6");
            st = Dxf.DxfLT.GetDxfLineType(Em.LineType);
            List.Add(st);
            List.Add(" 62");
            st = Dxf.DxfLC.GetDxfLineColor(Em.FigColor).ToString();
            // A colour number of 0 is written as 7; any other number is written as returned.
            if (Int32.Parse(st) == 0)
            {
                List.Add("   7");
            }
            else
            {
                List.Add(st);
            }
            List.Add(" 10");
            List.Add(Sp.x.ToString());
            List.Add(" 20");
            List.Add(Sp.y.ToString());
            List.Add(" 30");
            List.Add(Sp.z.ToString());
            return List;
        }
        /// <summary>
        /// 直線要素Dxfフォーマット出力
        /// </summary>
        /// <param name="strFlnm">出力ファイル名</param>
        public void DxfOut(string strFlnm)
        {
            // Appends this point's group-code lines to strFlnm through ClsSystem.AppendData.
            ArrayList List = DxfOut();
            ClsSystem.AppendData(strFlnm, List);
        }
        /// <summary>
        /// 点を点でIGSで出力
        /// </summary>
        /// <returns>IGSフォーマット文字列</returns>
        public string SaveIgsP()
        {
            string St = "";
            // One record holding type number 106, then x, y and z to three decimals, ending with a
            // semicolon; (1,2,3) gives "106,1.000,2.000,3.000;".
            St += "106,";
            St += Sp.x.ToString("#0.000") + ",";
            St += Sp.y.ToString("#0.000") + ",";
            St += Sp.z.ToString("#0.000") + ";";
            return St;
        }
        /// <summary>
        /// 点リスト取得
        /// </summary>
        /// <returns>点リスト</returns>
        public ClsXYZList SavePoint()
        {
            // Returns a one-element ClsXYZList containing Sp.
            ClsXYZList List = new ClsXYZList();
            List.Add(Sp);
            return List;
        }
        /// <summary>
        /// 文字列をデータ化
        /// </summary>
        /// <param name="str">文字列</param>
        public ClsPoint Load(string str)
        {
            // Em.Load and Sp.Load each parse their own fields from the same string; tp, NcStr,
            // Nokosi and Modori come from comma positions 8 to 11 through ClsValue helpers.
            Em.Load(str);
            Sp.Load(0, str);
            tp = ClsValue.StrToInt(ClsValue.GetStrCommaPos(str, 8));
            NcStr = ClsValue.GetStrCommaPos(str, 9);
            Nokosi =ClsValue.StrToDouble(ClsValue.GetStrCommaPos(str, 10));
            Modori = ClsValue.StrToDouble(ClsValue.GetStrCommaPos(str, 11));
            return this;
        }
        /// <summary>
        /// ファイル書き込み
        /// </summary>
        /// <param name="obj">バイナリファイル書き込み</param>
        public void Save(BinaryWriter obj)
        {
            // The write order Em, Sp, tp, NcStr, Nokosi, Modori must stay in step with Load(int,
            // BinaryReader).
            Em.Save(obj);
            Sp.Save(obj);
            obj.Write(tp);
            obj.Write(NcStr);
            obj.Write(Nokosi);
            obj.Write(Modori);
        }
        /// <summary>
        /// ファイル読込み
        /// </summary>
        /// <param name="sw">全体または、差分ロード</param>
        /// <param name="obj">バイナリファイル読込み</param>
        public int Load(int sw,BinaryReader obj)
        {
            try
            {
                // An sw of 0 or less skips Em and starts reading at the coordinates, so the stream
                // must hold no element data at this position.
                if (sw > 0) Em.Load(obj);
                Sp.Load(obj);
                tp = obj.ReadInt32();
                NcStr = obj.ReadString();
                Nokosi = obj.ReadDouble();
                Modori = obj.ReadDouble();
            }
            catch (EndOfStreamException ex)
            {
                // A short or unreadable stream shows a message box and returns -1; fields read
                // before the failure keep their new values.
                MessageBox.Show(ex.Message, "Check");
                return -1;
            }
            catch (IOException ex)
            {
                MessageBox.Show(ex.Message, "Check");
                return -1;
            }
            // 0 means every field was read.
            return 0;
        }
        /// <summary>
        /// 点要素表示
        /// </summary>
        /// <param name="Gp">グラフィックス</param>
        /// <param name="cp">MainMDI::ClsSetData</param>
        public void Draw(Graphics Gp, ClsSetData cp,ClsLayer CLayer)
        {
            // Resolves the colour through Em.GetFigCol(cp) and takes the width from Em, then draws
            // through the overload below, which adds the layer check.
            if (Gp == null) return;
            if (Em.ChkDel()) return;
            int col = Em.GetFigCol(cp);
            Draw(Gp, cp, CLayer, col, Em.LineWidth);
        }
        /// <summary>
        /// 点要素表示(指示色，指示線幅)
        /// </summary>
        /// <param name="Gp">グラフィックス</param>
        /// <param name="cp">　MainMDI::ClsSetData</param>
        /// <param name="col">指示色</param>
        /// <param name="wid">指示線幅</param>
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer,int col,int wid)
        {
            // Haba is the symbol half-size in display units, so each symbol spans 10 units across
            // the point.
            ClsXYZ wkXYZ = new ClsXYZ();
            int Haba = 5;
            if (Gp == null) return;
            if (Em.ChkDel()) return;
            if (!CLayer.ChkLayer(Em.Layer)) return;
            
            // The pens are created after every early return and disposed at the end. wkPen3 always
            // has width 1, and Marker2 draws with it instead of wid.
            Pen wkPen = new Pen(ClsColor.DefColor[col], wid);
            Pen wkPen2 = new Pen(ClsColor.DefColor[col], wid);
            Pen wkPen3 = new Pen(ClsColor.DefColor[col], 1);
            wkXYZ = new ClsXYZ(Sp);
            // Maps Sp into display coordinates, first with cp.Affine.Cvt and then with PosToDisp.
            wkXYZ = cp.Affine.Cvt(wkXYZ);
            wkXYZ = wkXYZ.PosToDisp(cp);
            // yy and xx hold display x and y minus Haba, the top-left corner of the symbol box.
            // Example: display point (100,50) gives yy 95 and xx 45.
            float yy = (float)(wkXYZ.x - Haba);
            float xx = (float)(wkXYZ.y - Haba);
            float hh = (float)(Haba);
            float hh2 = (float)(Haba * 2.0);
            switch (tp)
            {
                case Point:
                    // An X: one diagonal runs from (x-5, y+5) to (x+5, y-5), the other from (x-5,
                    // y-5) to (x+5, y+5).
                    Gp.DrawLine(wkPen, (float)(yy), (float)(wkXYZ.y + Haba), (float)(wkXYZ.x + Haba), (float)(xx));
                    Gp.DrawLine(wkPen, (float)(yy), (float)(xx), (float)(wkXYZ.x + Haba), (float)(wkXYZ.y + Haba));
                    break;
                case NCPoint:
                    Gp.DrawLine(wkPen, (float)(yy), (float)(wkXYZ.y + Haba), (float)(wkXYZ.x + Haba), (float)(xx));
                    Gp.DrawLine(wkPen, (float)(yy), (float)(xx), (float)(wkXYZ.x + Haba), (float)(wkXYZ.y + Haba));
                    // A -360 degree sweep in a 10 by 10 box at the top-left corner draws a full
                    // circle of radius Haba centred on the point.
                    Gp.DrawArc(wkPen, (float)(yy), (float)(xx), (float)(hh2), (float)(hh2),(float)0,(float)(-360));
                    break;
                case NCPoint2:
                    Gp.DrawLine(wkPen, (float)(yy), (float)(wkXYZ.y + Haba), (float)(wkXYZ.x + Haba), (float)(xx));
                    Gp.DrawLine(wkPen, (float)(yy), (float)(xx), (float)(wkXYZ.x + Haba), (float)(wkXYZ.y + Haba));
                    // Adds a vertical and a horizontal stroke through the point, giving a plus
                    // over the X.
                    Gp.DrawLine(wkPen, (float)wkXYZ.x, (float)(wkXYZ.y+Haba),(float)wkXYZ.x, (float)(wkXYZ.y-Haba));
                    Gp.DrawLine(wkPen, (float)(wkXYZ.x - Haba),(float) wkXYZ.y, (float)(wkXYZ.x + Haba), (float)wkXYZ.y);
                    Gp.DrawArc(wkPen, (float)(yy), (float)(xx), (float)(hh2), (float)(hh2), (float)0, (float)(-360));
                    break;
                case NCTaper:
                    Gp.DrawLine(wkPen, (float)(yy), (float)(wkXYZ.y + Haba), (float)(wkXYZ.x + Haba), (float)(xx));
                    Gp.DrawLine(wkPen, (float)(yy), (float)(xx), (float)(wkXYZ.x + Haba), (float)(wkXYZ.y + Haba));
                    Gp.DrawLine(wkPen, (float)wkXYZ.x, (float)(wkXYZ.y + Haba), (float)wkXYZ.x, (float)(wkXYZ.y - Haba));
                    Gp.DrawLine(wkPen, (float)(wkXYZ.x - Haba), (float)wkXYZ.y, (float)(wkXYZ.x + Haba), (float)wkXYZ.y);
                    Gp.DrawArc(wkPen, (float)(yy), (float)(xx), (float)(hh2), (float)(hh2), (float)0, (float)(-360));
                    // Adds a square of side 10 around the point on top of the NCPoint2 symbol.
                    Gp.DrawRectangle(wkPen, (float)(yy), (float)(xx), (float)(hh2), (float)(hh2));
                    break;
                case NCMicroJoint:
                    Gp.DrawLine(wkPen, (float)(yy), (float)(wkXYZ.y + Haba), (float)(wkXYZ.x + Haba), (float)(xx));
                    Gp.DrawLine(wkPen, (float)(yy), (float)(xx), (float)(wkXYZ.x + Haba), (float)(wkXYZ.y + Haba));
                    Gp.DrawRectangle(wkPen, (float)(yy), (float)(xx), (float)(hh2), (float)(hh2));
                    break;
                case NCRepeat:
                    // Draws only the plus and the circle, without the X.
                    Gp.DrawLine(wkPen, (float)wkXYZ.x, (float)(wkXYZ.y + Haba), (float)wkXYZ.x, (float)(wkXYZ.y - Haba));
                    Gp.DrawLine(wkPen, (float)(wkXYZ.x - Haba), (float)wkXYZ.y, (float)(wkXYZ.x + Haba), (float)wkXYZ.y);
                    Gp.DrawArc(wkPen, (float)(yy), (float)(xx), (float)(hh2), (float)(hh2), (float)0, (float)(-360));
                    break;
                case Marker:
                    Gp.DrawLine(wkPen, (float)(yy), (float)(wkXYZ.y + Haba), (float)(wkXYZ.x + Haba), (float)(xx));
                    Gp.DrawLine(wkPen, (float)(yy), (float)(xx), (float)(wkXYZ.x + Haba), (float)(wkXYZ.y + Haba));
                    // This circle has diameter Haba and shares the larger circle's top-left
                    // corner.
                    Gp.DrawArc(wkPen, (float)(yy), (float)(xx), (float)(hh), (float)(hh), (float)0, (float)(-360));
                    Gp.DrawArc(wkPen, (float)(yy), (float)(xx), (float)(hh2), (float)(hh2), (float)0, (float)(-360));
                    break;
                case Marker2:
                    // Marker2 draws only the X, with the 1-wide pen.
                    Gp.DrawLine(wkPen3, (float)(yy), (float)(wkXYZ.y + Haba), (float)(wkXYZ.x + Haba), (float)(xx));
                    Gp.DrawLine(wkPen3, (float)(yy), (float)(xx), (float)(wkXYZ.x + Haba), (float)(wkXYZ.y + Haba));
                    break;
            }
            wkPen.Dispose();
            wkPen2.Dispose();
            wkPen3.Dispose();
        }
        /// <summary>
        /// 点要素リストから対象点の近傍関係点を探す
        /// </summary>
        /// <param name="pp">対象点</param>
        /// <param name="rr">半径</param>
        /// <returns>有り：１ 無し：０</returns>
        public int search(ClsXYZ pp, double rr)
        {
            // Returns 1 when the 3D distance to pp is strictly less than |rr|, and 0 for a deleted
            // point. Example: Sp (0,0,0), pp (3,4,0) and rr 5 give distance 5, so the result is 0.
            int sw = 0;
            if (!Em.ChkDel())
            {
                double ll = Sp.Distance3D(pp);
                if (Math.Abs(ll) < Math.Abs(rr)) sw = 1;
            }
            return sw;
        }
        /// <summary>
        /// 点要素リストから表示エリア及び文字に合致する点要素を取得
        /// </summary>
        /// <param name="sp">点A</param>
        /// <param name="ep">点B</param>
        /// <returns>有り：１ 無し：０</returns>
        public int chkInArea(ClsXYZ sp, ClsXYZ ep)
        {
            int sw = 0;
            if (!Em.ChkDel())
            {
                // The inside test is ClsXYZ.chkInArea on the rectangle given by sp and ep; deleted
                // points return 0.
                if (this.Sp.chkInArea(sp, ep) > 0) sw = 1;
            }
            return sw;
        }
        /// <summary>
        /// 鉛直線線対称に関する点要素ポインタ取得
        /// </summary>
        /// <param name="obj">線対称対象物</param>
        /// <returns>線対称点要素</returns>
        public object MirrorCopy(object obj)
        {
            object objBuf = new object();
            // Compares the runtime type name with the ClsFigType name constants. Points, lines and
            // arcs are handled; any other type gets back a plain new object.
            if (obj.GetType().ToString() == ClsFigType.strClsPoint)
            {
                ClsPoint pp=(ClsPoint)obj;
                ClsPoint ret = new ClsPoint();
                // Set copies every attribute from the source, then each coordinate is replaced by
                // Sp.GetMirror of it, so this point's Sp decides the mirror.
                ret.Set(pp);
                ret.Sp = Sp.GetMirror(pp.Sp);
                objBuf = ret;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine ln=(ClsLine)obj;
                ClsLine ret = new ClsLine();
                ret.Set(ln);
                ret.Sp = Sp.GetMirror(ln.Sp);
                ret.Ep = Sp.GetMirror(ln.Ep);
                objBuf = ret;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc cv=(ClsArc)obj;
                ClsArc ret = new ClsArc();
                ret.Set(cv);
                // Centre, start and end are mirrored; the other fields come from Set unchanged.
                ret.Cp = Sp.GetMirror(cv.Cp);
                ret.Sp = Sp.GetMirror(cv.Sp);
                ret.Ep = Sp.GetMirror(cv.Ep);
                objBuf = ret;
            }
            return objBuf;
        }
        /// <summary>
        /// 直線要素アフィンデータ取得
        /// </summary>
        /// <param name="Affine">アフィン値</param>
        /// <returns>点要素</returns>
        public ClsPoint Affine(ClsAffine Affine)
        {
            ClsPoint wkBuf = new ClsPoint();
            // Builds a new point with Set and overwrites its coordinates with Affine.Cvt(Sp),
            // leaving this point's own Sp in place.
            wkBuf.Set(this);
            wkBuf.Sp.Set(Affine.Cvt(Sp));
            return wkBuf;
        }
        /// <summary>
        /// 点と点の距離
        /// </summary>
        /// <param name="pp">座標値</param>
        /// <returns>距離</returns>
        public double DistanceLP(ClsXYZ pp)
        {
            double len = Sp.Distance3D(pp);
            return len;
        }
        /// <summary>
        /// 指定点と一致しているかのチェック
        /// </summary>
        /// <param name="obj">点要素</param>
        /// <returns>true：交点</returns>
        public bool IsSame(ClsPoint obj)
        {
            bool sw = false;
            // The comparison is strict, so points exactly ClsCrossPoints.EPSS apart count as
            // different.
            if (this.Sp.Distance3D(obj.Sp) < ClsCrossPoints.EPSS)
            {
                sw=true;
            }
            return sw;
        }
        /// <summary>
        /// 点要素を、Hpgl2コードを出力
        /// </summary>
        /// <param name="Scl">拡大率</param>
        /// <param name="Org">原点</param>
        /// <returns>Hpglコード</returns>
        public string Hpgl2(double Scl, ClsXYZ Org)
        {
            double len = 0.15;//0.15mm
            ClsXYZ wkSp = new ClsXYZ();
            // Scales about the origin and then shifts by Org; wkSp1 and wkSp2 come from ClsXYZ's +
            // and - operators with len.
            wkSp = (this.Sp * Scl);
            wkSp += Org;
            ClsXYZ wkSp1 = wkSp + len;
            ClsXYZ wkSp2 = wkSp - len;
            // Each stroke is PA for absolute mode, PU to the start, then PD to the end, with
            // coordinates to three decimals.
            String wkstr1 = "PA;PU" + wkSp.x.ToString("0.000") + "," + wkSp1.y.ToString("0.000") + ",PD";
            wkstr1 += wkSp2.x.ToString("0.000") + "," + wkSp2.y.ToString("0.000") + ";\n";
            ClsXYZ wkSp10 = new ClsXYZ(wkSp);
            ClsXYZ wkSp20 = new ClsXYZ(wkSp);
            // The second stroke runs from (x-len, y+len) to (x+len, y-len). Example: Scl 1, Org
            // (0,0) and Sp (10,20) give "PA;PU9.850,20.150,PD10.150,19.850;" followed by a
            // newline.
            wkSp10.x -= len; wkSp10.y += len;
            wkSp20.x += len; wkSp20.y -= len;
            String wkstr2 = "PA;PU" + wkSp10.x.ToString("0.000") + "," + wkSp10.y.ToString("0.000") + ",PD";
            wkstr2 += wkSp20.x.ToString("0.000") + "," + wkSp20.y.ToString("0.000") + ";\n";
            return (wkstr1 + wkstr2);
        }
        /// <summary>
        /// 点要素を、Hpgl2コードを出力
        /// </summary>
        /// <param name="Csd">セット値</param>
        /// <param name="Col">色</param>
        /// <param name="Width">線幅</param>
        /// <param name="Scl">拡大率</param>
        /// <param name="Org">原点</param>
        /// <returns>Hpglコード</returns>
        public string Hpgl2(ClsSetData Csd,int Col,int Width,double Scl, ClsXYZ Org)
        {
            // Builds the same two strokes as Hpgl2(Scl, Org).
            double len = 0.15;//0.15mm
            ClsXYZ wkSp = new ClsXYZ();
            wkSp = (this.Sp * Scl);
            wkSp += Org;
            ClsXYZ wkSp1 = wkSp + len;
            ClsXYZ wkSp2 = wkSp - len;
            String wkstr1 = "PA;PU" + wkSp.x.ToString("0.000") + "," + wkSp1.y.ToString("0.000") + ",PD";
            wkstr1 += wkSp2.x.ToString("0.000") + "," + wkSp2.y.ToString("0.000") + ";\n";
            ClsXYZ wkSp10 = new ClsXYZ(wkSp);
            ClsXYZ wkSp20 = new ClsXYZ(wkSp);
            wkSp10.x -= len; wkSp10.y += len;
            wkSp20.x += len; wkSp20.y -= len;
            String wkstr2 = "PA;PU" + wkSp10.x.ToString("0.000") + "," + wkSp10.y.ToString("0.000") + ",PD";
            wkstr2 += wkSp20.x.ToString("0.000") + "," + wkSp20.y.ToString("0.000") + ";\n";
            return (wkstr1 + wkstr2);
        }
    }
}
