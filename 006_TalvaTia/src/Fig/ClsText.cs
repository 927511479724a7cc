/*
 * Represents a drawable text element with an anchor point, a string, a font, a brush, a string
 * format and an angle in degrees. It moves that element between memory, a comma-separated text
 * record, a binary stream, DXF and HPGL output. Draw turns the anchor into screen coordinates
 * through ClsSetData and paints the string with a rotated, scaled GDI+ transform. It skips deleted
 * elements and hidden layers. Hit testing treats the text as three parallel lines, built from the
 * string length and the fixed character width and height in mw and mh. The text Save and Load
 * pair, and the binary pair, must keep their field order in step.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Globalization;
using TalvaTia.SET;
using TalvaTia.DXF;
using TalvaTia.SYS;
using System.IO;

namespace TalvaTia.Fig{
    public class ClsText : ClsFig{
        /// <summary>
        /// Anchor point in model coordinates; Draw, hit testing, DXF output and HPGL output all
        /// start from it.
        /// </summary>
        public ClsXYZ Sp = new ClsXYZ();
        public Font Ft = new Font("Arial", 10);
        public Brush Bs = new SolidBrush(Color.Black);
        public StringFormat Df = new StringFormat();
        public string str = "";
        /// <summary>
        /// Rotation in degrees; written as is to DXF group 50 and negated for GDI+ in Draw.
        /// </summary>
        public double Angle = 0.0;
        /// <summary>
        /// Nominal character width and text height in model units, used by the hit-test lines and
        /// by IsSame; with mw at 4, a ten-character string is 40 units long.
        /// </summary>
        double mw = 4.0, mh = 5.0;
        /// <summary> 文字高さ調整係数 </summary>
        double scl = (double)2.5 / 6;
        public ClsText(){
            Init();
        }
        /// <summary>
        /// SetBrush replaces the black brush with one from Em.FigColor, so it has to run after
        /// Em.Init has set the colour index.
        /// </summary>
        public void Init() {
            Em.Init();
            Em.FigType = ClsElmType.Fig_TEXT;
            Sp.Init();
            Ft = new Font("Arial", 11);
            Bs = new SolidBrush(Color.Black);
            SetBrush();
            Df = new StringFormat();
            str = "";
            Angle = 0.0;
        }
        /// <summary>
        /// Sp is copied through Sp.Set, but the Font, Brush and StringFormat references are shared,
        /// so changing or disposing them affects both objects.
        /// </summary>
        public void Set(ClsText Dat) {
            Em.Set(Dat.Em);
            Sp.Set(Dat.Sp);
            Ft = Dat.Ft;
            Bs = Dat.Bs;
            Df = Dat.Df;
            str = Dat.str;
            Angle = Dat.Angle;
        }
        /// <summary>
        /// A match needs anchors within ClsCrossPoints.EPSS of each other in 3D, identical text,
        /// exactly equal angles and equal mw and mh; font, brush and colour are not compared.
        /// </summary>
        public bool IsSame(ClsText obj) {
            bool sw = false;
            if (Sp.Distance3D(obj.Sp) < ClsCrossPoints.EPSS) {
                if (str.Equals(obj.str)) {
                    if (Angle == obj.Angle) {
                        if (mh == obj.mh) {
                            if (mw == obj.mw) sw = true;
                        }
                    }
                }
            }
            return sw;
        }
        /// <summary>
        /// Takes only colour, layer, line type and width from the settings; the brush is not
        /// rebuilt here.
        /// </summary>
        public void Set(ClsSetData obj) {
            Em.FigColor = obj.LineCol;
            Em.Layer = obj.Layer;
            Em.LineType = obj.LineType;
            Em.LineWidth = obj.LineWidth;
        }
        /// <summary>
        /// Keeps a reference to the caller's point instead of copying it, and leaves Angle
        /// unchanged; col indexes ClsColor.DefColor for both Em.FigColor and the brush.
        /// </summary>
        public void Set(ClsXYZ sp, string str, int col) {
            Em.FigColor = col;
            Bs = new SolidBrush(ClsColor.DefColor[col]);
            Sp = sp;
            this.str = str;
        }
        /// <summary>
        /// Same as the three-argument Set, and also sets Angle in degrees.
        /// </summary>
        public void Set(ClsXYZ sp, string str, double ang, int col) {
            Em.FigColor = col;
            Bs = new SolidBrush(ClsColor.DefColor[col]);
            Sp = sp;
            Angle = ang;
            this.str = str;
        }
        /// <summary>
        /// Builds the brush from the colour index that Em.GetFigCol picks for these settings,
        /// stores it in Bs and returns it as well.
        /// </summary>
        Brush SetBrush(ClsSetData cp) {
            int i12 = Em.GetFigCol(cp);
            Brush brs = new SolidBrush(ClsColor.DefColor[i12]);
            Bs = brs;
            return brs;
        }
        /// <summary>
        /// Builds the brush from Em.FigColor directly, without consulting any display settings.
        /// </summary>
        void SetBrush() {
            int i11 = Em.FigColor;
            Brush brs = new SolidBrush(ClsColor.DefColor[i11]);
            Bs = brs;
        }
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer) {
            if (Em.ChkDel()) return;//削除
            if (!CLayer.ChkLayer(Em.Layer)) return;//レイヤー表示チェック
            //テキストを指定の大きさ、角度で表示
            ClsLogFont LogFont= new ClsLogFont();
            LogFont.LogFont.lfEscapement = 300;
            ClsXYZ p = new ClsXYZ();
            // The drawing origin is the point Sp.polarToRect returns for distance 10 and direction
            // Angle + 90 degrees; for Angle 0 the direction is π/2.
            double theta = (Angle + 90.0) * Math.PI / 180.0;
            p = Sp.polarToRect(10.0, theta);
            // PosToDisp maps the model point to screen coordinates for the current view.
            ClsXYZ psp = new ClsXYZ(); psp = p.PosToDisp(cp);
            // The brush is rebuilt on every draw so that it follows the colour chosen for the
            // current settings.
            Bs = SetBrush(cp);
            double scale = cp.GetScale();
            int mode = 1;
            if (mode == 1) {
                // With GDI+ prepending each call, the string drawn at the local origin (0,0) is
                // first scaled by scl times the view scale, then rotated, then moved to the screen
                // point. ResetTransform before and after keeps other elements' drawing unaffected.
                Gp.ResetTransform();
                Gp.TranslateTransform((float)psp.x, (float)psp.y);
                // GDI+ rotates clockwise on the y-down screen, so negating the angle turns the
                // text counterclockwise on screen for a positive Angle.
                Gp.RotateTransform((float)(0.0 - Angle));
                Gp.ScaleTransform((float)(scl * scale), (float)(scl * scale));
                try {
                    Gp.DrawString(str, Ft, Bs, 0, 0, Df);
                } catch (IOException ex) {
                    string st = ex.Message.ToString();
                    Em.Del = 1;
                }
                Gp.ResetTransform();
            }
            else if(mode == 2) {
                Bitmap me = new Bitmap(1, 1);
                Graphics me1 = Graphics.FromImage(me);
                SizeF size = me1.MeasureString(str, Ft);                
                int wd = (int)size.Width;
                int hg = (int)Ft.GetHeight(me1);
                Bitmap mm = new Bitmap(wd, hg);
                Graphics mm1=Graphics.FromImage(mm);
                mm1.DrawString(str, Ft, Bs, 0, 0);
                double ang = (0 - Angle) * Math.PI / 180.0;
                ClsXYZ pp = new ClsXYZ();
                pp.x = psp.x + mm.Width*Math.Cos(ang);
                pp.y = psp.y + mm.Width*Math.Sin(ang);
                ClsXYZ ppp = new ClsXYZ();
                ppp.x = psp.x - mm.Height*Math.Sin(ang);
                ppp.y = psp.y + mm.Height*Math.Cos(ang);
                PointF[] p3 ={ 
                                   new PointF((float)psp.x, (float)psp.y),
                                   new PointF((float)pp.x,(float)pp.y),
                                   new PointF((float)ppp.x,(float)ppp.y)
                               };
                Gp.DrawImage(mm, p3);
                me.Dispose();
                me1.Dispose();
                mm.Dispose();
                mm1.Dispose();
            }
            else {
                LOGFONT l1 = new LOGFONT();
                l1.lfEscapement = 300;
                l1.lfHeight = 50;
                l1.lfWidth = 40;
                                Gp.DrawString(str, Ft, Bs, (float)psp.x, (float)psp.y, Df);

            }
        }
        /// <summary>
        /// Places the text the same way as the other Draw, but the brush comes from the palette
        /// index col instead of the settings, and Bs keeps that brush afterwards.
        /// </summary>
        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer, int col) {
            if (Em.ChkDel()) return;//削除
            if (!CLayer.ChkLayer(Em.Layer)) return;//レイヤー表示チェック
            //テキストを指定の大きさ、角度で表示
            ClsLogFont LogFont = new ClsLogFont();
            LogFont.LogFont.lfEscapement = 300;
            ClsXYZ p = new ClsXYZ();
            double theta = (Angle + 90.0) * Math.PI / 180.0;
            p = Sp.polarToRect(10.0, theta);
            ClsXYZ psp = new ClsXYZ(); psp = p.PosToDisp(cp);
            Bs = new SolidBrush(ClsColor.DefColor[col]);
            double scale = cp.GetScale();
            int mode = 1;
            if (mode == 1) {
                Gp.ResetTransform();
                Gp.TranslateTransform((float)psp.x, (float)psp.y);
                Gp.RotateTransform((float)(0.0 - Angle));
                Gp.ScaleTransform((float)(scl * scale), (float)(scl * scale));
                Gp.DrawString(str, Ft, Bs, 0, 0, Df);
                Gp.ResetTransform();
            }
            else if (mode == 2) {
                Bitmap me = new Bitmap(1, 1);
                Graphics me1 = Graphics.FromImage(me);
                SizeF size = me1.MeasureString(str, Ft);
                int wd = (int)size.Width;
                int hg = (int)Ft.GetHeight(me1);
                Bitmap mm = new Bitmap(wd, hg);
                Graphics mm1 = Graphics.FromImage(mm);
                mm1.DrawString(str, Ft, Bs, 0, 0);
                double ang = (0 - Angle) * Math.PI / 180.0;
                ClsXYZ pp = new ClsXYZ();
                pp.x = psp.x + mm.Width * Math.Cos(ang);
                pp.y = psp.y + mm.Width * Math.Sin(ang);
                ClsXYZ ppp = new ClsXYZ();
                ppp.x = psp.x - mm.Height * Math.Sin(ang);
                ppp.y = psp.y + mm.Height * Math.Cos(ang);
                PointF[] p3 ={ 
                                   new PointF((float)psp.x, (float)psp.y),
                                   new PointF((float)pp.x,(float)pp.y),
                                   new PointF((float)ppp.x,(float)ppp.y)
                               };
                Gp.DrawImage(mm, p3);
                me.Dispose();
                me1.Dispose();
                mm.Dispose();
                mm1.Dispose();
            }
            else {
                LOGFONT l1 = new LOGFONT();
                l1.lfEscapement = 300;
                l1.lfHeight = 50;
                l1.lfWidth = 40;
                Gp.DrawString(str, Ft, Bs, (float)psp.x, (float)psp.y, Df);
            }
        }
        /// <summary>
        /// Expects the comma-separated record from Save: text from field 8 up to the font, font and
        /// format inside the first and second bracket groups; Angle is taken from the last field.
        /// </summary>
        public ClsText Load(string str) {
            // Em.Load and Sp.Load each parse their own leading fields from the same record.
            Em.Load(str);
            Sp.Load(0, str);
            // The text runs from after the point's bracket to the font's, so it may hold commas.
            int ts = str.IndexOf("),") + 2;
            this.str = str.Substring(ts, str.IndexOf(",[", ts) - ts);
            Ft = GetFont(ClsValue.GetKagiKakkoData(0, str));
            Df = GetStringFormat(ClsValue.GetKagiKakkoData(1, str));
            string[] flds = str.Split(',');
            // Save ends every field with a comma, so the last split element is empty and the angle
            // is in the element before it; with fewer than two fields, Angle keeps its previous
            // value.
            if (flds.Length >= 2) Angle = ClsValue.StrToDouble(flds[flds.Length - 2]);
            // Brushes are not stored, so the brush is rebuilt from the loaded colour index.
            Bs = new SolidBrush(ClsColor.DefColor[Em.FigColor]);
            return this;
        }
        /// <summary>
        /// Builds the record as element, point, text, Font.ToString, StringFormat.ToString and
        /// angle, each followed by a comma; the font and format texts supply the bracketed groups
        /// that Load reads back.
        /// </summary>
        public string Save() {
            string str = "";
            str = Em.Save() + ",";
            str = str + Sp.Save() + ",";
            // A comma inside the text adds fields, so Load takes the text up to the font's bracket.
            str = str + this.str.ToString() + ",";
            str = str + Ft.ToString() + ",";
            str = str + Df.ToString() + ",";
            str = str + Angle.ToString() + ",";
            return str;
        }
        /// <summary>
        /// Writes the same fields in binary: element, point, then length-prefixed strings for the
        /// text, font and format, then the angle as an 8-byte double.
        /// </summary>
        public void Save(BinaryWriter obj) {
            Em.Save(obj);
            Sp.Save(obj);
            obj.Write(this.str);
            string strFt= Ft.ToString();
            obj.Write(strFt);
            string strDf = Df.ToString();
            obj.Write(strDf);
            obj.Write(Angle);
        }
        /// <summary>
        /// Reads fields in the order the binary Save writes them; when sw is zero or less, the
        /// element header is not read, so the stream must start at the point. Returns 0 on success,
        /// or -1 after showing the message if the stream ends early or another I/O error occurs;
        /// fields read before the failure keep their new values.
        /// </summary>
        public int Load(int sw, BinaryReader obj) {
            try {
                if (sw > 0) Em.Load(obj);
                Sp.Load(obj);
                str = obj.ReadString();
                Ft = GetFont(obj.ReadString());
                Df = GetStringFormat(obj.ReadString());
                Angle = obj.ReadDouble();
            }
            catch (EndOfStreamException ex) {
                System.Windows.Forms.MessageBox.Show(ex.Message, "Check");
                return (-1);
            }
            catch (IOException ex) {
                System.Windows.Forms.MessageBox.Show(ex.Message, "Check");
                return (-1);
            }
            return 0;
        }
        /// <summary>
        /// Builds the font from the name and size found in a Font.ToString text such as "[Font:
        /// Name=Arial, Size=11, Units=3, GdiCharSet=1, GdiVerticalFont=False]".
        /// </summary>
        public Font GetFont(string str) {
            Font FtMake = new Font("Arial", 11);
            string strNm = GetFontName(str);
            float EmSize = GetFontSize(str);
            int Units = GetFontUnits(str);
            byte GdiCharSet = GetFontGdiCharSet(str);
            bool GdiVerticalFont = GetFontGdiVerticalFont(str);
            FtMake = new Font(strNm, EmSize);
            return FtMake;
        }
        /// <summary>
        /// Reads only FormatFlags from a StringFormat.ToString text and casts the number to
        /// StringFormatFlags; every other format setting stays at its default.
        /// </summary>
        public StringFormat GetStringFormat(string str) {
            int FormatFlags = GetFontFormatFlags(str);
            StringFormat strFormat = new StringFormat();
            strFormat.FormatFlags = (StringFormatFlags)(FormatFlags);
            return strFormat;
        }
        string GetFontName(string str) {
            string strName = GetDivideStr(str, "Name=");
            return strName;
        }
        float GetFontSize(string str) {
            string strSize = GetDivideStr(str, "Size=");
            return (float) ClsValue.StrToDouble(strSize) ;
        }
        int GetFontUnits(string str) {
            string strUnits = GetDivideStr(str, "Units=");
            return ClsValue.StrToInt( strUnits) ;
        }
        byte GetFontGdiCharSet(string str) {
            string strUnits = GetDivideStr(str, "GdiCharSet=");
            return ClsValue.StrToByte(strUnits);
        }
        /// <summary>
        /// Any value that does not start with "False" counts as true, including a missing key,
        /// where the whole input string comes back and starts with "[".
        /// </summary>
        bool GetFontGdiVerticalFont(string str) {
            string strUnits = GetDivideStr(str, "GdiVerticalFont=");
            bool sw = true;
            if (strUnits.StartsWith("False")) sw = false;
            return sw;
        }
        int GetFontFormatFlags(string str) {
            string strUnits =GetDivideStr(str, "FormatFlags=");
            // FormatFlags is the last item before the closing bracket, so its value can arrive as
            // "0]"; the bracket is cut off before conversion.
            if(strUnits.EndsWith("]")){
                int i=strUnits.Length;
                strUnits=strUnits.Substring(0,i-1);
            }
            return ClsValue.StrToInt(strUnits) ;
        }
        /// <summary>
        /// Finds the first occurrence of strB in strA by comparing character by character, then
        /// passes the text after it to ClsValue.GetStrCommaPos with index 0. If strB is not found,
        /// strA is returned whole. For "Size=" in "[Font: Name=Arial, Size=11, Units=3]", the
        /// remainder starts with "11, Units=3]".
        /// </summary>
        string GetDivideStr(string strA,string strB) {
            int alen = strA.Length;
            int blen = strB.Length;
            string str = strA;
            // The loop stops before i reaches alen - blen, so a key that ends exactly at the end
            // of strA is not matched.
            for (int i = 0; i < alen-blen; i++){
                int ll = 0;
                for (int j = 0; j < blen; j++){
                    if (strA[i + j] != strB[j])break;
                    ll++;
                }
                if (ll == blen) {
                    str = strA.Substring(i + ll);
                    str = ClsValue.GetStrCommaPos(str, 0);
                    break;
                }
            }
            return str;
        }
        /// <summary>
        /// Returns a new text whose anchor is the transformed Sp; angle and text carry over
        /// unchanged, and the font, brush and format are shared with this object.
        /// </summary>
        public ClsText Affine(ClsAffine Affine) {
            ClsText frwk;
            frwk = new ClsText();
            frwk.Set(this);
            frwk.Sp = Affine.Cvt(Sp);
            return frwk;
        }
        /// <summary>
        /// Emits DXF group-code and value lines for a TEXT entity: 8 layer, 6 line type, 62 colour,
        /// 10/20/30 insertion point, 40 height, 1 text, 41 width factor, 50 rotation, 51 oblique
        /// angle and 72/73 justification.
        /// </summary>
        public ArrayList DxfOut() {
            ClsDXF d1 = new ClsDXF();
            ArrayList ar = new ArrayList();
            ar.Add("  0");
            ar.Add("TEXT");
            ar.Add("  8");
            // Layer 3, for example, becomes "_0-3_3".
            string wLayer = "_0-" + Em.Layer.ToString() + "_" + Em.Layer.ToString();
            ar.Add(wLayer);

            string str = d1.DxfLT.GetDxfLineType(Em.LineType);
            ar.Add("  6");
            ar.Add(str);
            ar.Add(" 62");

            str = d1.DxfLC.GetDxfLineColor(Em.FigColor).ToString();
            // DXF colour 0 means BYBLOCK, so a mapped colour of 0 is written as colour 7 instead.
            if (Convert.ToInt32(str) == 0){
                ar.Add("   7");
            }
            else{
                ar.Add(str);
            }

            ar.Add(" 10");
            ar.Add(Sp.x.ToString());
            ar.Add(" 20");
            ar.Add(Sp.y.ToString());
            ar.Add(" 30");
            ar.Add(Sp.z.ToString());
            // Height and width factor are fixed numbers and are not taken from Ft.
            ar.Add(" 40");
            ar.Add("2.400000");
            ar.Add("  1");
            ar.Add(this.str);
            ar.Add(" 41");
            ar.Add("0.830000");
            ar.Add(" 50");
            ar.Add(Angle.ToString());
            ar.Add(" 51");
            ar.Add("0");
            ar.Add(" 72");
            ar.Add("0");
            ar.Add(" 73");
            ar.Add("0");

            return ar;
        }
        /// <summary>
        /// Returns the first nonzero result of chkOnline against the underline, then the line
        /// offset by half of mh, then the line offset by mh; with mh at 5, the offsets are 2.5 and
        /// 5. Deleted elements return 0.
        /// </summary>
        public int search(ClsXYZ pp, double rr) {
            int sw = 0;
            if(!Em.ChkDel()){
                ClsLine L1 = GetTextUnderLine();
                sw = L1.chkOnline(pp, rr);
                if (sw == 0) {
                    ClsLine La = L1.offSet(0.5*mh);
                    sw = La.chkOnline(pp, rr);
                }
                if (sw == 0) {
                    ClsLine Lb = L1.offSet(1.0 * mh);
                    sw = Lb.chkOnline(pp, rr);
                }
            }
            return sw;
        }
        /// <summary>
        /// The line runs from Sp for str.Length * mw units in the Angle direction; "ABC" at angle 0
        /// gives a 12-unit line, and an empty string gives a line of zero length.
        /// </summary>
        public ClsLine GetTextUnderLine(){
            int lng = str.Length;
            double wd = lng * mw;//名称の幅,各フォントの幅
            double ss= Angle * Math.PI / 180.0;
            ClsXYZ wk = Sp.polarToRect(wd, ss);//名称形状の長さ
            ClsLine L1 = new ClsLine(Sp, wk);//名称形状下段ライン
            return L1;
        }
        public ClsLine GetTextCenterLine(){
            ClsLine L1 = GetTextUnderLine();
            ClsLine La = L1.offSet(0.5 * mh);
            return La;
        }
        public ClsLine GetTextUpperLine() {
            ClsLine L1 = GetTextUnderLine();
            ClsLine Lb = L1.offSet(1.0 * mh);
            return Lb;
        }
        /// <summary>
        /// Runs the same three-line test as search, but against the area given by sp and ep;
        /// deleted elements return 0.
        /// </summary>
        public int chkInArea(ClsXYZ sp, ClsXYZ ep) {
            int sw = 0;
            if(!Em.ChkDel()){
                ClsLine L1 = GetTextUnderLine();
                sw = L1.chkInArea(sp, ep);
                if (sw == 0) {
                    ClsLine La = GetTextCenterLine();
                    sw = La.chkInArea(sp, ep);
                }
                if (sw == 0) {
                    ClsLine Lb =GetTextUpperLine();
                    sw = Lb.chkInArea(sp, ep);
                }
            }
            return sw;
        }
        /// <summary>
        /// Scales Sp by Scl, adds Org and returns an HPGL pen-up absolute move with three decimals
        /// in invariant formatting, followed by a newline; Sp (10, 20) with Scl 2 and Org (5, 5)
        /// gives "PU;PA25.000,45.000;".
        /// </summary>
        public string Hpgl2(double Scl, ClsXYZ Org) {
            ClsXYZ Secp = new ClsXYZ();
            Secp = Sp * Scl;
            Secp = Secp + Org;
            string strbuf = string.Format(CultureInfo.InvariantCulture, "PU;PA{0:F3},{1:F3};\n", Secp.x, Secp.y);

            return strbuf;
        }
    }
}
