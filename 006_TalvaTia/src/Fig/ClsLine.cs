/*
 * Models a straight segment figure between two points, Sp and Ep, together with three extra values
 * (Ch, Th, Fl) and the element record Em that carries colour, layer, line type, width and deletion
 * state. It turns the segment into several text and binary records and reads some of them back,
 * draws it through GDI+ with solid or dashed patterns, and answers geometric questions: distance,
 * hit tests, perpendicular feet, offsets, intersections and trimming. Intersections are returned
 * in ClsCrossPoints, whose cf holds the number of points found (0, 1 or 2) in pa and then pb.
 * crsll (two infinite lines) and crslr (infinite line and full circle) are the base routines, and
 * getVerticalPoint, GetRLOnLine, GetCrsOnLine, GetMicroJointPoint and the offset helpers build on
 * them, often filtering with chkOnline. Many queries check Em.ChkDel first, so deleted elements
 * are not drawn, not hit and report a distance of 999999.
 */
namespace TalvaTia.Fig
{
    using System;
    using System.Collections;
    using System.Drawing;
    using System.IO;
    using System.Windows.Forms;
    using TalvaTia.SET;
    using TalvaTia.NC;
    using TalvaTia.FigList;
    using TalvaTia.SYS;
    using TalvaTia.ClsStr;
    using TalvaTia.DXF;

    /// <summary>
    /// ClsLine の概要の説明です。
    /// </summary>
    public class ClsLine : ClsFig
    {

        /// <summary>
        /// Selector values 0 for the start and 1 for the end, the same numbering that whichNearEdge
        /// returns and that OffsetDirectLine takes as SwSE.
        /// </summary>
        public const int SwStart = 0;
        public const int SwEnd = 1;

        /// <summary>
        /// Endpoints of the segment. ClsXYZ is a reference type (GetPosZ returns null for it), so
        /// an assignment such as Sp = pp makes the line share the caller's object, while Sp.Set(pp)
        /// copies only the coordinates.
        /// </summary>
        public ClsXYZ Sp = new ClsXYZ(), Ep = new ClsXYZ();
        /// <summary>
        /// Ch and Th are carried through construction, copying and serialization (text fields at
        /// comma positions 11 and 12 in load, two doubles after the points in the binary form), but
        /// the geometry in this class does not read them.
        /// </summary>
        public double Ch = 0.0, Th = 0.0;
        /// <summary>
        /// Flag written as 1 or 0 in the text forms and as a bool in the binary form; only the
        /// three-argument constructor and the loaders set it.
        /// </summary>
        public bool Fl = false;
        public bool SwCrtOn = true;
        /// <summary>
        /// Mark and gap lengths for the dashed line types. Draw passes them to drawLine after the
        /// points are converted by PosToDisp, so they are measured in those converted coordinates.
        /// </summary>
        private double DashLine1 = 20.0, DashLine2 = 30.0;
        private double DotsLine1 = 3.0, DotsLine2 = 5.0;

        public ClsLine()
        {
            Init();
        }
        /// <summary>
        /// Copies the coordinates of pa and pb into this line's own points, so later changes to pa
        /// or pb do not move the line.
        /// </summary>
        public ClsLine(ClsXYZ pa, ClsXYZ pb)
        {
            Init();
            Sp.Set(pa);
            Ep.Set(pb);
        }
        public ClsLine(ClsXYZ pa, ClsXYZ pb, bool sw)
        {
            Init();
            Fl = sw;
            Sp.Set(pa);
            Ep.Set(pb);
        }
        /// <summary>
        /// Does not call Init. Em takes everything, FigType included, from em, and Ch, Th and Fl
        /// keep their field initial values of 0, 0 and false.
        /// </summary>
        public ClsLine(ClsElm em, ClsXYZ pa, ClsXYZ pb)
        {
            Em.Set(em);
            Sp.Set(pa);
            Ep.Set(pb);
        }
        /// <summary>
        /// Sp and Ep end up referring to the same point objects as obj, so a later Sp.Set on either
        /// line moves both. Set(ClsLine) copies coordinates instead.
        /// </summary>
        public ClsLine(ClsLine obj)
        {
            Em = obj.Em;
            Sp = obj.Sp;
            Ep = obj.Ep;
            Ch = obj.Ch;
            Th = obj.Th;
            Fl = obj.Fl;
        }
        /// <summary>
        /// Resets the line to a zero-length line with default attributes and tags Em as Fig_LINE.
        /// The default, two-point and three-point constructors all depend on this tag.
        /// </summary>
        public void Init()
        {
            Em.Init();
            Em.FigType = ClsElmType.Fig_LINE;
            Sp.Init();
            Ep.Init();
            Ch = 0.0;
            Th = 0.0;
            Fl = false;
        }

