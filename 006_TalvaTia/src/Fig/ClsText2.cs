/*
 * Represents one text figure: a string placed at point Sp, with a direction Angle in degrees, a
 * character height mh and width mw, and the GDI+ font, brush and format used to draw it. Draw maps
 * Sp to the screen through the settings object and draws the string under a translate, rotate and
 * scale transform. The figure is stored either as one comma-separated line or in a binary stream,
 * and each Load must read fields in the order its Save wrote them. Hit testing and area selection
 * treat the text as three parallel lines of length str.Length times mw, at the base, the middle
 * and the top. Output goes to DXF as a TEXT entity and to HPGL as a pen move.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using TalvaTia.DXF;
using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTia.Fig
{
    /// <summary>
    /// 文字クラス
    /// </summary>
    public class ClsText2 : ClsFig
    {
        /// <summary>
        /// Values for Sm; Init resets Sm to SwNormalMoji, and Save and both Load methods carry Sm
        /// as the last field.
        /// </summary>
        public const int SwNormalMoji = 0;
        public const int SwSumpouMoji = 1;

        public int Sm = 0;

        /// <summary>点</summary>
        public ClsXYZ Sp = new ClsXYZ();

        /// <summary>font</summary>
        public Font Ft = new Font("Arial", 10);

        /// <summary>brush</summary>
        public Brush Bs = new SolidBrush(Color.Black);

        /// <summary>stringFormat</summary>
        public StringFormat Df = new StringFormat();

        /// <summary>文字列</summary>
        public string str = "";

        /// <summary>文字方向 [度]</summary>
        public double Angle = 0;

        /// <summary>文字高さ [mm]</summary>
        public double mh = 5;

        /// <summary>文字幅 [mm]</summary>
        public double mw = 4;

        /// <summary>
        /// Draw multiplies mh and mw by this and by the settings scale, so mh 5 at a settings scale
        /// of 12 gives a transform scale of 5.
        /// </summary>
        double scl = 1.0 / 12.0;

        /// <summary>文字列コンストラクタ</summary>
        public ClsText2()
        {
            Init();
        }

        /// <summary>初期化</summary>
        public void Init()
        {
            Em.Init();
            Em.FigType = ClsElmType.Fig_TEXT2;

            Sp.Init();
            // Init uses an 11-point Arial, not the 10-point Arial of the field initializer.
            Ft = new Font("Arial", 11);
            Bs = new SolidBrush(Color.Black);
            // SetBrush replaces the brush made just above with one colored from Em.FigColor, so
            // this call must come after Em.Init.
            SetBrush();
            Df = new StringFormat();
            str = "";
            Angle = 0;
            mh = 5;
            mw = 4;
            Sm = SwNormalMoji;
        }

        /// <summary>コピー</summary>
        public void Set(ClsText2 Dat)
        {
            // Ft, Bs and Df are assigned by reference, so the copy shares its Font, Brush and
            // StringFormat objects with Dat.
            Em.Set(Dat.Em);
            Sp.Set(Dat.Sp);
            Ft = Dat.Ft;
            Bs = Dat.Bs;
            Df = Dat.Df;
            str = Dat.str;
            Angle = Dat.Angle;
            mh = Dat.mh;
            mw = Dat.mw;
            Sm = Dat.Sm;
        }

        /// <summary>ＳｅｔＤａｔａからの設定</summary>
        public void Set(ClsSetData obj)
        {
            // Bs is not rebuilt here; the drawing color catches up the next time Draw calls
            // SetBrush(cp).
            Em.FigColor = obj.LineCol; //文字色
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }
        public void Set(ClsXYZ sp, string str, int col)
        {
            // col is used both as the stored color and as the index into ClsColor.DefColor for the
            // brush.
            Em.FigColor = col;
            Bs = new SolidBrush(ClsColor.DefColor[col]);

            // Sp takes the caller's object by reference, so later changes to that point also move
            // this text.
            Sp = sp;
            this.str = str;
        }

        public void Set(ClsXYZ sp, string str, double ang, int col)
        {
            Em.FigColor = col;
            Bs = new SolidBrush(ClsColor.DefColor[col]);

            Sp = sp;
            Angle = ang;
            this.str = str;
        }

        public bool IsSame(ClsText2 obj)
        {
            // True only when the points are closer than ClsCrossPoints.EPSS, the strings match
            // exactly and Angle, mh and mw are exactly equal doubles; font, color, format and Sm
            // are not compared.
            bool rc = false;
            if (Sp.Distance3D(obj.Sp) < ClsCrossPoints.EPSS)
            {
                if (str.Equals(obj.str))
                {
                    if (Angle == obj.Angle)
                    {
                        if (mh == obj.mh)
                        {
                            if (mw == obj.mw) rc = true;
                        }
                    }
                }
            }
            return rc;
        }
        /// <summary>寸法Set</summary>
        public void Set(double Height, double width)
        {
            mh = Height;
            mw = width;
        }

        /// <summary>
        /// The color comes from Em.GetFigCol with the settings; the new brush is stored in Bs and
        /// also returned.
        /// </summary>
        Brush SetBrush(ClsSetData cp)
        {
            int lineCol = Em.GetFigCol(cp);
            Brush Bs = new SolidBrush(ClsColor.DefColor[lineCol]);
            this.Bs = Bs;
            return Bs;
        }
        void SetBrush()
        {
            int lineCol = Em.FigColor;
            Brush Bs = new SolidBrush(ClsColor.DefColor[lineCol]);
            this.Bs = Bs;
        }
        /// <summary>描画</summary>
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer)
        {
            ///削除されていたら終わり
            if (Em.ChkDel()) return;

            ///レイヤの表示ロック状態で表示するか判定
            if (!CLayer.ChkLayer(Em.Layer))
            {
                return;
            }
            ClsLogFont LogFont = new ClsLogFont();
            LogFont.LogFont.lfEscapement = 300;
            ClsXYZ sp = new ClsXYZ();

            // polarToRect is given mh and a direction a quarter turn from the text direction, so
            // the drawing origin moves one text height across the baseline from Sp; DrawString
            // places the top-left of the text at that origin.
            double angle = (Angle + 90) * Math.PI / 180; //図面の南北
            sp = Sp.polarToRect(mh, angle);
            ClsXYZ sp1 = new ClsXYZ();
            sp1 = sp.PosToDisp(cp);
            // Bs is rebuilt on each draw so the color follows the current settings.
            Bs = SetBrush(cp);
            double scale = cp.GetScale();

            // Each transform call is prepended, so drawn points are scaled first, then rotated,
            // then moved to sp1. Angle is negated because GDI+ rotates clockwise on a screen whose
            // y axis points down.
            Gp.ResetTransform();
            Gp.TranslateTransform((float)sp1.x, (float)sp1.y);
            Gp.RotateTransform((float)(-Angle));

            // With scl at 1/12, mh 5, mw 4 and a settings scale of 6 give an x scale of 2.5 and a
            // y scale of 2.
            double tmp = scl * scale;
            double mh2 = mh * tmp;
            double mw2 = mw * tmp;
            Gp.ScaleTransform((float)mh2, (float)mw2);
            try
            {
                // ClipBounds is reported in the transformed coordinates, so a very small scale
                // makes it very large; when any edge passes 50000 the string is not drawn.
                int sw1 = 0;
                if (Gp.ClipBounds.X < -50000) sw1 = 1;
                if (Gp.ClipBounds.Y < -50000) sw1 = 1;
                if (Gp.ClipBounds.Height > 50000) sw1 = 1;
                if (Gp.ClipBounds.Width > 50000) sw1 = 1;

                if (sw1 == 0)
                {
                    // Any exception from DrawString is swallowed and the method goes on to reset
                    // the transform.
                    try
                    {
                        Gp.DrawString(str, Ft, Bs, 0, 0, Df);
                    }
                    catch
                    {
                    }
                }
            }
            catch (IOException ex)
            {
                // An IOException sets Em.Del to 1.
                string msg = ex.Message.ToString();
                Em.Del = 1;
            }

            // Resetting leaves Gp at identity for the figures drawn after this one.
            Gp.ResetTransform();
        }
        /// <summary>Draw</summary>
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer, int col)
        {
            ///削除されていたら終わり
            if (Em.ChkDel()) return;

            ///レイヤの表示ロック状態で表示するか判定
            if (!CLayer.ChkLayer(Em.Layer))
            {
                return;
            }

            ClsLogFont LogFont = new ClsLogFont();
            LogFont.LogFont.lfEscapement = 300;

            ClsXYZ sp = new ClsXYZ();

            double angle = (Angle + 90) * Math.PI / 180; //図面の南北
            sp = Sp.polarToRect(mh, angle);
            ClsXYZ sp1 = new ClsXYZ();
            sp1 = sp.PosToDisp(cp);

            // This overload ignores the stored color: col indexes ClsColor.DefColor, and the brush
            // it builds stays in Bs after the call.
            Bs = new SolidBrush(ClsColor.DefColor[col]);
            double scale = cp.GetScale();

            try
            {
                Gp.ResetTransform();
                Gp.TranslateTransform((float)sp1.x, (float)sp1.y);
                Gp.RotateTransform((float)(-Angle));
                float mh2 = (float)(mh * scl * scale);
                float mw2 = (float)(mw * scl * scale);
                Gp.ScaleTransform(mh2, mw2);

                // Unlike the other overload, there is no clip-bounds test and Df is not passed;
                // every exception in the block is swallowed.
                Gp.DrawString(str, Ft, Bs, 0, 0);
                Gp.ResetTransform();
            }
            catch
            {
            }
        }
        /// <summary>Load</summary>
        /// <param name="str">ファイルから読んだ1行</param>
        public ClsText2 Load(string str)
        {
            Em.Load(str);
            Sp.Load(0, str);

            // Field indexes follow Save. Font.ToString adds four commas and StringFormat.ToString
            // adds one, which puts mh, mw and Sm at 17, 18 and 19. The text runs from after the
            // point's bracket to the font's, and is then cut out so its commas shift no field.
            int ts = str.IndexOf("),") + 2;
            // Example: from "),AB,C,[Font: ..." the text is "AB,C", and removing it leaves
            // "),,[Font: ...", so an empty field keeps the count.
            this.str = str.Substring(ts, str.IndexOf(",[", ts) - ts);
            str = str.Remove(ts, this.str.Length);

            // Parts 0 and 1 from ClsValue.GetKagiKakkoData are parsed as the font and the format
            // that Save wrote.
            Ft = GetFont(ClsValue.GetKagiKakkoData(0, str));
            Df = GetStringFormat(ClsValue.GetKagiKakkoData(1, str));

            // The brush follows the color Em.Load just read, because no brush is saved.
            Bs = new SolidBrush(ClsColor.DefColor[Em.FigColor]);

            Angle = ClsValue.GetDoubleCommaPos(str, 16);
            mh = ClsValue.GetDoubleCommaPos(str, 17);
            mw = ClsValue.GetDoubleCommaPos(str, 18);

            Sm = ClsValue.GetIntCommaPos(str, 19);

            return this;
        }

        /// <summary>Str</summary>
        public string Save()
        {
            string rs = "";

            // Fields are joined with commas and the line ends in a trailing comma; str is written
            // unescaped, and Load allows for that by cutting it out by position.
            rs = Em.Save() + ",";
            rs = rs + Sp.Save() + ",";

            // Font.ToString gives text such as "[Font: Name=Arial, Size=11, Units=3, GdiCharSet=1,
            // GdiVerticalFont=False]" and StringFormat.ToString gives "[StringFormat,
            // FormatFlags=0]"; GetFont and GetStringFormat read them back by key.
            rs = rs + str.ToString() + ",";

            //font
            rs = rs + Ft.ToString() + ",";
            //StringFormat
            rs = rs + Df.ToString() + ",";

            rs = rs + Angle.ToString() + ",";
            rs = rs + mh.ToString() + ",";
            rs = rs + mw.ToString() + ",";

            rs = rs + Sm.ToString() + ",";

            return rs;
        }

        public void Save(BinaryWriter obj)
        {
            // The write order must match Load(int, BinaryReader) field for field; font and format
            // are written as their ToString text, so a round trip keeps only the name, size and
            // format flags.
            Em.Save(obj);
            Sp.Save(obj);

            obj.Write(str);
            string str1 = Ft.ToString();
            obj.Write(str1);
            string str2 = Df.ToString();
            obj.Write(str2);

            obj.Write(Angle);
            obj.Write(mh);
            obj.Write(mw);
            obj.Write(Sm);
        }

        public int Load(int sw, BinaryReader obj)
        {
            try
            {
                // With sw of 0 or less, Em is not read, so the stream must already be at the point
                // data.
                if (sw > 0)
                    Em.Load(obj);

                Sp.Load(obj);

                str = obj.ReadString();
                Ft = GetFont(obj.ReadString());
                Df = GetStringFormat(obj.ReadString());
                Angle = obj.ReadDouble();
                mh = obj.ReadDouble();
                mw = obj.ReadDouble();
                Sm = obj.ReadInt32();
            }
            catch (EndOfStreamException ex)
            {
                // EndOfStreamException derives from IOException, so it is caught here first.
                // Either way a message box is shown and -1 is returned, and fields read before the
                // failure keep their new values.
                MessageBox.Show(ex.Message, "Check");
                return -1;
            }
            catch (IOException ex)
            {
                MessageBox.Show(ex.Message, "Check");
                return -1;
            }

            return 0;
        }
        //ＳｔｒからＦｏｎｔを取り出す。
        public Font GetFont(string str)
        {
            // The result is built only from the parsed name and size; "Name=Arial, Size=11" gives
            // new Font("Arial", 11).
            Font FT = new Font("Arial", 11);

            string name = GetFontName(str);
            float size = GetFontSize(str);
            int units = GetFontUnits(str);
            byte dchaSet = GetFontGdiCharSet(str);
            //Gdi
            bool vFont = GetFontGdiVerticalFont(str);
            FT = new Font(name, size);
            return FT;
        }

        public StringFormat GetStringFormat(string str)
        {
            int data = GetFontFormatFlags(str);
            StringFormat df = new StringFormat();
            // The integer is cast straight to StringFormatFlags; 0 gives no flags.
            df.FormatFlags = (StringFormatFlags)data;

            return df;
        }


        //FontデータのName取り出し
        string GetFontName(string str)
        {
            string fontName = GetDivideStr(str, "Name=");
            return fontName;
        }
        //FontデータのSize取り出し
        float GetFontSize(string str)
        {
            string dat = GetDivideStr(str, "Size=");
            return (float)ClsValue.StrToDouble(dat);
        }
        //FontデータのUnits取り出し
        int GetFontUnits(string str)
        {
            string dat = GetDivideStr(str, "Units=");
            return ClsValue.StrToInt(dat);
        }
        //FontデータのGdiCharSet取り出し
        byte GetFontGdiCharSet(string str)
        {
            string dat = GetDivideStr(str, "GdiCharSet=");
            return ClsValue.StrToByte(dat);
        }
        //FontデータのGdiVerticalFont取り出し
        bool GetFontGdiVerticalFont(string str)
        {
            string dat = GetDivideStr(str, "GdiVerticalFont=");
            bool W_VAL = true;
            // Any value that does not start with "False" counts as true, including a missing key;
            // the "]" that follows this last font field has no effect on StartsWith.
            if (dat.StartsWith("False")) W_VAL = false;
            return W_VAL;
        }
        //FontデータのFormatFlags取り出し
        int GetFontFormatFlags(string str)
        {
            string dat = GetDivideStr(str, "FormatFlags=");
            // FormatFlags is the last field of StringFormat.ToString, so its value can arrive with
            // the closing bracket, as in "0]"; the bracket is cut off before parsing.
            if (dat.EndsWith("]"))
            {
                int len = dat.Length;
                dat = dat.Substring(0, len - 1);
            }
            return ClsValue.StrToInt(dat);
        }

        //Str割り出し
        string GetDivideStr(string strA, string strB)
        {
            //ＢをAから切り出す

            int l1 = strA.Length;
            int l2 = strB.Length;

            string rs = strA;
            // Scans for the first place where strB matches character by character. After a match,
            // the rest of strA past the key, such as "11, Units=3, ..." for "Size=", goes through
            // ClsValue.GetStrCommaPos with index 0. With no match, strA is returned unchanged.
            for (int i = 0; i < l1 - l2; i++)
            {
                int cnt = 0;
                for (int j = 0; j < l2; j++)
                {
                    if (strA[i + j] != strB[j])
                    {
                        break;
                    }
                    else
                    {
                        cnt++;
                    }
                }
                if (cnt == l2)
                {
                    rs = strA.Substring(i + cnt);
                    rs = ClsValue.GetStrCommaPos(rs, 0);
                    break;
                }
            }
            return rs;
        }

        /// <summary>Affine</summary>
        public ClsText2 Affine(ClsAffine Affine)
        {
            // Set(ClsText2) makes the copy, so Ft, Bs and Df stay shared with this figure; only Sp
            // is converted and Affine.AngleZ added to Angle.
            ClsText2 Fig = new ClsText2();

            Fig.Set(this);
            Fig.Sp = Affine.Cvt(Sp);
            Fig.Angle += Affine.AngleZ;
            return Fig;
        }

        /// <summary>DxfOut</summary>
        public ArrayList DxfOut(double slideP)
        {
            ClsDXF DXF = new ClsDXF();
            ArrayList alist = new ArrayList();

            // Emits one DXF TEXT entity as alternating group codes and values: 8 layer, 6 line
            // type, 62 color, 10/20/30 insertion point, 1 text, 40 height, 41 width factor, 50
            // rotation in degrees, 51 oblique angle, and 72/73 justification, all left at 0.
            alist.Add("  0");
            alist.Add("TEXT");
            alist.Add("  8");

            // For Em.Layer 3 the layer name is "_0-3_3".
            string str = "_0-" + Em.Layer + "_" + Em.Layer;
            alist.Add(str);

            alist.Add("  6");

            str = DXF.DxfLT.GetDxfLineType(Em.LineType);

            alist.Add(str);

            alist.Add(" 62");
            str = DXF.DxfLC.GetDxfLineColor(Em.FigColor).ToString();
            // DXF reads color 0 as ByBlock, so 7 is written in its place.
            if (int.Parse(str) == 0)
            {
                alist.Add("   7");
            }
            else
            {
                alist.Add(str);
            }

            ClsXYZ spXYZ = new ClsXYZ();
            spXYZ.Set(Sp);
            // The insertion point moves along the text direction by slideP percent of mw; mw 4 and
            // slideP 50 shift it by 2.
            spXYZ = spXYZ.polarToRect(mw * slideP / 100.0, Angle * Math.PI / 180);

            alist.Add(" 10");
            alist.Add(spXYZ.x.ToString());
            alist.Add(" 20");
            alist.Add(spXYZ.y.ToString());
            alist.Add(" 30");
            alist.Add(spXYZ.z.ToString());

            alist.Add("  1");
            alist.Add(this.str);
            alist.Add(" 40");
            alist.Add(this.mh.ToString());
            alist.Add(" 41");
            // The width factor is mw over mh, 4 / 5 = 0.8 with the defaults.
            double AA = this.mw / this.mh;
            alist.Add(AA.ToString());

            alist.Add(" 50");
            alist.Add(Angle.ToString());

            alist.Add(" 51");
            alist.Add("0");

            alist.Add(" 72");
            alist.Add("0");

            alist.Add(" 73");
            alist.Add("0");

            return alist;
        }

        public int search(ClsXYZ pp, double rr)
        {
            // Returns the first nonzero chkOnline result against the baseline, the line offset by
            // half the height, and the line offset by the full height; a deleted figure gives 0.
            int rc = 0;

            if (!Em.ChkDel())
            {
                ClsLine Line = GetTextUnderLine();
                rc = Line.chkOnline(pp, rr);
                if (rc == 0)
                {
                    ClsLine Line2 = Line.offSet(0.50 * mh);
                    rc = Line2.chkOnline(pp, rr);
                }
                if (rc == 0)
                {
                    ClsLine Line3 = Line.offSet(mh);
                    rc = Line3.chkOnline(pp, rr);
                }
            }
            return rc;
        }

        public ClsLine GetTextUnderLine()
        {
            int n = str.Length;
            double LL = n * mw;
            double ang = Angle * Math.PI / 180;
            ClsXYZ p2 = Sp.polarToRect(LL, ang);
            ClsLine Line = new ClsLine(Sp, p2);
            return Line;
        }
        public ClsLine GetTextCenterLine()
        {
            ClsLine Line1 = GetTextUnderLine();
            ClsLine Line2 = Line1.offSet(0.50 * mh);
            return Line2;
        }
        public ClsLine GetTextUpperLine()
        {
            ClsLine Line1 = GetTextUnderLine();
            ClsLine Line2 = Line1.offSet(mh);
            return Line2;
        }
        public int chkInArea(ClsXYZ sp, ClsXYZ ep)
        {
            // Tests the same three lines as search, with chkInArea against sp and ep; a deleted
            // figure gives 0.
            int rc = 0;
            if (!Em.ChkDel())
            {
                ClsLine Line = GetTextUnderLine();
                rc = Line.chkInArea(sp, ep);
                if (rc == 0)
                {
                    ClsLine Line2 = GetTextCenterLine();
                    rc = Line2.chkInArea(sp, ep);
                }
                if (rc == 0)
                {
                    ClsLine Line3 = GetTextUpperLine();
                    rc = Line3.chkInArea(sp, ep);
                }
            }

            return rc;
        }

        public string Hpgl2(double Scl, ClsXYZ Org)
        {
            // Only a pen-up absolute move is produced, to Sp multiplied by Scl plus Org, with
            // three decimals; the string itself is not written.
            ClsXYZ sp = new ClsXYZ();
            sp = Sp * Scl;
            sp += Org;
            string str = string.Format("PU;PA{0:F3},{1:F3};\n", sp.x, sp.y);
            return str;
        }
    }
}