        /// <summary>
        /// Each arithmetic operator applies the matching ClsXYZ operator to copies of both
        /// endpoints and builds the result with the two-point constructor. The result therefore has
        /// fresh Init attributes (colour, layer, Ch, Th, Fl) and does not inherit those of a.
        /// </summary>
        public static ClsLine operator +(ClsLine a, double b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa += b;
            pb += b;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator +(ClsLine a, ClsXYZ b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa += b;
            pb += b;
            return new ClsLine(pa, pb);
        }
        /// <summary>
        /// The line-with-line forms pair the endpoints position by position: a.Sp is combined with
        /// b.Sp and a.Ep with b.Ep. The same pairing is used by the subtraction, multiplication and
        /// division forms below.
        /// </summary>
        public static ClsLine operator +(ClsLine a, ClsLine b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa += b.Sp;
            pb += b.Ep;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator -(ClsLine a, double b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa -= b;
            pb -= b;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator -(ClsLine a, ClsXYZ b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa -= b;
            pb -= b;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator -(ClsLine a, ClsLine b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa -= b.Sp;
            pb -= b.Ep;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator *(ClsLine a, double b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa *= b;
            pb *= b;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator *(ClsLine a, ClsXYZ b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa *= b;
            pb *= b;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator *(ClsLine a, ClsLine b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa *= b.Sp;
            pb *= b.Ep;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator /(ClsLine a, double b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa /= b;
            pb /= b;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator /(ClsLine a, ClsXYZ b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa /= b;
            pb /= b;
            return new ClsLine(pa, pb);
        }
        public static ClsLine operator /(ClsLine a, ClsLine b)
        {
            ClsXYZ pa = new ClsXYZ(a.Sp);
            ClsXYZ pb = new ClsXYZ(a.Ep);
            pa /= b.Sp;
            pb /= b.Ep;
            return new ClsLine(pa, pb);
        }
        /// <summary>
        /// Returns a copy of this line (same Ch, Th and Fl) whose Sp and Ep are the given objects
        /// themselves rather than copies.
        /// </summary>
        public ClsLine Line(ClsXYZ sp, ClsXYZ ep)
        {
            ClsLine p = new ClsLine(this);
            p.Sp = sp;
            p.Ep = ep;
            return p;
        }
        public void Set(ClsXYZ sp, ClsXYZ ep)
        {
            Sp.Set(sp);
            Ep.Set(ep);
        }
        /// <summary>
        /// Both arrays need at least three elements, read as x, y and z from indexes 0 to 2.
        /// </summary>
        public void Set(double[] sp, double[] ep)
        {
            Sp.Set(sp[0], sp[1], sp[2]);
            Ep.Set(ep[0], ep[1], ep[2]);
        }
        /// <summary>
        /// Full value copy: the points are copied with Set, so unlike the copy constructor the two
        /// lines do not share point objects afterwards.
        /// </summary>
        public void Set(ClsLine obj)
        {
            Em.Set(obj.Em);
            Sp.Set(obj.Sp);
            Ep.Set(obj.Ep);
            Ch = obj.Ch;
            Th = obj.Th;
            Fl = obj.Fl;
        }
        /// <summary>
        /// Takes only the drawing attributes from the settings (colour from LineCol, layer, line
        /// type, width) and leaves the geometry unchanged.
        /// </summary>
        public void Set(ClsSetData obj)
        {
            Em.FigType = ClsElmType.Fig_LINE;
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }
        public void Set(ClsElm obj)
        {
            Em.Set(obj);
        }
        /// <summary>
        /// Produces "Sp,Ep,Ch,Th,Fl" with Fl as 0 or 1 and without the element record. Save writes
        /// the same fields with Em in front.
        /// </summary>
        public string toString()
        {
            string stB3 = Sp.toString() + "," + Ep.toString() + ",";
            stB3 += Ch.ToString() + ",";
            stB3 += Th.ToString() + ",";
            int w = 0;
            if (Fl) w = 1;
            stB3 += w.ToString();
            return stB3;
        }
        /// <summary>
        /// FigType is forced to Fig_LINE before Em is written, so the record is always tagged as a
        /// line. load reads this layout back: Em first, the point groups 0 and 1, Ch and Th at
        /// comma positions 11 and 12, and Fl at position 13.
        /// </summary>
        public string Save()
        {
            Em.FigType = ClsElmType.Fig_LINE;
            string stB3 = Em.ToString() + ",";
            stB3 += Sp.toString() + ",";
            stB3 += Ep.toString() + ",";
            stB3 += Ch.ToString() + ",";
            stB3 += Th.ToString() + ",";
            int w = 0;
            if (Fl) w = 1;
            stB3 += w.ToString();
            return stB3;
        }
        /// <summary>
        /// Writes the code 110 followed by the six coordinates, comma separated, ending with a
        /// semicolon. The "#0.000" format always gives three decimals and at least one integer
        /// digit, for example 0.25 becomes "0.250".
        /// </summary>
        public string SaveIgsP()
        {
            string stB3 = "110,";
            stB3 += Sp.x.ToString("#0.000") + ",";
            stB3 += Sp.y.ToString("#0.000") + ",";
            stB3 += Sp.z.ToString("#0.000") + ",";

            stB3 += Ep.x.ToString("#0.000") + ",";
            stB3 += Ep.y.ToString("#0.000") + ",";
            stB3 += Ep.z.ToString("#0.000") + ";";

            return stB3;
        }

        /// <summary>
        /// Field order is Em, Sp, Ep, Ch, Th, Fl. Load(int, BinaryReader) reads back in the same
        /// order only when its sw is greater than 0, because with sw 0 or less it expects the
        /// record without Em.
        /// </summary>
        public void Save(BinaryWriter obj)
        {
            Em.FigType = ClsElmType.Fig_LINE;
            Em.Save(obj);
            Sp.Save(obj);
            Ep.Save(obj);
            obj.Write(Ch);
            obj.Write(Th);
            obj.Write(Fl);
        }
        /// <summary>
        /// 文字出力用
        /// </summary>
        public string SaveStr()
        {
            // Short text record "Line ,colour,Sp,Ep". LoadStr recognises it by the "Line" prefix
            // and reads the colour from comma position 1.
            string stB3 = "Line ," + Em.FigColor.ToString() + ",";
            stB3 += Sp.toString() + ",";
            stB3 += Ep.toString();
            return stB3;
        }
        /// <summary>
        /// 端点と原点の距離が近い方の開始点から終点までを登録させる
        /// </summary>
        public ClsXYZList SavePoint(ClsXYZ pp)
        {
            double ll1 = pp.Distance3D(Sp);
            double ll2 = pp.Distance3D(Ep);

            ClsXYZList lst = new ClsXYZList();
            if (ll1 < ll2)
            {
                lst = SavePointSt();
            }
            else
            {
                lst = SavePointEd();
            }
            return lst;
        }
        /// <summary>
        /// 開始点から終点までを返す
        /// </summary>
        public ClsXYZList SavePointSt()
        {
            ClsXYZList lst1 = new ClsXYZList();
            lst1.Add(Sp);
            lst1.Add(Ep);
            return lst1;
        }
        /// <summary>
        /// 終点から開始点までを返す
        /// </summary>
        public ClsXYZList SavePointEd()
        {
            ClsXYZList lst1 = new ClsXYZList();
            lst1.Add(Ep);
            lst1.Add(Sp);
            return lst1;
        }
        /// <summary>
        /// 文字列を読み込みClsLineに変換
        /// </summary>
        public ClsLine LoadStr(string str)
        {
            if (str.StartsWith("Line") == true)
            {
                Sp.Load(0, str);
                Ep.Load(1, str);
                Em.FigColor = ClsValue.GetIntCommaPos(str, 1);
            }
            else
            {
                return null;
            }
            return this;
        }
        /// <summary>
        /// Returns 0 on success. On a read error it shows the message and returns -1; fields read
        /// before the failure keep their new values. EndOfStreamException derives from IOException,
        /// so C# requires its catch to come first.
        /// </summary>
        public int Load(int sw, BinaryReader obj)
        {
            try
            {
                if (sw > 0) Em.Load(obj);
                Sp.Load(obj);
                Ep.Load(obj);
                Ch = obj.ReadDouble();
                Th = obj.ReadDouble();
                Fl = obj.ReadBoolean();
            }
            catch (EndOfStreamException e)
            {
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
        /// Nothing is drawn when there is no Graphics, the element is deleted, or its layer is not
        /// enabled in CLayer. Both endpoints pass through the view's affine transform and then
        /// PosToDisp before the pattern is chosen.
        /// </summary>
        public void Draw(System.Drawing.Graphics Gp, ClsSetData cp, ClsLayer CLayer)
        {
            if (Gp == null) return;
            if (Em.ChkDel()) return;
            if (!CLayer.ChkLayer(Em.Layer)) return;
            int intB3 = Em.GetFigCol(cp);
            // The colour index comes from Em.GetFigCol(cp) and indexes ClsColor.DefColor. The pen
            // is disposed at the end of the method.
            Pen myPen = new Pen(ClsColor.DefColor[intB3], (float)Em.LineWidth);
            ClsXYZ st = new ClsXYZ(Sp);
            st = cp.Affine.Cvt(st);
            st = st.PosToDisp(cp);
            ClsXYZ et = new ClsXYZ(Ep);
            et = cp.Affine.Cvt(et);
            et = et.PosToDisp(cp);
            // Pattern by LineType: 0 and unknown values draw solid; 1 draws 20-long dashes with 5
            // gaps; 2 draws 5-long dashes with 5 gaps; 3 draws a 30 dash, 3 gap, 3 dot, 3 gap; 4
            // is like 3 with a second 3 dot and 3 gap. See drawLine for how Typ adds the dots.
            switch (Em.LineType)
            {
                case 0:
                    drawSolidLine(Gp, myPen, st, et);
                    break;
                case 1:
                    drawLine(Gp, myPen, 0, DashLine1, DotsLine2, st, et);
                    break;
                case 2:
                    drawLine(Gp, myPen, 0, DotsLine2, DotsLine2, st, et);
                    break;
                case 3:
                    drawLine(Gp, myPen, 1, DashLine2, DotsLine1, st, et);
                    break;
                case 4:
                    drawLine(Gp, myPen, 2, DashLine2, DotsLine1, st, et);
                    break;
                default:
                    drawSolidLine(Gp, myPen, st, et);
                    break;
            }
            myPen.Dispose();
        }
        /// <summary>
        /// Draws the line's own endpoints with an override colour and width.
        /// </summary>
        public void Draw(System.Drawing.Graphics Gp, ClsSetData cp, ClsLayer CLayer  /// 描画用
                         , int col, int width  /// 色指定
                          )
        {
            Draw(Gp, cp, CLayer, col, width, Sp, Ep);
        }
        /// <summary>
        /// Always draws solid, whatever Em.LineType is. A negative col falls back to Em.FigColor
        /// used directly as the DefColor index (not GetFigCol), and a wid below 1 falls back to
        /// Em.LineWidth. For example, col=-1 and wid=0 draw in the element's own colour and width.
        /// </summary>
        public void Draw(System.Drawing.Graphics Gp, ClsSetData cp, ClsLayer CLayer,  /// 描画用
            int col, int wid,  /// 描画指定
            ClsXYZ sp, ClsXYZ ep  /// 開始終点指示
                        )
        {
            if (Gp == null) return;
            if (Em.ChkDel()) return;
            if (!CLayer.ChkLayer(Em.Layer)) return;
            ClsXYZ st = new ClsXYZ();
            st = cp.Affine.Cvt(sp);
            st = st.PosToDisp(cp);
            ClsXYZ et = new ClsXYZ();
            et = cp.Affine.Cvt(ep);
            et = et.PosToDisp(cp);
            if (col < 0) col = Em.FigColor;
            if (wid < 1) wid = Em.LineWidth;
            Pen myPen = new Pen(ClsColor.DefColor[col], (float)wid);
            Gp.DrawLine(myPen, (float)st.x, (float)st.y, (float)et.x, (float)et.y);
            myPen.Dispose();
        }
        /// <summary>
        /// 実線設定
        /// </summary>
        public void drawSolidLine(System.Drawing.Graphics Gp, Pen myPen,  /// 線種指定
            ClsXYZ p1, ClsXYZ p2            /// 開始終点指示
                                  )
        {
            if (Gp == null) return;
            try
            {
                Gp.DrawLine(myPen, (float)p1.x, (float)p1.y, (float)p2.x, (float)p2.y);
            }
            catch
            { }
        }
        /// <summary>
        /// 実線以外処理
        /// </summary>
        public void drawLine(System.Drawing.Graphics Gp, Pen myPen,  /// 線種指定
            int Typ,
            double ml, double ms,
            ClsXYZ st, ClsXYZ et            /// 開始終点指示
                             )
        {
            if (Gp == null) return;
            ClsXYZ rp = new ClsXYZ(et);
            rp.minus(st);
            double ll = rp.Distance3D();
            rp = rp.Divide(ll);
            // The dominant axis is chosen so the loop test compares coordinates that always
            // advance. A line that is nearly vertical in X would barely move in x per step.
            if (Math.Abs(rp.x) > Math.Abs(rp.y))
            {  // X方向をメインに
                ClsXYZ pp1 = new ClsXYZ(st);
                ClsXYZ pp2 = new ClsXYZ(et);
                // Swapping the ends makes the walk go in increasing x, so the tests np.x >= pp2.x
                // and np.x < pp2.x mean "reached the end".
                if (rp.x < 0.0)
                {  // X逆方向なら、Swap
                    pp1.Set(et);
                    pp2.Set(st);
                }
                // The direction is recomputed from the possibly swapped points. After a swap it is
                // the reverse of the earlier rp, so steps move from pp1 toward pp2.
                rp.Set(pp2);
                rp.minus(pp1);
                rp = rp.Divide(ll);
                int flg = 0;
                ClsXYZ np = new ClsXYZ(pp1);
                do
                {
                    np.x += ml * rp.x;
                    np.y += ml * rp.y;
                    // A mark that would overshoot is cut off exactly at pp2, and flg ends the loop
                    // after this pass.
                    if (np.x >= pp2.x)
                    {
                        flg = 1;
                        np.Set(pp2);
                    }
                    Gp.DrawLine(myPen, (float)pp1.x, (float)pp1.y, (float)np.x, (float)np.y);
                    pp1.Set(np);
                    np.x += ms * rp.x;
                    np.y += ms * rp.y;
                    pp1.Set(np);
                    if (Typ > 0)
                    {
                        // The extra dot is drawn only when the preceding gap has not already run
                        // past the end, so no piece is drawn beyond pp2.
                        if (pp1.x < pp2.x)
                        {
                            np.x += ms * rp.x;
                            np.y += ms * rp.y;
                            if (np.x >= pp2.x)
                            {
                                flg = 1;
                                np.Set(pp2);
                            }
                            Gp.DrawLine(myPen, (float)pp1.x, (float)pp1.y, (float)np.x, (float)np.y);
                            pp1.Set(np);
                        }
                        np.x += ms * rp.x;
                        np.y += ms * rp.y;
                        pp1.Set(np);
                        if (Typ > 1)
                        {
                            if (pp1.x < pp2.x)
                            {
                                np.x += ms * rp.x;
                                np.y += ms * rp.y;
                                if (np.x >= pp2.x)
                                {
                                    flg = 1;
                                    np.Set(pp2);
                                }
                                Gp.DrawLine(myPen, (float)pp1.x, (float)pp1.y, (float)np.x, (float)np.y);
                                pp1.Set(np);
                            }
                            np.x += ms * rp.x;
                            np.y += ms * rp.y;
                            pp1.Set(np);
                        }
                    }
                } while ((np.x < pp2.x) && (flg == 0));
            }
            else
            { // Y方向をメインに
                ClsXYZ pp1 = new ClsXYZ(st);
                ClsXYZ pp2 = new ClsXYZ(et);
                if (rp.y < 0.0)
                {  // Y逆方向なら、Swap
                    pp1.Set(et);
                    pp2.Set(st);
                }
                rp.Set(pp2);
                rp.minus(pp1);
                rp = rp.Divide(ll);
                int flg = 0;
                ClsXYZ np = new ClsXYZ(pp1);
                do
                {
                    np.x += ml * rp.x;
                    np.y += ml * rp.y;
                    if (np.y >= pp2.y)
                    {
                        flg = 1;
                        np.Set(pp2);
                    }
                    Gp.DrawLine(myPen, (float)pp1.x, (float)pp1.y, (float)np.x, (float)np.y);
                    pp1.Set(np);
                    np.x += ms * rp.x;
                    np.y += ms * rp.y;
                    pp1.Set(np);
                    if (Typ > 0)
                    {
                        if (pp1.y < pp2.y)
                        {
                            np.x += ms * rp.x;
                            np.y += ms * rp.y;
                            if (np.y >= pp2.y)
                            {
                                flg = 1;
                                np.Set(pp2);
                            }
                            Gp.DrawLine(myPen, (float)pp1.x, (float)pp1.y, (float)np.x, (float)np.y);
                            pp1.Set(np);
                        }
                        np.x += ms * rp.x;
                        np.y += ms * rp.y;
                        pp1.Set(np);
                        if (Typ > 1)
                        {
                            if (pp1.y < pp2.y)
                            {
                                np.x += ms * rp.x;
                                np.y += ms * rp.y;
                                if (np.y >= pp2.y)
                                {
                                    flg = 1;
                                    np.Set(pp2);
                                }
                                Gp.DrawLine(myPen, (float)pp1.x, (float)pp1.y, (float)np.x, (float)np.y);
                                pp1.Set(np);
                            }
                            np.x += ms * rp.x;
                            np.y += ms * rp.y;
                            pp1.Set(np);
                        }
                    }
                } while ((np.y < pp2.y) && (flg == 0));
            }
        }
        /// <summary>
        /// 指定位置のオブジェクト番号を得る
        /// </summary>
        public int search(ClsXYZ pp, double rr)
        {
            int i0 = 0;
            if (Em.ChkDel() == false)
            {
                i0 = chkOnline(pp, rr);  /// line上の点ならば、i0=1が返る
            }
            return i0;
        }
        /// <summary>
        /// 直線上に位置するかをチェックする
        /// </summary>
        public int chkOnline(ClsXYZ pp)
        {
            return chkOnline(pp, ClsCrossPoints.EPSS);
        }
        /// <summary>
        /// 直線上に位置するかをチェックする
        /// </summary>
        public int chkOnline(ClsXYZ pp, double rr)  /// 判断半径判定
        {
            int i0 = 0;
            if (Em.ChkDel() == false)
            {
                double l0 = DistanceLP(pp);
                if (l0 < rr)
                {
                    i0 = 1;
                    ClsXYZ pa1 = new ClsXYZ();
                    ClsXYZ pa2 = new ClsXYZ();
                    pa1.Set(Sp);
                    pa2.Set(Ep);
                    // Only the local copies pa1 and pa2 are reordered; Sp and Ep keep their order.
                    if (pa1.x > pa2.x)
                    {
                        double r0 = pa1.x;
                        pa1.x = pa2.x;
                        pa2.x = r0;
                    }
                    if (pp.x < pa1.x - rr || pp.x > pa2.x + rr) i0 = 0;
                    if (pa1.y > pa2.y)
                    {
                        double r0 = pa1.y;
                        pa1.y = pa2.y;
                        pa2.y = r0;
                    }
                    if (pa1.y - rr > pp.y || pp.y > pa2.y + rr) i0 = 0;
                }
            }
            return i0;
        }
        /// <summary>
        /// ２つの線分の端点間距離の最小値 を用いて、判断する
        /// </summary>
        public bool chkOnLine(ClsLine obj)
        {
            int intB3 = chkOnline(obj.Sp);  ///	線分上に他方の始点があるなら、１を返す
            if (intB3 == 1)
            {
                intB3 = chkOnline(obj.Ep);
            }
            else
            {
                intB3 = obj.chkOnline(Sp);
                if (intB3 == 1)
                {
                    intB3 = obj.chkOnline(Ep);
                }
            }
            bool myFlg = false;
            if (intB3 == 1) myFlg = true;
            return myFlg;
        }
        /// <summary>
        /// One-directional form: true only when both ends of obj lie on this segment.
        /// </summary>
        public bool ChkOnLineB(ClsLine obj)
        {
            bool myFlg = false;
            if (chkOnline(obj.Sp) == 1)
            {
                if (chkOnline(obj.Ep) == 1)
                {
                    myFlg = true;
                }
            }
            return myFlg;
        }
        /// <summary>
        /// ２つの線分のベクトルが同じかどうか
        /// </summary>
        public bool ChkOnLineC(ClsLine obj)
        {
            bool myFlg = false;
            ClsXYZ vct1 = new ClsXYZ();  ///Vector
            ClsXYZ vct2 = new ClsXYZ();  ///Vector
            if (Sp.Same(obj.Sp))
            {
                vct1 = Sp.Vector(Ep, 1.0);
                vct2 = obj.Sp.Vector(obj.Ep, 1.0);
                myFlg = vct1.Same(vct2);
            }
            else if (Sp.Same(obj.Ep))
            {
                vct1 = Sp.Vector(Ep, 1.0);
                vct2 = obj.Ep.Vector(obj.Sp, 1.0);
                myFlg = vct1.Same(vct2);
            }
            else if (Ep.Same(obj.Sp))
            {
                vct1 = Ep.Vector(Sp, 1.0);
                vct2 = obj.Sp.Vector(obj.Ep, 1.0);
                myFlg = vct1.Same(vct2);
            }
            else if (Ep.Same(obj.Ep))
            {
                vct1 = Ep.Vector(Sp, 1.0);
                vct2 = obj.Ep.Vector(obj.Sp, 1.0);
                myFlg = vct1.Same(vct2);
            }
            return myFlg;
        }
        /// <summary>
        /// 点からLineまでの垂直距離を求める
        /// </summary>
        public double DistanceLP(ClsXYZ pp)
        {
            double l1 = 999999.0f;
            if (Em.ChkDel() == false)
            {
                double dy = Ep.y - Sp.y;
                double dx = Ep.x - Sp.x;
                double rr = dy * dy + dx * dx;
                // rr holds the squared length here and becomes the length only when it is larger
                // than EPSS. A smaller value stays squared and then selects the degenerate branch
                // below.
                if (rr > ClsCrossPoints.EPSS) rr = System.Math.Sqrt(rr);
                if (rr < ClsCrossPoints.EPSS)
                {
                    l1 = Sp.Distance2D(pp);
                }
                else
                {
                    l1 = System.Math.Abs((dy * pp.x - dx * pp.y - Sp.x * dy + Sp.y * dx) / rr);
                }
            }
            return l1;
        }
        /// <summary>
        /// 点から線分の両端点を含む線上までの垂直距離を求める
        /// </summary>
        public double DistanceLPB(ClsXYZ pp)
        {
            double l1 = 999999.0f;
            if (Em.ChkDel() == false)
            {
                ClsXYZ pa = new ClsXYZ();
                pa = getVerticalPoint(pp);
                l1 = pa.Distance2D(pp);
                if (l1 < ClsCrossPoints.EPSS)
                {
                    if (chkOnline(pp) != 1)
                    {
                        l1 = 999999.0f;
                    }
                }
            }
            return l1;
        }
        /// <summary>
        /// 垂直点を求める
        /// </summary>
        public ClsXYZ getVerticalPoint(ClsXYZ pp)  /// 指定点
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            ClsXYZ pa = new ClsXYZ(pp);
            CCross.pa.Set(pp);
            double rr = Sp.Distance2D(pp);
            CCross = crslr(pp, rr);
            if (CCross.cf == 2)
            {
                pa.x = (CCross.pa.x + CCross.pb.x) / 2;
                pa.y = (CCross.pa.y + CCross.pb.y) / 2;
                pa.z = pp.z;
            }
            else if (CCross.cf == 1)
            {
                pa.Set(CCross.pa);
                pa.z = pp.z;
            }
            else
            {
                pa.Set(pp);
            }
            return pa;
        }
        /// <summary>
        /// Builds a segment of length ll centred on the XY midpoint (z forced to 0), turned a
        /// quarter turn from the Sp→Ep direction, with ll/2 on each side.
        /// </summary>
        public ClsLine getVerticalLine(double ll)  /// 指定長 
        {
            /// 中心点１を求める
            ClsLine Lin = new ClsLine();
            ClsXYZ pa = new ClsXYZ();
            pa.x = (Sp.x + Ep.x) / 2.0;
            pa.y = (Sp.y + Ep.y) / 2.0;
            pa.z = 0.0;
            double th = Sp.aTan3(Ep) + Math.PI / 2.0;
            Lin.Sp = pa.polarToRect(ll * 0.5, th);
            th += Math.PI;
            Lin.Ep = pa.polarToRect(ll * 0.5, th);
            return Lin;
        }
        /// <summary>
        /// Shifts a copy by the arc radius along a normal. chkOverUnder(Cp) gives +1 or −1,
        /// choosing the +90° or −90° normal by the side the arc centre is on, and io == 0 turns the
        /// shift by 180° to the opposite side. The copy keeps this line's attributes.
        /// </summary>
        public ClsLine getPararellLine(int io,  /// 割線指示
            ClsArc CArc)
        {
            ClsLine Lin = new ClsLine();
            Lin.Set(this);
            double th = chkOverUnder(CArc.Cp) * Math.PI * 0.5;
            th += Sp.aTan3(Ep);
            if (io == 0) th += Math.PI;
            ClsXYZ ll = new ClsXYZ();
            ll.x = CArc.rr * Math.Cos(th);
            ll.y = CArc.rr * Math.Sin(th);
            Lin.Sp.plus(ll);         /// 法線の方向のベクトル分移動
            Lin.Ep.plus(ll);         /// 法線の方向のベクトル分移動
            return Lin;
        }
        /// <summary>
        /// 切線法線 rl->0 :切線　Other 法線
        /// </summary>
        public ClsLine getPararellLine(int io, double rl)
        {
            ClsLine Lin = new ClsLine();
            Lin.Set(this);
            double th = Sp.aTan3(Ep);
            th += Math.PI * 0.5 * io;
            ClsXYZ ll = new ClsXYZ();
            ll.x = rl * Math.Cos(th);
            ll.y = rl * Math.Sin(th);
            Lin.Sp.plus(ll);         /// 法線の方向のベクトル分移動
            Lin.Ep.plus(ll);         /// 法線の方向のベクトル分移動
            return Lin;
        }
        /// <summary>
        /// 法線を求める
        /// </summary>
        public ClsLine getPararellLine(ClsXYZ pt, double ll)  /// pp 側に移動
        {
            ClsLine Lin = new ClsLine();
            Lin.Set(this);
            ClsXYZ pp = Lin.getVerticalPoint(pt);
            /// pt側の方向のベクトルを求める
            double th = pp.aTan3(pt);

            ClsXYZ p1 = new ClsXYZ();
            p1.x = ll * Math.Cos(th);
            p1.y = ll * Math.Sin(th);
            Lin.Sp.plus(p1);         /// 法線の方向のベクトル分移動
            Lin.Ep.plus(p1);         /// 法線の方向のベクトル分移動
            return Lin;
        }
        /// <summary>
        /// ＡＢＣ法
        /// </summary>
        public ClsXYZ getLineABC()
        {
            ClsXYZ ret = new ClsXYZ();
            double dx = Ep.x - Sp.x;
            double dy = Ep.y - Sp.y;
            double rr = Math.Sqrt(dy * dy + dx * dx);
            ret.z = (-dy * Sp.x + dx * Sp.y) / rr;
            ret.x = dy / rr;
            ret.y = -dx / rr;
            return ret;
        }
        /// <summary>
        /// Uses the sign of the cross product (Ep−Sp)×(pp−Sp), which equals r1 − r2. The result is
        /// 1 when it is positive and −1 when it is negative or zero (pp on the line). The near-zero
        /// branches only keep small r1 or r2 from deciding by rounding. Example: Sp=(0,0), Ep=(1,0)
        /// gives 1 for pp=(0,1) and −1 for pp=(0,−1).
        /// </summary>
        public int chkOverUnder(ClsXYZ pp)
        {
            int intC4 = -1;
            double r1 = (Ep.x - Sp.x) * (pp.y - Sp.y);
            double r2 = (Ep.y - Sp.y) * (pp.x - Sp.x);
            if (Math.Abs(r1) < ClsCrossPoints.EPSS)
            {
                if (r2 < 0.0f) intC4 = 1;
            }
            else if (Math.Abs(r2) < ClsCrossPoints.EPSS)
            {
                if (r1 > 0.0f) intC4 = 1;
            }
            else
            {
                if (r1 > r2) intC4 = 1;
            }
            return intC4;
        }
        /// <summary>
        /// 交点のチェック
        /// </summary>
        public ClsCrossPoints cross(object FigData)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            CCross.Init();
            if (FigData.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList CFigLst = (ClsFigList)FigData;
                foreach (object target in CFigLst)
                {
                    CCross = cross(target);
                    if (CCross.cf != 0)
                    {
                        break;
                    }
                }
            }
            else if (FigData.GetType().ToString() == ClsFigType.strClsLine)
            {
                CCross = crsll((ClsLine)FigData);
            }
            else if (FigData.GetType().ToString() == ClsFigType.strClsArc)
            {
                CCross = crslr((ClsArc)FigData);
            }
            else if (FigData.GetType().ToString() == ClsFigType.strClsG01)
            {
                CCross = crsll((ClsLine)FigData);
            }
            else if (FigData.GetType().ToString() == ClsFigType.strClsG02)
            {
                ClsArc aa = new ClsArc();
                aa.Set((ClsArc)FigData);
                if (aa.rr < 0) aa.rr = 0;
                CCross = crslr(aa);
                if (CCross.cf == 2)
                {
                    ClsArc ba = (ClsArc)FigData;
                    CCross = ba.chkOnLineCrossPoint(CCross);
                }
            }
            else if (FigData.GetType().ToString() == ClsFigType.strClsG03)
            {
                ClsArc aa = new ClsArc();
                aa.Set((ClsArc)FigData);
                if (aa.rr < 0) aa.rr = 0;
                CCross = crslr(aa);
                if (CCross.cf == 2)
                {
                    ClsArc ba = (ClsArc)FigData;
                    CCross = ba.chkOnLineCrossPoint(CCross);
                }
            }

            return CCross;
        }
        /// <summary>
        /// Each of these four helpers runs cross and then hands the whole result to one
        /// ClsCrossPoints selector (GetXR, GetXL, GetYU or GetYD) to choose the point.
        /// </summary>
        public ClsXYZ CrossXR(object FigData)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();

            CCross = cross(FigData);
            ClsXYZ pp = CCross.GetXR();
            return pp;
        }
        public ClsXYZ CrossXL(object FigData)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();

            CCross = cross(FigData);
            ClsXYZ pp = CCross.GetXL();
            return pp;
        }
        public ClsXYZ CrossYU(object FigData)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();

            CCross = cross(FigData);
            ClsXYZ pp = CCross.GetYU();
            return pp;
        }
        public ClsXYZ CrossYD(object FigData)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();

            CCross = cross(FigData);
            ClsXYZ pp = CCross.GetYD();
            return pp;
        }
        /// <summary>
        /// 一直線同志の交点
        /// </summary>
        public ClsCrossPoints crsll(ClsLine Lin)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            CCross.Init();
            CCross.pa.z = Sp.z;
            CCross.pb.z = Sp.z;
            CCross.cf = 1;

            ClsXYZ pa = new ClsXYZ();

            // pa is scratch space: first the X extents of the two lines, later their slopes. Its z
            // is unrelated to the result.
            pa.x = Ep.x - Sp.x;
            pa.y = Lin.Ep.x - Lin.Sp.x;
            pa.z = Sp.z;
            // This line is vertical, so x is fixed at Sp.x and y comes from the other line's
            // slope. Two vertical lines are reported as parallel.
            if (Math.Abs(pa.x) < ClsCrossPoints.EPS5)
            {  /// X方向は０のとき
                CCross.pa.x = Sp.x;
                if (Math.Abs(pa.y) < ClsCrossPoints.EPS5)
                    CCross.cf = 0;
                else
                    CCross.pa.y = (Lin.Ep.y - Lin.Sp.y) / pa.y * (CCross.pa.x - Lin.Sp.x) + Lin.Sp.y;
            }
            else
            {
                pa.x = (Ep.y - Sp.y) / (Ep.x - Sp.x);
                // The other line is vertical: x is fixed at its Sp.x and y is read from this
                // line's slope.
                if (Math.Abs(pa.y) < ClsCrossPoints.EPS5)
                {
                    CCross.pa.x = Lin.Sp.x;
                    CCross.pa.y = pa.x * (Lin.Sp.x - Sp.x);
                    CCross.pa.y += Sp.y;
                }
                else
                {
                    pa.y = (Lin.Ep.y - Lin.Sp.y) / (Lin.Ep.x - Lin.Sp.x);
                    // This line is horizontal: y is fixed at Sp.y and x comes from the other
                    // line's slope, unless that line is horizontal too.
                    if (Math.Abs(pa.x) < ClsCrossPoints.EPS5)
                    {
                        CCross.pa.y = Sp.y;
                        if (Math.Abs(pa.y) < ClsCrossPoints.EPS5)
                            CCross.cf = 0;
                        else
                            CCross.pa.x = (CCross.pa.y - Lin.Sp.y) / pa.y + Lin.Sp.x;
                    }
                    else
                    {
                        if (Math.Abs(pa.y) < ClsCrossPoints.EPS5)
                        {
                            CCross.pa.y = Lin.Sp.y;
                            CCross.pa.x = (CCross.pa.y - Sp.y) / pa.x + Sp.x;
                        }
                        else
                        {
                            // Equal slopes within EPS5 are treated as parallel, even for distinct
                            // offset lines.
                            if (Math.Abs(pa.x - pa.y) < ClsCrossPoints.EPS5)
                            {
                                CCross.cf = 0;
                            }
                            else
                            {
                                CCross.pa.x = ((pa.x * Sp.x - Sp.y) - pa.y * Lin.Sp.x + Lin.Sp.y) / (pa.x - pa.y);
                                CCross.pa.y = pa.x * (CCross.pa.x - Sp.x) + Sp.y;

                            }
                        }
                    }
                }
            }
            return CCross;
        }
        /// <summary>
        /// Returns the intersection point, or a newly constructed ClsXYZ when crsll reports
        /// parallel lines.
        /// </summary>
        public ClsXYZ crsllp(ClsLine Lin)
        {
            ClsXYZ pp = new ClsXYZ();
            ClsCrossPoints CCross = crsll(Lin);
            if (CCross.cf == 1)
            {
                pp.Set(CCross.pa);
            }
            return pp;
        }
        /// <summary>
        /// 円との交点
        /// </summary>
        public ClsCrossPoints crslr(ClsArc FigData)  /// 相手から見たもの
        {
            ClsCrossPoints CCross;
            CCross = crslr(FigData.Cp, FigData.rr);
            return CCross;
        }
        /// <summary>
        /// Of the circle crossings, returns the one compareNearPoint picks as nearest to pp.
        /// </summary>
        public ClsXYZ crslr(ClsArc obj, ClsXYZ pp)
        {
            ClsCrossPoints CCross;
            CCross = crslr(obj);
            ClsXYZ rr = CCross.compareNearPoint(pp);
            return rr;
        }
        /// <summary>
        /// Infinite line against circle. When the centre's distance equals rr within EPSS the
        /// tangent point comes from crslrTangent. Otherwise the points are moved so the centre is
        /// the origin, the crossing is solved there and the results are moved back. Example:
        /// Cp=(0,0), rr=5, line x=3 gives y² = (5+3)(5−3) = 16, so cf=2 with (3,4) and (3,−4).
        /// </summary>
        public ClsCrossPoints crslr(ClsXYZ Cp, double rr)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            ClsCrossPoints CCross2 = new ClsCrossPoints();
            CCross.Init();
            CCross2.Init();
            double r1 = DistanceLP(Cp);
            if (Math.Abs(r1 - rr) < ClsCrossPoints.EPSS)
            {
                CCross2 = crslrTangent(Cp, rr);
            }
            else
            {
                ClsXYZ sp = new ClsXYZ();
                ClsXYZ ep = new ClsXYZ();
                sp.Set(Sp);
                ep.Set(Ep);
                sp.x = Sp.x - Cp.x;
                sp.y = Sp.y - Cp.y;
                ep.x = Ep.x - Cp.x;
                ep.y = Ep.y - Cp.y;
                double dx = ep.x - sp.x;
                double dy = ep.y - sp.y;
                if (Math.Abs(dx) < ClsCrossPoints.EPS5)
                {
                    CCross.pa.x = CCross.pb.x = sp.x;
                    // (rr + x)(rr − x) is rr² − x², the y² of the crossing on a vertical line.
                    CCross.pa.y = (rr + sp.x) * (rr - sp.x);
                    // Values of y² above EPS5 give two points. Values down to −0.0023 are still
                    // treated as touching, giving one point at local y 0. Anything lower means the
                    // line misses the circle.
                    if (CCross.pa.y > ClsCrossPoints.EPS5)
                    {
                        CCross.cf = 2;
                        if (CCross.pa.y > ClsCrossPoints.EPSS)
                            CCross.pa.y = Math.Sqrt(CCross.pa.y);
                        CCross.pb.y = -CCross.pa.y;
                    }
                    else if (CCross.pa.y < -0.0023)
                    {
                        CCross.cf = 0;
                    }
                    else
                    {
                        CCross.cf = 1;
                        CCross.pa.y = CCross.pb.y = 0.0;
                    }
                    CCross2.Set(CCross);
                }
                else
                {
                    if (Math.Abs(dx) > Math.Abs(dy))
                    {
                        dy /= dx;
                        dx = -dy * sp.x + sp.y;
                        // With y = m·x + c (dy now holds m and dx holds c), substituting into x² +
                        // y² = rr² gives (m²+1)x² + 2mc·x + (c² − rr²) = 0. These three
                        // coefficients are passed to getkon, and y is computed from each x found.
                        CCross.getkon((dy * dy + 1), 2.0 * dx * dy, (dx + rr) * (dx - rr));
                        if (CCross.cf > 0)
                        {
                            CCross2.cf = CCross.cf;
                            CCross2.pa.x = CCross.pa.x;
                            CCross2.pb.x = CCross.pb.x;
                            CCross2.pa.y = CCross.pa.x * dy + dx;
                            CCross2.pb.y = CCross.pb.x * dy + dx;
                        }
                    }
                    else
                    {
                        // For steeper lines the roles are exchanged: x = m·y + c, and the roots
                        // getkon returns in pa.x and pb.x are y values, hence their assignment to
                        // pa.y and pb.y.
                        dx /= dy;
                        dy = -dx * sp.y + sp.x;
                        CCross.getkon((dx * dx + 1), 2 * dx * dy, (dy + rr) * (dy - rr));
                        if (CCross.cf > 0)
                        {
                            CCross2.cf = CCross.cf;
                            CCross2.pa.y = CCross.pa.x;
                            CCross2.pb.y = CCross.pb.x;
                            CCross2.pa.x = CCross.pa.x * dx + dy;
                            CCross2.pb.x = CCross.pb.x * dx + dy;
                        }
                    }
                }
                // Shifts the results back from centre-relative coordinates and gives them this
                // line's Sp.z. The tangent branch skips this because crsll already works in world
                // coordinates.
                CCross2.pa.x += Cp.x;
                CCross2.pa.y += Cp.y;
                CCross2.pb.x += Cp.x;
                CCross2.pb.y += Cp.y;
                CCross2.pa.z = Sp.z;
                CCross2.pb.z = Sp.z;
            }

            return CCross2;
        }
        /// <summary>
        /// Builds a line through the circle centre perpendicular to this one (3·rr long, though
        /// crsll treats both lines as infinite) and intersects the two. The result, cf 1 in pa, is
        /// the foot of the perpendicular from the centre, which is the touching point.
        /// </summary>
        public ClsCrossPoints crslrTangent(ClsXYZ Cp, double rr)
        {
            ClsLine Line = new ClsLine();
            double th = Angle();
            th += Math.PI / 2.0;
            Line.Sp.Set(Cp.polarToRect(rr * 1.5, th));
            Line.Ep.Set(Cp.polarToRect(rr * 1.5, (th + Math.PI)));
            ClsCrossPoints CCross;
            CCross = crsll(Line);
            return CCross;
        }
        /// <summary>
        /// Arc 上にあればflag
        /// </summary>
        public ClsCrossPoints GetRLOnLine(ClsArc Arc)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            CCross = crslr(Arc);
            if (CCross.cf == 2)
            {
                int i = 0;
                if (chkOnline(CCross.pb) == 0)
                    i = 1;
                if (i == 1) CCross.cf--;
            }
            if (CCross.cf > 0)
            {
                int i = 0;
                if (chkOnline(CCross.pa) == 0)
                    i = 1;
                if (i == 1)
                {
                    CCross.cf--;
                    if (CCross.cf == 1)
                        CCross.pa.Set(CCross.pb);
                }
            }
            return CCross;
        }
        /// <summary>
        /// Pairs each candidate point with its distance from Sp, sorts them by increasing distance,
        /// and asks getTrimPoint for the two candidates that bracket pt's distance from Sp. The
        /// ArrayList passed in is not changed, because sorting consumes only the copy made by
        /// getDistance.
        /// </summary>
        public ClsCrossPoints getCrossPoint(ClsXYZ pt, ArrayList pp)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            /// pp距離の遠いもの順に並んだ座標群
            if (pp.Count > 0)
            {
                ArrayList p1 = new ArrayList();
                p1 = getDistance(pp);
                ArrayList p2 = new ArrayList();
                p2 = vectorXYZLSort(p1);
                ClsXYZL sl = new ClsXYZL();
                double ll = pt.Distance3D(Sp);
                CCross = getTrimPoint(p2, ll);
            }
            return CCross;
        }
        /// <summary>
        /// Changes this line. For each line or arc in vecTmp, the crossings of this infinite line
        /// with it are collected when that figure's own chkOnline accepts them; this segment's
        /// extent is not checked. Other figure types are skipped. The crossing nearest pt then
        /// replaces, by coordinate copy, the endpoint of this line nearest pt.
        /// </summary>
        public ClsLine getCrossPoint(ClsFigList vecTmp, ClsXYZ pt)
        {
            ArrayList h = new ArrayList();
            int i;
            for (i = 0; i < vecTmp.Count; i++)
            {
                object t1 = vecTmp[i];
                if (t1.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine o = (ClsLine)t1;
                    ClsCrossPoints CCross = crsll(o);
                    if (CCross.cf > 0)
                    {
                        int fg = o.chkOnline(CCross.pa);
                        if (fg > 0)
                        {
                            h.Add(CCross.pa);
                        }
                    }
                }
                else if (t1.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc o = (ClsArc)t1;
                    ClsCrossPoints CCross = crslr(o);
                    if (CCross.cf > 0)
                    {
                        int fg = o.chkOnline(CCross.pa);
                        if (fg > 0)
                        {
                            h.Add(CCross.pa);
                        }
                        if (CCross.cf > 1)
                        {
                            fg = o.chkOnline(CCross.pb);
                            if (fg > 0)
                            {
                                h.Add(CCross.pb);
                            }
                        }
                    }
                }
            }
            ClsXYZ ep = new ClsXYZ();
            // With no crossings found ep stays pt, so the nearest endpoint is moved to pt itself.
            ep = pt;
            if (h.Count > 0)
            {
                ep = (ClsXYZ)h[0];
                double ll = pt.Distance3D(ep);
                for (i = 1; i < h.Count; i++)
                {
                    ClsXYZ ep1 = (ClsXYZ)h[i];
                    double ll1 = pt.Distance3D(ep1);
                    if (ll > ll1)
                    {
                        ll = ll1;
                        ep = ep1;
                    }
                }
            }
            int id = whichNearEdge(pt);
            if (id == 0)
                Sp.Set(ep);
            else
                Ep.Set(ep);
            return this;
        }
        public void dswap(double pa, double pb)
        {
            double tempa = pa;
            pa = pb;
            pb = tempa;
        }
        /// <summary>
        /// Midpoint averaged in all three coordinates.
        /// </summary>
        public ClsXYZ getMiddlePoint()
        {
            ClsXYZ pp = new ClsXYZ();
            pp.x = (Sp.x + Ep.x) / 2.0;
            pp.y = (Sp.y + Ep.y) / 2.0;
            pp.z = (Sp.z + Ep.z) / 2.0;
            return pp;
        }
        /// <summary>
        /// Returns pt moved by ll along the line's direction, pointing from the endpoint nearest st
        /// toward the other one. Example: Sp=(0,0,0), Ep=(10,0,0), st near Sp, pt=(2,0,0), ll=3:
        /// the direction is (10,0,0)/10, giving (5,0,0).
        /// </summary>
        public ClsXYZ getLengthPoint(ClsXYZ st, ClsXYZ pt, double ll)
        {
            ClsXYZ rp = new ClsXYZ();
            double L = Sp.Distance3D(Ep);
            ClsXYZ rr = new ClsXYZ();
            int id = whichNearEdge(st);
            if (id == 0)
            {
                rr.Set(Ep);
                rr.minus(Sp);
            }
            else
            {
                rr.Set(Sp);
                rr.minus(Ep);
            }
            rp.x = pt.x + rr.x * ll / L;
            rp.y = pt.y + rr.y * ll / L;
            rp.z = pt.z + rr.z * ll / L;
            return rp;
        }
        /// <summary>
        /// Starts at pp, turns +90° from the direction sp→pp, and probes out by the larger of pp's
        /// distances to the two endpoints. Returns a copy of whichever endpoint is nearer that
        /// probe point. getDirectionPRight does the same with −90°.
        /// </summary>
        public ClsXYZ getDirectionPLeft(ClsXYZ sp, ClsXYZ pp)
        {
            double l1 = Sp.Distance3D(pp);
            double l2 = Ep.Distance3D(pp);
            double r1 = l1;
            if (l1 < l2) r1 = l2;
            double th = sp.aTan3(pp);
            ClsXYZ p2 = new ClsXYZ();
            p2 = pp.polarToRect(r1, th + Math.PI / 2.0);
            l1 = Sp.Distance3D(p2);
            l2 = Ep.Distance3D(p2);
            ClsXYZ p3 = new ClsXYZ();
            if (l1 < l2)
            {
                p3.Set(Sp);
            }
            else
            {
                p3.Set(Ep);
            }
            return p3;
        }
        public ClsXYZ getDirectionPRight(ClsXYZ sp, ClsXYZ pp)
        {
            double l1 = Sp.Distance3D(pp);
            double l2 = Ep.Distance3D(pp);
            double r1 = l1;
            if (l1 < l2) r1 = l2;
            double th = sp.aTan3(pp);
            ClsXYZ p2 = pp.polarToRect(r1, th - Math.PI / 2.0);
            l1 = Sp.Distance3D(p2);
            l2 = Ep.Distance3D(p2);
            ClsXYZ p3 = new ClsXYZ();
            if (l1 < l2)
            {
                p3.Set(Sp);
            }
            else
            {
                p3.Set(Ep);
            }
            return p3;
        }
        /// <summary>
        /// 線分の端点が全て領域内ならば１を返す
        /// </summary>
        public int chkInArea(ClsMaxMin MaxMin)
        {
            int i1 = 0;
            if (Em.ChkDel() == false)
            {
                if (Sp.chkInArea(MaxMin) > 0)
                {
                    if (Ep.chkInArea(MaxMin) > 0)
                        i1 = 1;
                }
            }
            return i1;
        }
        public int chkInArea(ClsXYZ sp, ClsXYZ ep)  /// 角指定
        {
            int i1 = 0;
            if (Em.ChkDel() == false)
            {
                if (Sp.chkInArea(sp, ep) > 0)
                {
                    if (Ep.chkInArea(sp, ep) > 0)
                        i1 = 1;
                }
            }
            return i1;
        }
        /// <summary>
        /// Returns 1 when both endpoints are strictly closer than the arc radius to its centre in
        /// XY. Neither the arc's extent nor the deletion flag is checked.
        /// </summary>
        public int chkInAreaArc(ClsArc Arc)
        {
            int i1 = 0;
            double l1 = Sp.Distance2D(Arc.Cp);
            double l2 = Ep.Distance2D(Arc.Cp);
            if (l1 < Arc.rr && l2 < Arc.rr) i1 = 1;
            return i1;
        }
        /// <summary>
        /// 端点が設定領域かどうか
        /// </summary>
        public int chkInAreaEdge(ClsXYZ sp, ClsXYZ ep)  /// 角指定
        {
            int i1 = 0;
            if (Em.ChkDel() == false)
            {
                if (Sp.chkInArea(sp, ep) > 0) i1++;
                if (Ep.chkInArea(sp, ep) > 0) i1++;
            }
            return i1;
        }
        /// <summary>
        /// Selection sort by increasing l. Each pass moves the smallest remaining item to the
        /// result, and on ties the earliest item. pV is emptied as a side effect. Example: l values
        /// [3, 1, 2] come out as 1, 2, 3.
        /// </summary>
        public ArrayList vectorXYZLSort(ArrayList pV)
        {
            ArrayList Xv = new ArrayList();
            while (pV.Count > 0)
            {
                int nid = 0;
                int k;
                for (k = 1; k < pV.Count; k++)
                {
                    ClsXYZL p1 = new ClsXYZL((ClsXYZL)pV[nid]);
                    ClsXYZL p2 = new ClsXYZL((ClsXYZL)pV[k]);
                    if (p1.l > p2.l) nid = k;
                }
                Xv.Add((ClsXYZL)pV[nid]);
                pV.RemoveAt(nid);
            }
            return Xv;
        }
        /// <summary>
        /// Pairs each point with its 3D distance from Sp, keeping the input order.
        /// </summary>
        public ArrayList getDistance(ArrayList pp)
        {
            ArrayList pv = new ArrayList();
            for (int i = 0; i < pp.Count; i++)
            {
                double ll = Sp.Distance3D((ClsXYZ)pp[i]);
                ClsXYZL sl = new ClsXYZL();
                sl.Set((ClsXYZ)pp[i], ll);
                pv.Add(sl);
            }
            return pv;
        }
        /// <summary>
        /// pW must be sorted by increasing distance, and getCrossPoint only calls this with a
        /// nonempty list. The first entry farther than xx decides the pair: if it is the first
        /// entry the pair is (Sp, that point); if none is farther the pair is (last point, Ep);
        /// otherwise it is (previous point, that point). cf is always 2. Example: distances [2, 5,
        /// 8] give the points at 5 and 8 for xx=6, Sp and the point at 2 for xx=1, and the point at
        /// 8 and Ep for xx=9.
        /// </summary>
        public ClsCrossPoints getTrimPoint(ArrayList pW, double xx)
        {
            int k1 = -1;
            ClsXYZL cl = new ClsXYZL();
            ClsCrossPoints Ps = new ClsCrossPoints();
            for (int i = 0; i < pW.Count; i++)
            {
                cl.Set((ClsXYZL)pW[i]);
                if (xx < cl.l)
                {
                    k1 = i;
                    break;
                }
            }
            if (k1 == 0)
            {
                /// 生成できない
                Ps.cf = 2;
                // Ps.pa and Ps.pb are assigned the line's own endpoint objects here and in the k1
                // == −1 branch, not copies.
                Ps.pa = Sp;
                cl.Set((ClsXYZL)pW[k1]);
                Ps.pb = cl.getXYZ();
            }
            else if (k1 == -1)
            {
                k1 = pW.Count - 1;
                Ps.cf = 2;
                cl = (ClsXYZL)pW[k1];
                Ps.pa = cl.getXYZ();
                Ps.pb = Ep;
            }
            else
            {
                Ps.cf = 2;
                cl = (ClsXYZL)pW[k1 - 1];
                Ps.pa = cl.getXYZ();
                cl = (ClsXYZL)pW[k1];
                Ps.pb = cl.getXYZ();
            }
            return Ps;
        }
        /// <summary>
        /// Returns a new line with default attributes, moved by ll toward pp's side of this line
        /// along the normal through pp's perpendicular foot. z values are kept.
        /// </summary>
        public ClsLine offSet(double ll, ClsXYZ pp)
        {
            ClsLine pL = new ClsLine();
            ClsXYZ pa = new ClsXYZ();
            pa = getVerticalPoint(pp);
            double th = pa.aTan3(pp);
            pL.Sp.x = Sp.x + ll * Math.Cos(th);
            pL.Sp.y = Sp.y + ll * Math.Sin(th);
            pL.Sp.z = Sp.z;
            pL.Ep.x = Ep.x + ll * Math.Cos(th);
            pL.Ep.y = Ep.y + ll * Math.Sin(th);
            pL.Ep.z = Ep.z;
            return pL;
        }
        /// <summary>
        /// Shifts by ll along the +90° normal of Sp→Ep; a negative ll moves to the other side.
        /// Attributes are not copied.
        /// </summary>
        public ClsLine offSet(double ll)
        {
            ClsLine pL = new ClsLine();
            double th = Sp.aTan3(Ep) + Math.PI / 2.0;
            pL.Sp.x = Sp.x + ll * Math.Cos(th);
            pL.Sp.y = Sp.y + ll * Math.Sin(th);
            pL.Sp.z = Sp.z;
            pL.Ep.x = Ep.x + ll * Math.Cos(th);
            pL.Ep.y = Ep.y + ll * Math.Sin(th);
            pL.Ep.z = Ep.z;
            return pL;
        }
        /// <summary>
        /// Builds the extension piece beyond the endpoint nearest pp: it starts at that endpoint pA
        /// and ends ext farther out, away from the other endpoint pB, in XY (Ep.z stays 0 from
        /// Init). Example: Sp=(0,0), Ep=(10,0), pp near Sp, ext=2: ll=2, hh=12, x = (10·2 −
        /// 0·12)/(2 − 12) = −2, so the result is (0,0)-(−2,0).
        /// </summary>
        public ClsLine extLine(double ext, ClsXYZ pp)
        {
            //pp 原点もしくは始点指示点
            ClsLine pL = new ClsLine();
            ClsXYZ pA = new ClsXYZ();
            ClsXYZ pB = new ClsXYZ();
            double ll = ext;
            double hh = ext + Sp.Distance2D(Ep);
            int ed = whichNearEdge(pp);
            if (ed == 0)
            {
                pL.Sp.Set(Sp);
                pA = Sp;
                pB = Ep;
            }
            else if (ed == 1)
            {
                pL.Sp.Set(Ep);
                pA = Ep;
                pB = Sp;
            }
            pL.Ep.x = (pB.x * ll - pA.x * hh) / (ll - hh);
            pL.Ep.y = (pB.y * ll - pA.y * hh) / (ll - hh);
            return pL;
        }
        /// <summary>
        /// Returns 0 when Sp is nearer to pp or the distances are equal, and 1 only when Ep is
        /// strictly nearer.
        /// </summary>
        public int whichNearEdge(ClsXYZ pp)
        {
            int i0 = 0;
            double l1 = Sp.Distance3D(pp);
            double l2 = Ep.Distance3D(pp);
            if (l1 > l2) i0 = 1;
            return i0;
        }
        /// <summary>
        /// Returns the line's own endpoint object, so changing the returned point moves the line.
        /// GetEdgePointOp returns the opposite endpoint the same way.
        /// </summary>
        public ClsXYZ GetEdgePoint(ClsXYZ pp)
        {
            int ed = whichNearEdge(pp);
            ClsXYZ pa = Sp;
            if (ed == 1) pa = Ep;
            return pa;
        }
        /// <summary>
        /// Replaces the endpoint nearest pp with the pp object itself, not a copy.
        /// </summary>
        public ClsLine SetEdgePoint(ClsXYZ pp)
        {
            int ed = whichNearEdge(pp);
            if (ed == 0) Sp = pp;
            if (ed == 1) Ep = pp;
            return this;
        }
        /// <summary>
        /// If Sp matches a point in pList, Sp is kept and Ep becomes pp. Otherwise, if Ep matches,
        /// Ep is kept and Sp becomes pp. Only when neither matches is the endpoint nearest pp
        /// replaced.
        /// </summary>
        public ClsLine SetEdgePoint(ClsXYZ pp, ClsXYZList pList)
        {
            /// pList=  Sp,  Ep
            int ed = pList.ChkSame(Sp);
            if (ed == 1)
            {
                Ep = pp;
                return this;
            }
            ed = pList.ChkSame(Ep);
            if (ed == 1)
            {
                Sp = pp;
                return this;
            }
            ed = whichNearEdge(pp);
            if (ed == 0) Sp = pp;
            if (ed == 1) Ep = pp;
            return this;
        }
        /// <summary>
        /// The endpoint lying on pb within EPSS is kept and the other becomes pp. If neither
        /// coincides with pb, the endpoint nearest pp is replaced.
        /// </summary>
        public ClsLine SetEdgePoint(ClsXYZ pp, ClsXYZ pb)
        {
            double l1 = Sp.Distance3D(pb);
            double l2 = Ep.Distance3D(pb);

            if (l1 < ClsCrossPoints.EPSS)
            {
                Ep = pp;
                return this;
            }
            else if (l2 < ClsCrossPoints.EPSS)
            {
                Sp = pp;
                return this;
            }
            int ed = whichNearEdge(pp);
            if (ed == 0) Sp = pp;
            if (ed == 1) Ep = pp;
            return this;
        }
        /// <summary>
        /// Both endpoints are replaced in either case. The line becomes pA→pB when Sp was on pA
        /// within EPSS, and pB→pA otherwise.
        /// </summary>
        public ClsLine SetEdgePoint2(ClsXYZ pA, ClsXYZ pB)  /// pApB 
        {
            double l1 = Sp.Distance3D(pA);
            double l2 = Sp.Distance3D(pB);
            if (l1 < ClsCrossPoints.EPSS)
            {
                Sp = pA;
                Ep = pB;
            }
            else
            {
                Sp = pB;
                Ep = pA;
            }
            return this;
        }
        public ClsXYZ GetEdgePointOp(ClsXYZ pp)
        {
            int ed = whichNearEdge(pp);
            ClsXYZ pa = Sp;
            if (ed == 0) pa = Ep;
            return pa;
        }

        /// <summary>
        /// Builds a helper segment: op→ps when ll is negative, otherwise from this line's endpoint
        /// nearest ps to op. pp is returned when it lies within |ll| of that helper. Otherwise this
        /// line's endpoint nearest pp is returned. With ll = 0 the distance test l0 &lt; 0 never
        /// passes, so an endpoint is always returned.
        /// </summary>
        public ClsXYZ ChkOvCutPoint(ClsXYZ pp,  /// cp
            ClsXYZ op,  /// node  Line上の交点無
            ClsXYZ ps,  /// 端点指示
            double ll   /// node から指定長
            )
        {
            ClsXYZ pa = GetEdgePoint(ps);
            ClsLine Lin = new ClsLine();
            if (ll < 0.0)
            {
                Lin.Set(op, ps);
            }
            else
            {
                Lin.Set(pa, op);
            }
            ClsXYZ pb = pp;
            int i1 = Lin.chkOnline(pp, Math.Abs(ll));   /// line 上に無ければ
            if (i1 == 0)
            {
                pb = GetEdgePoint(pp);                  /// 端点にする
            }
            return pb;
        }

        /// <summary>
        /// Returns 1 when Sp is the nearer endpoint and within eps, 2 when Ep is (equal distances
        /// go to Ep), and 0 otherwise.
        /// </summary>
        public int searchEdge(ClsXYZ pp, double eps)  /// eps 点比較(inch)
        {
            int ed = 0;
            double l1 = Sp.Distance3D(pp);
            double l2 = Ep.Distance3D(pp);
            if (l1 < l2)
            {
                if (l1 <= eps) ed = 1;
            }
            else
            {
                if (l2 <= eps) ed = 2;
            }
            return ed;
        }
        /// <summary>
        /// pa is the point ll from Sp toward pp. ep is pa moved ll along the Ep→Sp direction. Both
        /// Sp and ep therefore lie ll from pa, and pa, ll and the two points are passed to Arc.Set.
        /// NcRL == 1 puts ep before sp; any other value puts sp first.
        /// </summary>
        public ClsArc GetStartArc(ClsXYZ pp,  /// 起点に行く通過点
            int NcRL, double ll)       /// 方向・手前長さ
        {                           /// pp-Sp-Ep-
            ClsXYZ sp = new ClsXYZ(Sp);
            ClsLine L1 = new ClsLine(pp, sp);
            ClsXYZ pa = L1.getLengthPoint(sp, sp, ll);
            ClsLine L2 = new ClsLine(this);
            ClsXYZ ep = L2.getLengthPoint(Ep, pa, ll);
            ClsArc Arc = new ClsArc();
            if (NcRL == 1)
            {
                Arc.Set(pa, ll, ep, sp);
            }
            else
            {
                Arc.Set(pa, ll, sp, ep);
            }
            return Arc;
        }
        /// <summary>
        /// Builds the same pa, sp and ep as GetStartArc; only the order of sp and ep passed to
        /// Arc.Set for each NcRL value is reversed.
        /// </summary>
        public ClsArc GetEndArc(ClsXYZ pp,   /// Sp-Ep-next
            int NcRL, double ll)
        {
            ClsXYZ sp = new ClsXYZ(Sp);
            ClsLine L1 = new ClsLine(pp, sp);
            ClsXYZ pa = L1.getLengthPoint(sp, sp, ll);
            ClsLine L2 = new ClsLine(this);
            ClsXYZ ep = L2.getLengthPoint(Ep, pa, ll);
            ClsArc Arc = new ClsArc();
            if (NcRL == 1)
            {
                Arc.Set(pa, ll, sp, ep);
            }
            else
            {
                Arc.Set(pa, ll, ep, sp);
            }
            return Arc;
        }
        /// <summary>
        /// Reads the record written by Save. Em comes from the string, the points from field groups
        /// 0 and 1, and Ch and Th from comma positions 11 and 12. Fl is read from position 13 only
        /// when the string has more than 12 commas, so records without that field load with Fl
        /// false.
        /// </summary>
        public ClsLine load(string str)
        {
            Em.Load(str);
            Sp.Load(0, str);
            Ep.Load(1, str);
            Ch = ClsValue.GetDoubleCommaPos(str, 11);
            Th = ClsValue.GetDoubleCommaPos(str, 12);
            Fl = false;
            ArrayList v;
            v = ClsValue.GetCtComma(str);    //カンマ位置の取得
            if (v.Count > 12)
            {
                int sw = ClsValue.GetIntCommaPos(str, 13);
                if (sw > 0) Fl = true;
            }
            return this;
        }
        /// <summary>
        /// True when the endpoints match within EPSS in either order, so a reversed copy counts as
        /// the same line.
        /// </summary>
        public bool IsSame(ClsLine obj)
        {
            bool myFlg = false;
            if (Sp.Distance3D(obj.Sp) < ClsCrossPoints.EPSS)
            {
                if (Ep.Distance3D(obj.Ep) < ClsCrossPoints.EPSS)
                {
                    myFlg = true;
                }
            }
            if (Sp.Distance3D(obj.Ep) < ClsCrossPoints.EPSS)
            {
                if (Ep.Distance3D(obj.Sp) < ClsCrossPoints.EPSS)
                {
                    myFlg = true;
                }
            }
            return myFlg;
        }
        /// <summary>
        /// Same test as IsSame, with an added lengths-equal check within EPSS that must pass before
        /// the endpoints are compared.
        /// </summary>
        public bool IsSameB(ClsLine obj)
        {
            bool myFlg = false;
            double a = Length();
            double b = obj.Length();
            if (Math.Abs(a - b) < ClsCrossPoints.EPSS)
            {
                if (Sp.Distance3D(obj.Sp) < ClsCrossPoints.EPSS)
                {
                    if (Ep.Distance3D(obj.Ep) < ClsCrossPoints.EPSS)
                    {
                        myFlg = true;
                    }
                }
                if (Sp.Distance3D(obj.Ep) < ClsCrossPoints.EPSS)
                {
                    if (Ep.Distance3D(obj.Sp) < ClsCrossPoints.EPSS)
                    {
                        myFlg = true;
                    }
                }
            }
            return myFlg;
        }
        /// <summary>
        /// Circle crossings filtered to this segment, as in GetRLOnLine. A lone point off the
        /// segment gives cf 0. With two points, a rejected pb is replaced by pa and a rejected pa
        /// by pb, lowering cf each time, so a surviving single point is in pa.
        /// </summary>
        public ClsCrossPoints GetCrsOnLine(ClsXYZ pc, double rr)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            CCross = crslr(pc, rr);
            if (CCross.cf == 1)
            {
                int i = chkOnline(CCross.pa);
                if (i == 0) CCross.cf = 0;
            }
            else if (CCross.cf == 2)
            {
                int i = chkOnline(CCross.pb);
                if (i == 0)
                {
                    CCross.cf--;
                    CCross.pb = CCross.pa;
                }
                i = chkOnline(CCross.pa);
                if (i == 0)
                {
                    CCross.cf--;
                    CCross.pa = CCross.pb;
                }
            }
            /// 直線上に２点有れば
            return CCross;
        }
        /// <summary>
        /// Returns ClsPoint items ordered by the distance of their Sp from pp, nearest first; the
        /// cast requires every item to be a ClsPoint. With two or more items Ncp is emptied as the
        /// items move to the new list. With fewer than two, Ncp itself is returned.
        /// </summary>
        public ClsFigList SortPoint(ClsXYZ pp,  /// 指定点
            ClsFigList Ncp)     /// リストデータ
        {
            ClsFigList MyFigList = new ClsFigList();
            ArrayList myAList = new ArrayList();
            int intD2 = Ncp.Count;
            if (intD2 < 2)
            {
                MyFigList = Ncp;
            }
            else
            {
                int imax;
                for (imax = 0; imax < intD2; imax++)
                {
                    ClsPoint p = (ClsPoint)Ncp[imax];
                    double ll = pp.Distance3D(p.Sp);
                    myAList.Add(ll);
                }
                do
                {
                    intD2 = Ncp.Count;
                    int imin = 0;
                    double mmin = (double)myAList[0];
                    for (imax = 1; imax < intD2; imax++)
                    {
                        double mm = (double)myAList[imax];
                        if (mmin > mm)
                        {
                            imin = imax;
                            mmin = mm;
                        }
                    }
                    ClsPoint p = (ClsPoint)Ncp[imin];

                    MyFigList.Add(p);
                    Ncp.RemoveAt(imin);
                    myAList.RemoveAt(imin);
                }
                while (Ncp.Count > 0);
            }
            return MyFigList;
        }
        /// <summary>
        /// Splits Sp→Ep into ct equal steps of (Ep − Sp)/ct and returns the ct − 1 interior points
        /// as "G01," records, without either endpoint. Example: Sp=(0,0,0), Ep=(9,0,0), ct=3 gives
        /// points at x=3 and x=6; ct=1 gives an empty list.
        /// </summary>
        public ArrayList GetTaperDataG01(int ct)
        {
            ArrayList p = new ArrayList();
            ClsXYZ pa = new ClsXYZ();       //変位分
            pa.Set(Ep);
            pa.minus(Sp);
            pa = pa.Divide(ct);
            ClsXYZ pb = new ClsXYZ();
            pb.Set(Sp);
            for (int i = 1; i < ct; i++)
            {
                pb.plus(pa);
                p.Add("G01," + pb.toString());
            }
            return p;
        }
        /// <summary>
        /// 文字列を読み込みClsLineに変換
        /// </summary>
        public ClsLine GetTmpData(ClsXYZ ps, string str)
        {
            if (str.StartsWith("G01") == true)
            {
                Ep.Load(0, str);
                Sp.Set(ps);
            }
            else
            {
                return null;
            }
            return this;
        }
        /// <summary>
        /// Sp->Ep　の角度を求める
        /// </summary>
        public double Angle()
        {
            double x = Sp.aTan3(Ep);
            return x;
        }
        /// <summary>
        /// Acute angle between the two line directions in radians, 0 to π/2, ignoring which way
        /// either line runs. Example: directions of 10° and 170° differ by 160°, which is above
        /// 90°, so the result is 20°.
        /// </summary>
        public double Angle(ClsLine obj)
        {
            double x = Angle();
            double y = obj.Angle();
            x = x - y;
            x = Math.Abs(x) % Math.PI;
            if (x > Math.PI / 2.0) x = Math.Abs(Math.PI - x);
            return x;

        }
        /// <summary>
        /// Same folding to an acute angle, against a given direction th2 instead of another line.
        /// </summary>
        public double Angle(double th2)
        {
            double x = Angle();
            x = x - th2;
            x = Math.Abs(x) % Math.PI;
            if (x > Math.PI / 2.0) x = Math.Abs(Math.PI - x);
            return x;
        }
        /// <summary>
        /// objをクローンする
        /// </summary>
        public object MirrorCopy(object obj)
        {
            object obj1 = new object();
            if (obj.GetType().ToString() == ClsFigType.strClsPoint)
            {
                ClsPoint work = (ClsPoint)obj;
                ClsPoint t1 = new ClsPoint();
                t1.Set(work);
                ClsXYZ nn = getVerticalPoint(work.Sp);
                t1.Sp = nn.GetMirror(work.Sp);
                obj1 = t1;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine work = (ClsLine)obj;
                ClsLine t1 = new ClsLine();
                t1.Set(work);
                ClsXYZ nn = getVerticalPoint(work.Sp);
                t1.Sp = nn.GetMirror(work.Sp);
                nn = getVerticalPoint(work.Ep);
                t1.Ep = nn.GetMirror(work.Ep);
                obj1 = t1;
            }
            else if (obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc work = (ClsArc)obj;
                ClsArc t1 = new ClsArc();
                t1.Set(work);
                ClsXYZ nn = getVerticalPoint(work.Cp);
                t1.Cp = nn.GetMirror(work.Cp);
                nn = getVerticalPoint(work.Sp);
                t1.Ep = nn.GetMirror(work.Sp);
                nn = getVerticalPoint(work.Ep);
                t1.Sp = nn.GetMirror(work.Ep);
                obj1 = t1;
            }

            return obj1;
        }
        /// <summary>
        /// pa is the endpoint farther from MjPoint. If it is at least Nokosi away, the line is
        /// crossed with a circle of radius Nokosi around MjPoint. The result's pa becomes the
        /// crossing nearest that far endpoint and pb the other one. Otherwise the empty constructed
        /// result is returned.
        /// </summary>
        public ClsCrossPoints GetMicroJointPoint(ClsXYZ MjPoint, double Nokosi)
        {
            ClsCrossPoints CCross = new ClsCrossPoints();
            ClsXYZ pa = GetEdgePointOp(MjPoint);
            if (pa.Distance2D(MjPoint) >= Nokosi)
            {
                CCross = crslr(MjPoint, Nokosi);
                ClsXYZ pb = CCross.compareNearPoint(pa);
                ClsXYZ pc = new ClsXYZ();
                pc = CCross.pa;
                // An exact 0.0 distance tells which of the two crossings compareNearPoint picked,
                // so the other one goes into pc.
                if (pb.Distance3D(CCross.pa) == 0.0)
                {
                    pc = CCross.pb;
                }
                else
                {
                    pc = CCross.pa;
                }
                CCross.pa = pb;
                CCross.pb = pc;
            }
            return CCross;
        }
        /// <summary>
        /// A negative lay matches every layer; otherwise the element's layer must be equal to lay.
        /// </summary>
        public bool ChkLayer(int lay)
        {
            bool flg = false;
            if (lay < 0)
            {
                flg = true;
            }
            else
            {
                if (Em.Layer == lay) flg = true;
            }
            return flg;
        }
        /// <summary>
        /// Removes the stretch between cq.pa (toward Sp) and cq.pb (toward Ep), and each piece
        /// copies Em. If pa is on Sp only pb→Ep remains, and nothing remains when pb is also on Ep.
        /// If pb is on Ep only Sp→pa remains. Otherwise both pieces are returned in the order
        /// pb→Ep, then Sp→pa. Example: (0,0)-(10,0) with pa=(3,0) and pb=(6,0) gives [(6,0)-(10,0),
        /// (0,0)-(3,0)].
        /// </summary>
        public ArrayList GetTrim(ClsCrossPoints cq)
        {
            ArrayList pa = new ArrayList();
            double ll1 = Sp.Distance3D(cq.pa);
            double ll2 = Ep.Distance3D(cq.pb);
            if (ll1 < ClsCrossPoints.EPSS)
            {
                if (ll2 >= ClsCrossPoints.EPSS)
                {
                    ClsLine p1 = new ClsLine();
                    p1.Em.Set(Em);
                    p1.Set(cq.pb, Ep);
                    pa.Add(p1);
                }
            }
            else if (ll2 < ClsCrossPoints.EPSS)
            {
                ClsLine p1 = new ClsLine();
                p1.Em.Set(Em);
                p1.Set(Sp, cq.pa);
                pa.Add(p1);
            }
            else
            {
                ClsLine p1 = new ClsLine();
                p1.Em.Set(Em);
                p1.Set(cq.pb, Ep);
                pa.Add(p1);
                ClsLine p2 = new ClsLine();
                p2.Em.Set(Em);
                p2.Set(Sp, cq.pa);
                pa.Add(p2);
            }
            return pa;
        }
        /// <summary>
        /// Returns a copy with default attributes in which the endpoint nearer pp is replaced by pp
        /// when pp lies beyond it, that is, when pp is farther from the other endpoint than the
        /// line is long. Example with (0,0)-(10,0): pp=(−5,0) gives (−5,0)-(10,0), pp=(15,0) gives
        /// (0,0)-(15,0), and pp=(5,3) leaves the line unchanged.
        /// </summary>
        public ClsLine GetLongerLine(ClsXYZ pp)
        {
            ClsLine pa = new ClsLine();
            pa.Sp.Set(Sp);
            pa.Ep.Set(Ep);

            double ll1 = Sp.Distance2D(Ep);
            double ll2 = Sp.Distance2D(pp);
            double ll3 = Ep.Distance2D(pp);
            if (ll1 < ll2)
            {
                if (ll2 < ll3)
                {
                    pa.Sp.Set(pp);
                }
                else
                {
                    pa.Ep.Set(pp);
                }
            }
            else
            {
                if (ll1 < ll3)
                {
                    pa.Sp.Set(pp);
                }
            }
            return pa;
        }
        public double Length()
        {
            double rr = Sp.Distance3D(Ep);
            return rr;
        }
        /// <summary>
        /// Copy of this line with both endpoints passed through the given transform.
        /// </summary>
        public ClsLine Affine(ClsAffine Affine)
        {
            ClsLine work = new ClsLine();
            work.Set(this);
            work.Sp.Set(Affine.Cvt(Sp));
            work.Ep.Set(Affine.Cvt(Ep));
            return work;
        }
        /// <summary>
        /// Emits DXF group-code and value pairs for a LINE entity: 8 layer, 6 line type, 62 colour,
        /// 10/20/30 start and 11/21/31 end. The layer name is "_0-N_N", so layer 3 becomes
        /// "_0-3_3".
        /// </summary>
        public ArrayList DxfOut()
        {
            ClsDXF Dxf = new ClsDXF();
            System.Collections.ArrayList t1 = new System.Collections.ArrayList();
            string dat;
            t1.Add("  0");        // 0
            t1.Add("LINE");       //LINE
            t1.Add("  8");        // 0
            dat = "_0-" + Em.Layer + "_" + Em.Layer;
            t1.Add(dat);            ///Layer
            t1.Add("  6");         /// line 種 
            dat = Dxf.DxfLT.GetDxfLineType(Em.LineType);  ///線種
            t1.Add(dat);              /// 線種

            t1.Add(" 62");         // 色

            dat = Dxf.DxfLC.GetDxfLineColor(Em.FigColor).ToString();
            // A mapped colour of 0 is written as 7 instead.
            if (int.Parse(dat) == 0)
            {
                t1.Add("   7");
            }
            else
            {
                t1.Add(dat);   /// 色 データの線色を使う
            }
            t1.Add(" 10");
            t1.Add(Sp.x.ToString());
            t1.Add(" 20");
            t1.Add(Sp.y.ToString());
            t1.Add(" 30");
            t1.Add(Sp.z.ToString());
            t1.Add(" 11");
            t1.Add(Ep.x.ToString());
            t1.Add(" 21");
            t1.Add(Ep.y.ToString());
            t1.Add(" 31");
            t1.Add(Ep.z.ToString());
            return t1;
        }
        /// <summary>
        /// Returns a copy in which the endpoint lying on CrossP within EPSS is replaced by pp. When
        /// neither endpoint lies on CrossP, Sp is replaced if it is closer to CrossP than to pp,
        /// and Ep otherwise.
        /// </summary>
        public ClsLine GetCornerA(ClsXYZ CrossP,
            ClsXYZ pp)  /// 斜め部分 
        {
            ClsLine Lin = new ClsLine();
            Lin.Set(this);
            if (Lin.Sp.Distance3D(CrossP) < ClsCrossPoints.EPSS)
            {         /// 始点が等しいならば、
                Lin.Sp.Set(pp);
            }
            else if (Lin.Ep.Distance3D(CrossP) < ClsCrossPoints.EPSS)
            {           /// 終点が等しいならば、
                Lin.Ep.Set(pp);
            }
            else
            {
                double l1 = Lin.Sp.Distance3D(CrossP);
                double l2 = Lin.Sp.Distance3D(pp);
                if (l1 < l2)
                {
                    Lin.Sp.Set(pp);
                }
                else
                {
                    Lin.Ep.Set(pp);
                }
            }
            return Lin;
        }
        /// <summary>
        /// Z軸で回転させる
        /// </summary>
        public ClsLine GetCAxisCvt(double cAng)
        {
            ClsAffine CAffine = new ClsAffine();
            CAffine.SetRotateZ(cAng * Math.PI / 180.0);
            ClsXYZ pSp = Sp.Affine(CAffine);
            ClsXYZ pEp = Ep.Affine(CAffine);
            ClsLine Lin1 = new ClsLine();
            Lin1.Set(this);
            Lin1.Set(pSp, pEp);
            return Lin1;
        }
        /// <summary>
        /// Rotates Sp by pAng and Ep by cAng, each in degrees about the Z axis, so the two ends can
        /// turn by different amounts.
        /// </summary>
        public ClsLine GetCAxisCvt(double pAng, double cAng)
        {
            ClsAffine CAffine = new ClsAffine();
            CAffine.SetRotateZ(pAng * Math.PI / 180.0);
            ClsXYZ pSp = Sp.Affine(CAffine);
            ClsAffine CAffine2 = new ClsAffine();
            CAffine2.SetRotateZ(cAng * Math.PI / 180.0);
            ClsXYZ pEp = Ep.Affine(CAffine2);
            ClsLine Lin1 = new ClsLine();
            Lin1.Set(this);
            Lin1.Set(pSp, pEp);
            return Lin1;
        }
        // To calculate the entry and exit moving point of corners.
        public ClsLine GetAngSunpoLine(ClsXYZ pp, double skima)
        {
            double l1 = Length();
            double l2 = Sp.Distance3D(pp);
            ClsLine Lin = new ClsLine();
            Lin.Set(this);
            if (l1 < l2)
            {
                //pp が端点であった場合
                Lin.Set(Ep, pp);
                double th = Angle();
                ClsXYZ pa = Ep.polarToRect(skima, th);
                Lin.Sp.Set(pa);
                pa = pp.polarToRect(skima, th);
                Lin.Ep.Set(pa);
            }
            else
            {
                //pp が端点でなかった場合
                Lin.Set(Ep, Ep);
            }
            return Lin;
        }
        /// <summary>
        /// Shifts a copy by ll along the direction Angle() + SwRL × 90°, so SwRL 1 and −1 pick the
        /// two normals and 0 slides along the line.
        /// </summary>
        public ClsLine Offset(int SwRL,     /// R13
            double ll)      /// メモリを切る距離
        {
            double th = Angle() + (0.5 * SwRL * Math.PI);
            ClsLine Lin = new ClsLine();
            Lin.Set(this);
            ClsXYZ pp = Sp.polarToRect(ll, th);
            ClsXYZ qq = Ep.polarToRect(ll, th);
            Lin.Set(pp, qq);
            return Lin;
        }
        /// <summary>
        /// Returns two connector segments, Sp to its offset image and then Ep to its offset image,
        /// each carrying this line's attributes.
        /// </summary>
        public ArrayList OffsetDirectLines(int SwRL,
            double ll)
        {
            ClsLine L1 = this.Offset(SwRL, ll);
            ClsLine La = new ClsLine();
            La.Set(this);
            La.Set(Sp, L1.Sp);
            ClsLine Lb = new ClsLine();
            Lb.Set(this);
            Lb.Set(Ep, L1.Ep);

            ArrayList p1 = new ArrayList();
            p1.Add(La);
            p1.Add(Lb);
            return p1;
        }
        /// <summary>
        /// SwSE 1 returns the Ep-side connector; any other value returns the Sp-side one.
        /// </summary>
        public ClsLine OffsetDirectLine(int SwSE,  /// 開始終了
            int SwRL,
            double ll)
        {
            ArrayList p = OffsetDirectLines(SwRL, ll);
            ClsLine Lin = new ClsLine();
            Lin = (ClsLine)p[0];
            if (SwSE == 1) Lin = (ClsLine)p[1];
            return Lin;
        }
        /// <summary>
        /// Returns a copy running from Sp to the intersection with objA or objB that is nearest Sp
        /// in XY. A point is accepted only if it is closer than four times the line's length.
        /// Because cross works on infinite lines the point may lie on either side of Sp. With
        /// nothing accepted, the copy is returned unchanged.
        /// </summary>
        public ClsLine OffsetMiddleLine(object objA, object objB)  /// 交点(出来れば中心線に対して)
        {
            ClsLine Lin = new ClsLine();
            Lin.Set(this);
            double ll = Length() * 4.0;

            ClsCrossPoints CCross = new ClsCrossPoints();
            CCross = cross(objA);
            if (CCross.cf > 0)
            {
                double l1 = Sp.Distance2D(CCross.pa);
                if (l1 < ll)
                {
                    Lin.Ep.Set(CCross.pa);
                    ll = l1;
                }
                if (CCross.cf > 1)
                {
                    l1 = Sp.Distance2D(CCross.pb);
                    if (l1 < ll)
                    {
                        Lin.Ep.Set(CCross.pb);
                        ll = l1;
                    }
                }
            }
            CCross = new ClsCrossPoints();
            CCross = cross(objB);
            if (CCross.cf > 0)
            {
                double l1 = Sp.Distance2D(CCross.pa);
                if (l1 < ll)
                {
                    Lin.Ep.Set(CCross.pa);
                    ll = l1;
                }
                if (CCross.cf > 1)
                {
                    l1 = Sp.Distance2D(CCross.pb);
                    if (l1 < ll)
                    {
                        Lin.Ep.Set(CCross.pb);
                        ll = l1;
                    }
                }
            }
            return Lin;
        }
        /// <summary>
        /// Clsの最大値、最小値
        /// </summary>
        public ClsMaxMin GetMaxMin()
        {
            if (Em.Del == 0)
            {
                ClsMaxMin v = new ClsMaxMin();
                v.SetMax(Sp);
                v.SetMin(Sp);
                v.ChkMaxMin(Ep);
                return v;
            }
            else return null;
        }
        /// <summary>
        /// 始点・終点と色を設定する
        /// </summary>
        public void Set(ClsXYZ p1, ClsXYZ p2, int col)
        {
            Sp = p1;
            Ep = p2;
            Em.FigColor = col;
        }
        /// <summary>
        /// リスト化
        /// </summary>
        public ClsXYZList GetPointList(int ct)
        {
            double ll = Sp.Distance3D(Ep) / ct;
            ClsXYZ p1 = new ClsXYZ();
            p1 = Sp.GetVector(Ep);
            ClsXYZList plst = new ClsXYZList();
            plst.Add(Sp);
            for (int i = 1; i < ct - 1; i++)
            {
                ClsXYZ p2 = new ClsXYZ();
                p2 = Sp.Vector(p1, i * ll);
                plst.Add(p2);
            }
            plst.Add(Ep);
            return plst;
        }
        /// <summary>
        /// z 高さ座標から座標を抽出する
        /// </summary>
        public ClsXYZ GetPosZ(double zz)
        {
            ClsXYZ spr = new ClsXYZ(Sp);  ///小
            ClsXYZ epr = new ClsXYZ(Ep);  ///大
            if (spr.z > epr.z)
            {
                spr.Set(Ep);
                epr.Set(Sp);
            }
            if (spr.z <= zz && zz <= epr.z)
            {
                ClsXYZ rp = new ClsXYZ();
                double kk = (zz - spr.z) / (epr.z - spr.z);
                rp.x = spr.x + kk * (epr.x - spr.x);
                rp.y = spr.y + kk * (epr.y - spr.y);
                rp.z = zz;
                return rp;
            }
            else return null;
        }
        /// <summary>
        /// Same interpolation but also outside the z range. Returns null only for a line of
        /// constant z. Example: the same line with zz=20 gives kk=2 and the point (20,40,20).
        /// </summary>
        public ClsXYZ GetPosZ2(double zz)
        {
            ClsXYZ spr = new ClsXYZ(Sp);  ///小
            ClsXYZ epr = new ClsXYZ(Ep);  ///大
            if (spr.z > epr.z)
            {
                spr.Set(Ep);
                epr.Set(Sp);
            }
            if (spr.z == epr.z)
            {
                return null;
            }
            else
            {
                ClsXYZ rp = new ClsXYZ();
                double kk = (zz - spr.z) / (epr.z - spr.z);
                rp.x = spr.x + kk * (epr.x - spr.x);
                rp.y = spr.y + kk * (epr.y - spr.y);
                rp.z = zz;
                return rp;

            }
        }
        /// <summary>
        /// Returns a copy whose endpoints are replaced by converted new points; the line itself is
        /// unchanged. mmToMeter works the same way.
        /// </summary>
        public ClsLine meterToMM()
        {
            ClsLine rrL = new ClsLine(this);
            rrL.Sp = Sp.meterToMM();
            rrL.Ep = Ep.meterToMM();
            return rrL;
        }
        public ClsLine mmToMeter()
        {
            ClsLine rrL = new ClsLine(this);
            rrL.Sp = Sp.mmToMeter();
            rrL.Ep = Ep.mmToMeter();
            return rrL;
        }
        /// <summary>
        /// Returns 1 when pp matches Sp, 2 when it matches only Ep, and 0 otherwise; Sp is tested
        /// first.
        /// </summary>
        public int ChkEdgePoint(ClsXYZ pp)
        {
            int rr = 0;
            if (Sp.IsSame(pp))
            {
                rr = 1;
            }
            else if (Ep.IsSame(pp))
            {
                rr = 2;
            }
            return rr;
        }
        public ClsLine ExchangeSE()
        {
            ClsLine rr = new ClsLine();
            rr.Set(this);
            rr.Set(Ep, Sp);
            return rr;
        }
        /// <summary>
        /// When this line's Sp coincides with either end of nLine, returns a reversed copy so the
        /// shared point becomes the copy's end. In every other case, including lines that do not
        /// touch at all, the copy keeps its direction.
        /// </summary>
        public ClsLine ChkStartPoint(ClsLine nLine)   ///  nLine開始点を現在Line の始点付近に調整
        {
            ClsLine rr = new ClsLine();
            rr.Set(this);
            int i1 = 0;
            if (Sp.IsSame(nLine.Sp))
            {
                i1 = 1;
            }
            else if (Sp.IsSame(nLine.Ep))
            {
                i1 = 1;
            }
            else if (Ep.IsSame(nLine.Sp))
            {
                i1 = 2;
            }
            else if (Ep.IsSame(nLine.Ep))
            {
                i1 = 2;
            }

            if (i1 == 1)   //// Sp側がつながっている
            {
                rr.Set(Ep, Sp);
            }
            else //// Ep 側が つながっている
            {
            }
            return rr;
        }
        /// <summary>
        /// Moves from Sp by pp's perpendicular distance to the line, along whichever normal lands
        /// nearer pp. GetVerticalEpPoint does the same from Ep.
        /// </summary>
        public ClsXYZ GetVerticalSpPoint(ClsXYZ pp)
        {
            double th = Sp.aTan3(Ep);
            double ll = DistanceLP(pp);
            ClsXYZ rr = Sp.polarToRect(ll, th + Math.PI / 2.0);
            ClsXYZ rr1 = Sp.polarToRect(ll, th - Math.PI / 2.0);
            double ll1 = rr.Distance3D(pp);
            double ll2 = rr1.Distance3D(pp);
            if (ll1 > ll2)
            {
                rr = rr1;
            }
            return rr;
        }
        public ClsXYZ GetVerticalEpPoint(ClsXYZ pp)
        {
            double th = Sp.aTan3(Ep);
            double ll = DistanceLP(pp);
            ClsXYZ rr = Ep.polarToRect(ll, th + Math.PI / 2.0);
            ClsXYZ rr1 = Ep.polarToRect(ll, th - Math.PI / 2.0);
            double ll1 = rr.Distance3D(pp);
            double ll2 = rr1.Distance3D(pp);
            if (ll1 > ll2)
            {
                rr = rr1;
            }
            return rr;
        }
        public ClsXYZ GetVector()
        {
            ClsXYZ rr = Sp.GetVector(Ep);
            return rr;
        }
        /// <summary>
        /// Produces "PA;PU&lt;sx&gt;,&lt;sy&gt;,PD&lt;ex&gt;,&lt;ey&gt;;" plus a newline, with the
        /// endpoints scaled by Scl and shifted by org, three decimals each.
        /// </summary>
        public string Hpgl2(double Scl,ClsXYZ org)
        {
            ClsXYZ sp = new ClsXYZ();
            ClsXYZ ep = new ClsXYZ();
            sp = Sp * Scl;
            ep = Ep * Scl;
            sp += org;
            ep += org;
            string rt = "PA;PU" + sp.x.ToString("0.000")+ ","+ sp.y.ToString("0.000") + ",";
            rt += "PD" + ep.x.ToString("0.000") + ",";
            rt += ep.y.ToString("0.000") +";\n";
            return rt;
        }
        /// <summary>
        /// Intersects the infinite line with a horizontal line at y = Yh, built from this line's
        /// end x values, and returns crsll's pa without checking its cf.
        /// </summary>
        public ClsXYZ CrossY(double Yh)
        {
            ClsXYZ pa = new ClsXYZ(Sp);
            ClsXYZ pb = new ClsXYZ(Ep);
            pa.y = Yh;
            pb.y = Yh;
            ClsLine Lin = new ClsLine(pa, pb);
            ClsCrossPoints Cross = crsll(Lin);
            return Cross.pa;
        }
        /// <summary>
        /// Snap candidates: Sp, then Ep and the midpoint added through AddChk.
        /// </summary>
        public ClsXYZList GetPoints(ClsXYZ pp)
        {
            ClsXYZ mm =getMiddlePoint();
            ClsXYZList plist= new ClsXYZList();
            plist.Add(Sp);
            plist.AddChk(Ep);
            plist.AddChk(mm);
            return plist;
        }
        /// <summary>
        /// Returns a copy of the snap candidate (end or midpoint) nearest pp. On ties the earlier
        /// candidate wins, Sp first.
        /// </summary>
        public ClsXYZ GetNearPoint(ClsXYZ pp)
        {
            ClsXYZList plist = GetPoints(pp);
            int imax = plist.Count;
            ClsXYZ pans = new ClsXYZ();
            pans.Set((ClsXYZ)plist[0]);
            double ll = pans.Distance3D(pp);
            for (int i = 1; i < imax; i++)
            {
                ClsXYZ p1 = (ClsXYZ)plist[i];
                double l1 = p1.Distance3D(pp);
                if (ll > l1)
                {
                    pans.Set(p1);
                    ll = l1;
                }
            }
            return pans;
        }
        
        /// <summary>
        /// Direction from pp's perpendicular foot on this line toward pp, that is, the normal
        /// pointing to pp's side.
        /// </summary>
        public double GetVerticalAngle(ClsXYZ pp)
        {
            ClsXYZ pa = getVerticalPoint(pp);
            ClsLine Lin1 = new ClsLine(pa, pp);
            double th = Lin1.Angle();
            return th;
        }

        /// <summary>
        /// Point at distance ll from Op along that normal. The next overload turns the normal
        /// further by ang.
        /// </summary>
        public ClsXYZ GetVerticalPont(ClsXYZ Op, ClsXYZ pp, double ll)
        {
            double th = GetVerticalAngle(pp);
            ClsXYZ pa = Op.polarToRect(ll, th);
            return pa;
        }

        public ClsXYZ GetVerticalPont(ClsXYZ Op, ClsXYZ pp, double ll, double ang)
        {
            double th = GetVerticalAngle(pp);
            ClsXYZ pa = Op.polarToRect(ll, th+ang);
            return pa;
        }
        /// <summary>
        /// Returns the point ll beyond the endpoint nearer pa, continuing outward away from the
        /// other endpoint. On equal distances the point is placed beyond Sp.
        /// </summary>
        public ClsXYZ GetExpandPoint(ClsXYZ pa, double ll)
        {
            double ls = Sp.Distance3D(pa);
            double le = Ep.Distance3D(pa);
            ClsLine Lc = new ClsLine();
            Lc.Set(Sp, Ep);
            ClsXYZ psp = new ClsXYZ();
            psp.Set(Sp);
            if (ls > le)
            {
                psp.Set(Ep);
            }
            else
            {
                Lc.Set(Ep, Sp);
            }
            double th = Lc.Angle();
            ClsXYZ pp = psp.polarToRect(ll, th);

            return pp;
        }
        /// <summary>
        /// Formats Ep, then ia, speed, ib and ic, with widths from ClsFormat.CvtFormat. A nonzero
        /// speed is replaced by 5900 when the element colour is 0; a zero speed stays 0. OrdOutSp
        /// does the same for Sp.
        /// </summary>
        public string OrdOutEp( int ia, int speed, int ib, int ic)
        {
            if (speed != 0)  {
                if (Em.FigColor == 0) speed = 5900;
            }
            string stB = "";
            stB += ClsFormat.CvtFormat(10, Ep.x, "0.0000") + ",";
            stB += ClsFormat.CvtFormat(10, Ep.y, "0.0000") + ",";
            stB += ClsFormat.CvtFormat(10, Ep.z, "0.0000") + ",";
            stB += ClsFormat.CvtFormat(2, ia) + ",";
            stB += ClsFormat.CvtFormat(4, speed) + ",";
            stB += ClsFormat.CvtFormat(2, ib) + ",";
            stB += ClsFormat.CvtFormat(2, ic);
            return stB;
        }
        public string OrdOutSp( int ia, int speed, int ib, int ic)
        {
            if (speed != 0)  {
                if (Em.FigColor == 0) speed = 5900;
            }
            string stB = "";
            stB += ClsFormat.CvtFormat(10, Sp.x, "0.0000") + ",";
            stB += ClsFormat.CvtFormat(10, Sp.y, "0.0000") + ",";
            stB += ClsFormat.CvtFormat(10, Sp.z, "0.0000") + ",";
            stB += ClsFormat.CvtFormat(2, ia) + ",";
            stB += ClsFormat.CvtFormat(4, speed) + ",";
            stB += ClsFormat.CvtFormat(2, ib) + ",";
            stB += ClsFormat.CvtFormat(2, ic);
            return stB;
        }
        /// <summary>
        /// Cuts out the stretch between pa and pb. The one nearer Sp in XY ends the first piece and
        /// the other starts the second; both pieces keep this line's attributes. Example:
        /// (0,0)-(10,0) with pa=(7,0) and pb=(3,0) gives (0,0)-(3,0) and (7,0)-(10,0).
        /// </summary>
        public ClsFigList Divide(ClsXYZ pa, ClsXYZ pb)
        {
            ClsFigList pList = new ClsFigList();
            double da = Sp.Distance2D(pa);
            double db = Sp.Distance2D(pb);
            ClsLine L0 = new ClsLine();
            ClsLine L1 = new ClsLine();
            L0.Set(this);
            L1.Set(this);
            if (da < db)
            {
                L0.Set(Sp, pa);
                L1.Set(pb, Ep);
            }
            else
            {
                L0.Set(Sp, pb);
                L1.Set(pa, Ep);
            }
            pList.Add(L0);
            pList.Add(L1);
            return pList;
        }

        /// <summary>
        /// Builds X and Y words for Ep, or for the move Ep − Sp when ai is 1, with trailing zeros
        /// trimmed. In that incremental mode a zero word ("X0." or "Y0.") is dropped, so a pure Y
        /// move prints only the Y word and no move prints an empty string. GcodeES does the same
        /// for the reverse direction.
        /// </summary>
        public string GcodeSE(int ai, int NcKeta)
        {
            ClsNcStr MyNcStr = new ClsNcStr();
            ClsXYZ p1=Ep;
            if(ai==1)
            {
                p1 = Ep - Sp;
            }
            string xx = "X" + MyNcStr.NcStr(NcKeta, p1.x);
            xx = MyNcStr.TrimRight0(xx);
            if (ai == 1)
            {
                if (xx.Equals("X0.")) xx = "";
            }
            string yy = "Y" + MyNcStr.NcStr(NcKeta, p1.y);
            yy = MyNcStr.TrimRight0(yy);
            if (ai == 1)
            {
                if (yy.Equals("Y0.")) yy = "";
            }
            return xx + yy;
        }
        public string GcodeES(int ai, int NcKeta)
        {
            ClsNcStr MyNcStr = new ClsNcStr();
            ClsXYZ p1 = Sp;
            if (ai == 1)
            {
                p1 = Sp - Ep;
            }
            string xx = "X" + MyNcStr.NcStr(NcKeta, p1.x);
            xx = MyNcStr.TrimRight0(xx);
            if (ai == 1)
            {
                if (xx.Equals("X0.")) xx = "";
            }
            string yy = "Y" + MyNcStr.NcStr(NcKeta, p1.y);
            yy = MyNcStr.TrimRight0(yy);
            if (ai == 1)
            {
                if (yy.Equals("Y0.")) yy = "";
            }
            return xx + yy;
        }
        /// <summary>
        /// Keeps Sp and moves Ep to Sp.Vector of the normalised Sp→Ep direction and ll.
        /// SetSpVectorFromEp does the same with Ep fixed.
        /// </summary>
        public void SetEpVectorFromSp(double ll)
        {
            ClsXYZ p1 = Ep - Sp;
            p1 = p1.GetNormalVector();
            ClsXYZ p2 = Sp.Vector(p1, ll);
            Ep.Set(p2);
        }
        public void SetSpVectorFromEp(double ll)
        {
            ClsXYZ p1 = Sp - Ep;
            p1 = p1.GetNormalVector();
            ClsXYZ p2 = Ep.Vector(p1, ll);
            Sp.Set(p2);
        }
        /// <summary>
        /// Row for a list view: number, Sp x/y/z, Ep x/y/z and 3D length, each with three decimals.
        /// </summary>
        public ListViewItem GetListViewItem(int No)
        {
            string fmt = "0.000";
            string[] stB = new string[10];
            stB[0] = No.ToString();
            stB[1] = Sp.x.ToString(fmt);
            stB[2] = Sp.y.ToString(fmt);
            stB[3] = Sp.z.ToString(fmt);
            stB[4] = Ep.x.ToString(fmt);
            stB[5] = Ep.y.ToString(fmt);
            stB[6] = Ep.z.ToString(fmt);
            double ss = Length();
            stB[7] = ss.ToString(fmt);
            ListViewItem lv = new ListViewItem(stB);
            return lv;
        }
        /// <summary>
        /// ソート用比較　0:0.0　１：同じ．　２：逆同じ
        /// </summary>
        public int ChkSameEdge(double pit, ClsLine Line)
        {
            int icd = 0;
            if (Sp.Same(pit, Line.Sp))
            {
                icd = 1;
            }
            else if (Sp.Same(pit, Line.Ep))
            {
                icd = 1;
            }
            else if (Ep.Same(pit, Line.Sp))
            {
                icd = 2;
            }
            else if (Ep.Same(pit, Line.Ep))
            {
                icd = 2;
            }

            return icd;
        }
    }
}
