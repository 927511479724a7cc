/*
 * Reads NC program lines into ClsNcFig records, groups them for stitch placement, and writes them
 * back as text. ClsNcFigChk parses one line per call and keeps the current point, the modal G
 * code, incremental mode and an S switch between calls, so lines must pass through one instance in
 * program order. A line or arc is attached, with a running length, only while the static SwSaveFig
 * is on. ClsNcFigMain loads a file, splits its records into S1-started groups held in both
 * NextList and D1S1List, and resolves M98P sub-program calls level by level. ClsNcFigList.Calc
 * computes weight, stitch length and positions per group and appends M124 words; SavePath flattens
 * NextList back into lines.
 */
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using TalvaTia.SYS;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.ClsStr;
using TalvaTia.ClsFile;
using TalvaTia.SET;

namespace TalvaTia.NC.CoreStitch
{
    /// <summary>
    /// NCプログラムの画像
    /// </summary>
    public class ClsNcFig
    {
        /// <summary>
        /// strNC is the raw line text and is what Save writes back. Gcode stays -1 unless a Set
        /// overload runs. FigDt stays null for lines with no stored figure, and GetLen, GetFigList
        /// and SetStetch skip those.
        /// </summary>
        public string strNC = "";
        public int Gcode = -1;
        public Object FigDt;
        /// <summary>
        /// Len is this segment's own length and LenTotal the cumulative length at its end, so the
        /// segment covers the span from LenTotal - Len up to LenTotal.
        /// </summary>
        public double Len = 0;
        public double LenTotal = 0;
        /// <summary>
        /// 画像データ作成
        /// </summary>
        /// <param name="str"></param>
        /// <param name="gcode"></param>
        /// <param name="obj"></param>
        /// <param name="ll"></param>
        /// <returns></returns>
        public double Set(string str, int gcode, object obj, double ll)
        {
            strNC = str;
            Gcode = gcode;
            FigDt = obj;
            // Matching is by exact full type name, so subclasses are not measured. For any other
            // type, Len and LenTotal keep their earlier values and that earlier LenTotal is
            // returned.
            if (obj.GetType().ToString() == "TalvaTia.Fig.ClsLine")
            {
                ClsLine f = (ClsLine)obj;
                Len = f.Length();
                // Example: ll 10.0 and a line of length 2.5 give Len 2.5 and LenTotal 12.5, which
                // the caller passes as ll for the next segment.
                LenTotal = Len + ll;
            }
            else
            {
                if (obj.GetType().ToString() == "TalvaTia.Fig.ClsArc")
                {
                    ClsArc f = (ClsArc)obj;
                    Len = f.Length();
                    LenTotal = Len + ll;
                }
            }
            return LenTotal;
        }
        /// <summary>
        /// 画像データ作成
        /// </summary>
        /// <param name="str"></param>
        /// <param name="gcode"></param>
        /// <param name="obj"></param>
        /// <param name="ll"></param>
        /// <returns></returns>
        public double Set(string str, int gcode, ClsLine obj, double ll)
        {
            strNC = str;
            Gcode = gcode;
            FigDt = obj;
            Len = obj.Length();
            LenTotal = Len + ll;
            return LenTotal;
        }
        /// <summary>
        /// 画像データ作成
        /// </summary>
        /// <param name="str"></param>
        /// <param name="gcode"></param>
        /// <param name="obj"></param>
        /// <param name="ll"></param>
        /// <returns></returns>
        public double Set(string str, int gcode, ClsArc obj, double ll)
        {
            strNC = str;
            Gcode = gcode;
            FigDt = obj;
            Len = obj.Length();
            LenTotal = Len + ll;
            return LenTotal;
        }
        /// <summary>
        /// LVD作成
        /// </summary>
        /// <param name="nn"></param>
        /// <returns></returns>
        public ListViewItem GetLvd(int nn)
        {
            string[] s = new string[6];
            // The row number is zero-padded to four digits, so 7 becomes 0007; s[5] is left null.
            s[0] = nn.ToString("0000");
            s[1] = strNC;
            s[2] = "";
            if (Gcode != -1) s[2] = Gcode.ToString("00");
            s[3] = "";
            s[4] = "";
            // Length columns are filled only when a figure is attached, so moves that were not
            // stored show blank lengths.
            if (FigDt != null)
            {
                s[3] = Len.ToString("0.00");
                s[4] = LenTotal.ToString("0.00");
            }
            ListViewItem lvd = new ListViewItem(s);
            lvd.BackColor = Color.White;
            int n1;
            // Colours are applied in sequence and the last match wins. M124 gives yellow, an S
            // value of 1 overrides it with light blue, and a sub-program call overrides both with
            // green.
            n1 = ClsString.ChkInStr(strNC, "M124");
            if (n1 != -1) lvd.BackColor = Color.Yellow;
            if (ChkNoS() == 1) lvd.BackColor = Color.LightBlue;
            if (ChkNoSub() > 0) lvd.BackColor = Color.LawnGreen;
            return lvd;
        }
        /// <summary>
        /// ストッチデータのDとSが取れる
        /// </summary>
        /// <returns></returns>
        public int ChkNoDS()
        {
            // The S value is returned only when the D value is positive and equal to it; for
            // example D1 with S1 gives 1, and any other case gives -1.
            int ds = -1;
            string str = strNC;
            int nd = ClsString.ChkNoChar(str, 'D');
            if (nd > 0)
            {
                int ns = ClsString.ChkNoChar(str, 'S');
                if (nd == ns)
                {
                    ds = ns;
                }
            }
            return ds;
        }
        /// <summary>
        /// Sが取れるか
        /// </summary>
        /// <returns></returns>
        public int ChkNoS()
        {
            string str = strNC;
            int ns = ClsString.ChkNoChar(str, 'S');
            return ns;
        }
        /// <summary>
        /// サブプログラムのよび出しが取れるか
        /// </summary>
        /// <returns></returns>
        public int ChkNoSub()
        {
            // A number is returned only when the line contains M98P and the value read for P is
            // positive; otherwise the result is -1.
            int nsub = -1;
            string str = strNC;
            int ns = ClsString.ChkInStr(str, "M98P");
            if (ns > -1)
            {
                int ss = ClsString.ChkNoChar(str, 'P');
                if (ss > 0)
                {
                    nsub = ss;
                }
            }
            return nsub;
        }
    }
    /// <summary>
    /// NCプログラム仕分けクラス
    /// </summary>
    public class ClsNcFigChk
    {
        /// <summary>
        /// pt and pu hold the tool point and UV point reached by the previous line. NcDataDraw
        /// starts from them and stores the new points at its end.
        /// </summary>
        public ClsXYZ pt = new ClsXYZ();
        public ClsXYZ pu = new ClsXYZ();
        /// <summary>
        /// uvOld keeps the last U and V values themselves, before X and Y are added, for the
        /// incremental UV mode.
        /// </summary>
        public ClsXYZ uvOld = new ClsXYZ();
        /// <summary>
        /// With AbsInc at 1, each X, Y and Z value is added to the previous point; with 0 it is
        /// used as is. It starts at 1, G91 sets it to 1 and G90 sets it to 0.
        /// </summary>
        private int AbsInc = 1;
        private int UvInc = 0;
        /// <summary>
        /// gcode is modal: it keeps the last G0 to G3 seen, so a line with only coordinates reuses
        /// it.
        /// </summary>
        private int gcode = -1;
        private int ChkUv = 0;
        private double NcScale = 1.0;
        /// <summary>
        /// UvLinCt counts UV moves to space out the UV guide lines and wraps to 0 after passing the
        /// WTaper limit.
        /// </summary>
        private int UvLinCt = 0;
        public double pAng = 0.0;
        public double cAng = 0.0;
        public double UVz = 30.0;
        /// <summary>
        /// Running length of the stored segments, passed into ClsNcFig.Set and reset to 0 by a
        /// moving line that carries G40, G41 or G42.
        /// </summary>
        public double LenTotal = 0.0;
        private ClsNcDataVal NcVal = new ClsNcDataVal();
        private ClsNcEnv NcEnv = new ClsNcEnv();
        private bool SwScode = false;
        /// <summary>
        /// NCプログラム読み込み
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public ClsNcFig NcDataDraw(string buf)
        {
            // The raw text is stored before any check, so every line, including the ones skipped
            // below, is kept and saved back unchanged.
            ClsNcFig fig = new ClsNcFig();
            fig.strNC = buf;
            ClsXYZ xyz = new ClsXYZ();
            ClsXYZ xyz0 = new ClsXYZ();
            ClsXYZ xyzij = new ClsXYZ();
            ClsXYZ xyzUv = new ClsXYZ();
            ClsXYZ ptOld = new ClsXYZ();
            int gcodeIn = 0;
            int i, x, c;
            // xyz starts at the previous point so that axes missing from the line keep their old
            // values. xyz0 is the segment start and ptOld is the previous UV point.
            xyz.Set(pt);
            xyz0.Set(pt);
            xyzUv.Set(pu);
            ptOld.Set(pu);
            // Uppercasing lets lower-case letters match the character codes tested below.
            string buf1 = buf.ToUpper();
            c = NcVal.EqualCheck(buf1);
            // A line flagged by EqualCheck is handed to StrCvtEqual and yields no figure, leaving
            // pt and pu unchanged.
            if (c > 0)
            {
                NcVal.StrCvtEqual(buf1, c);
                return fig;
            }
            c = NcVal.ValCheck(buf1);
            // StrCvt is applied repeatedly until ValCheck reports nothing left to convert.
            while (c > 0)
            {
                buf1 = NcVal.StrCvt(buf1);
                c = NcVal.ValCheck(buf1);
            }
            buf1 = NcVal.StrCvtKakko(buf1);
            int length = buf1.Length;
            if (length < 1) return fig;
            // While the latched S switch is off, the line is returned without geometry and before
            // pt is updated, so positions are not tracked across those lines.
            SwScode = ChkS(buf1, SwScode);
            if (!SwScode) return fig;
            for (i = 0; i < length; i++)
            {
                // Characters are compared by UTF-16 code: 71 G, 88 X, 89 Y, 90 Z, 85 U, 86 V and
                // 67 C. I, J, K and R are accepted here but only read by the arc pass below.
                c = buf1[i];
                x = ChkGXYZIJKUV((int)c);
                if (x > 0)
                {
                    // GetNumData reads the number after the letter at position i; an empty result
                    // leaves the value unchanged.
                    string sc = ClsString.GetNumData(i, buf1);
                    if (sc.Length > 0)
                    {
                        if (c == 71)
                        {
                            gcodeIn = ClsValue.StrToInt(sc);
                            // G91 and G90 only switch the mode, and G0 to G3 set the modal code.
                            // Any other G number leaves both alone, and G4 ends the line at once
                            // with no figure and no position update.
                            if (gcodeIn == 91) AbsInc = 1;
                            if (gcodeIn == 90) AbsInc = 0;
                            if (gcodeIn == 0) gcode = gcodeIn;
                            if (gcodeIn == 1) gcode = gcodeIn;
                            if (gcodeIn == 2) gcode = gcodeIn;
                            if (gcodeIn == 3) gcode = gcodeIn;
                            if (gcodeIn == 4) return fig;
                        }
                        if (c == 88)
                        {
                            if (gcode != 4)
                            {
                                xyz.x = ClsValue.StrToDouble(sc) * NcScale;
                                // Example in incremental mode: a previous x of 10 with X5 gives
                                // 15; with AbsInc 0 the result is 5.
                                if (AbsInc == 1) xyz.x += xyz0.x;
                            }
                        }
                        if (c == 89)
                        {
                            xyz.y = ClsValue.StrToDouble(sc) * NcScale;
                            if (AbsInc == 1) xyz.y += xyz0.y;
                        }
                        if (c == 90)
                        {
                            xyz.z = ClsValue.StrToDouble(sc) * NcScale;
                            if (AbsInc == 1) xyz.z += xyz0.z;
                        }
                        if (c == 85)
                        {
                            ChkUv = 1;
                            xyzUv.x = ClsValue.StrToDouble(sc) * NcScale;
                            if (UvInc == 1) xyzUv.x += uvOld.x;
                            uvOld.x = xyzUv.x;
                            // The U offset is stored in uvOld and then added to xyz.x as parsed so
                            // far, so an X word later on the same line is not included.
                            xyzUv.x += xyz.x;
                        }
                        if (c == 86)
                        {
                            ChkUv = 1;
                            xyzUv.y = ClsValue.StrToDouble(sc) * NcScale;
                            if (UvInc == 1) xyzUv.y += uvOld.y;
                            uvOld.y = xyzUv.y;
                            xyzUv.y += xyz.y;
                        }
                        if (c == 67)
                        {
                            cAng = ClsValue.StrToDouble(sc);
                            // In incremental mode C is added to pAng.
                            if (AbsInc == 1) cAng += pAng;
                        }
                    }
                }
            }
            // The arc pass runs for every line while the modal code is G2 or G3. The centre
            // defaults to the start point, and I, J and K are offsets from it.
            if (gcode == 2 || gcode == 3)
            {
                xyzij.Set(xyz0);
                for (i = 0; i < length; i++)
                {
                    c = buf1[i];
                    if (c == 73 || c == 74 || c == 75)
                    {
                        string sc = ClsString.GetNumData(i, buf1);
                        if (sc.Length > 0)
                        {
                            if (c == 73) xyzij.x = xyz0.x + ClsValue.StrToDouble(sc) * NcScale;
                            if (c == 74) xyzij.y = xyz0.y + ClsValue.StrToDouble(sc) * NcScale;
                            if (c == 75) xyzij.z = xyz0.z + ClsValue.StrToDouble(sc) * NcScale;
                        }
                    }
                    if (c == 82)
                    {
                        string sc = ClsString.GetNumData(i, buf1);
                        if (sc.Length > 0)
                        {
                            // With R, the centre is one of the two intersections of circles of
                            // radius |R| around start and end. A trial arc from cp.pa decides
                            // between pa and pb through chkAngle, and a negative R takes the other
                            // point.
                            double r = ClsValue.StrToDouble(sc) * NcScale;
                            double ra = Math.Abs(r);
                            ClsCrossPoints cp = new ClsCrossPoints();
                            ClsArc arc1 = new ClsArc(xyz0, ra);
                            ClsArc arc2 = new ClsArc(xyz, ra);
                            cp = arc1.crsrr(arc2);
                            if (gcode == 2)
                            {
                                // The trial arc gets end then start for G2, and start then end for
                                // G3, the same argument order as the final arcs below.
                                arc1 = new ClsArc(cp.pa, ra, xyz, xyz0);
                                if (arc1.chkAngle() == 0)
                                {
                                    xyzij.Set(cp.pa);
                                    if (r < 0) xyzij.Set(cp.pb);
                                }
                                else
                                {
                                    xyzij.Set(cp.pb);
                                    if (r < 0) xyzij.Set(cp.pa);
                                }
                            }
                            else
                            {
                                arc1 = new ClsArc(cp.pa, ra, xyz0, xyz);
                                if (arc1.chkAngle() == 0)
                                {
                                    xyzij.Set(cp.pa);
                                    if (r < 0) xyzij.Set(cp.pb);
                                }
                                else
                                {
                                    xyzij.Set(cp.pb);
                                    if (r < 0) xyzij.Set(cp.pa);
                                }
                            }
                        }
                    }
                }
            }
            // G92 moves the segment start onto the new point, so under a modal G1 the line becomes
            // zero length and the distance check skips it.
            if (gcodeIn == 92)
            {
                xyz0.Set(xyz);
                pt.Set(xyz);
            }
            // SwSaveFig is static, so this on/off state carries over between ClsNcFigChk instances
            // and between file loads.
            if (ChkG4142(buf) > -1)
            {
                SwSaveFig = 1;
            }
            if (ChkG40(buf) > -1)
            {
                SwSaveFig = 0;
            }
            // A G0 move leaves FigDt null, so it adds nothing to LenTotal and is left out of
            // length and figure lists.
            if (gcode == 0)
            {
                ClsLine line = new ClsLine();
                line.Em.FigColor = ClsColor.LColor_RED;
                line.Set(xyz0, xyz);
                if (xyz0.Distance3D(xyz) > 0.0)
                {
                    if (ChkG404142(buf) == -1)
                    {
                    }
                }
            }
            else if (gcode == 1)
            {
                ClsLine line = new ClsLine();
                line.Set(xyz0, xyz);
                // Zero-length moves are ignored. A move that carries G40, G41 or G42 is not stored
                // and resets the running length, so LenTotal restarts on the compensated path.
                if (xyz0.Distance3D(xyz) > 0.0)
                {
                    if (ChkG404142(buf) == -1)
                    {
                        if (SwSaveFig == 1) LenTotal = fig.Set(buf, gcode, line, LenTotal);
                    }
                    else
                    {
                        LenTotal = 0;
                    }
                }
                if (ChkUv > 0)
                {
                    // The UV path runs from the previous UV point to the new one, with both forced
                    // to height UVz.
                    ClsLine lineUv = new ClsLine();
                    lineUv.Em.FigColor = NcEnv.WTaper.UvColor;
                    ClsXYZ pp1 = new ClsXYZ(ptOld);
                    pp1.z = UVz;
                    ClsXYZ pp2 = new ClsXYZ(xyzUv);
                    pp2.z = UVz;
                    lineUv.Set(pp1, pp2);
                    if (UvLinCt == 0)
                    {
                        // UVライン
                        ClsLine line1 = new ClsLine();
                        line1.Em.FigColor = NcEnv.WTaper.UvLinCol;
                        line1.Set(pp1, xyz0);
                    }
                    // With a limit of 5 the counter is 0 on moves 1, 7, 13 and so on, so every
                    // sixth UV move gets a guide line.
                    UvLinCt++;
                    if (UvLinCt > NcEnv.WTaper.UvLinCt) UvLinCt = 0;
                }
            }
            else if (gcode == 2)
            {
                // The radius is the 2D distance from the centre to the start point. G2 builds the
                // arc with end before start, and G3 with start before end.
                double r = xyzij.Distance2D(xyz0);
                ClsArc Arcd = new ClsArc(xyzij, r, xyz, xyz0);
                Arcd.d3 = 1;
                if (ChkG404142(buf) == -1)
                {
                    if (SwSaveFig == 1) LenTotal = fig.Set(buf, gcode, Arcd, LenTotal);
                }
                else
                {
                    LenTotal = 0;
                }
            }
            else if (gcode == 3)
            {
                double r = xyzij.Distance2D(xyz0);
                ClsArc Arcd = new ClsArc(xyzij, r, xyz0, xyz);
                Arcd.d3 = 1;
                if (ChkG404142(buf) == -1)
                {

                    if (SwSaveFig == 1) LenTotal = fig.Set(buf, gcode, Arcd, LenTotal);
                }
                else
                {
                    LenTotal = 0;
                }
            }
            // Storing the reached points here makes the next line start where this one ended.
            pt.Set(xyz);
            pu.Set(xyzUv);
            return fig;
        }
         
        /// <summary>
        /// Returns 1 for the eleven codes G, X, Y, Z, I, J, K, U, V, R and C, and 0 for any other
        /// character.
        /// </summary>
        private int ChkGXYZIJKUV(int ch)
        {
            int n = 0;
            if (ch == 71) n = 1;
            if (ch == 88) n = 1;
            if (ch == 89) n = 1;
            if (ch == 90) n = 1;
            if (ch == 73) n = 1;
            if (ch == 74) n = 1;
            if (ch == 75) n = 1;
            if (ch == 85) n = 1;
            if (ch == 86) n = 1;
            if (ch == 82) n = 1;
            if (ch == 67) n = 1;
            return n;
        }
        /// <summary>
        /// G42があるか
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public int ChkG42(string buf)
        {
            int nn = ClsString.ChkInStr(buf, "G42");
            return nn;
        }
        /// <summary>
        /// G41があるか
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public int ChkG41(string buf)
        {
            int nn = ClsString.ChkInStr(buf, "G41");
            return nn;
        }
        /// <summary>
        /// G40があるか
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public int ChkG40(string buf)
        {
            int nn = ClsString.ChkInStr(buf, "G40");
            return nn;
        }
        /// <summary>
        /// G40, G41, G42 があるか
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public int ChkG404142(string buf)
        {
            // Returns the ChkInStr result for G40, else G41, else G42, so -1 means none of the
            // three was found.
            int nn = ChkG40(buf);
            if (nn == -1)
            {
                nn = ChkG41(buf);
            }
            if (nn == -1)
            {
                nn = ChkG42(buf);
            }
            return nn;
        }
        /// <summary>
        /// G41, G42 があるか
        /// </summary>
        /// <param name="buf"></param>
        /// <returns></returns>
        public int ChkG4142(string buf)
        {
            // G40 is not checked here, so a G40 line returns -1 and does not set SwSaveFig.
            int nn = ChkG41(buf);
            if (nn == -1)
            {
                nn = ChkG42(buf);
            }
            return nn;
        }

        public bool ChkS(string buf, bool SwS)
        {
            // Example: a line with S1 turns the switch on, S0 or S2 turns it off, and a line with
            // no S keeps the incoming SwS.
            bool sw = false;
            int n = ClsString.ChkInStr(buf, "S");
            if (n < 0)
            {
                if (SwS) sw = true;
            }
            else
            {
                string sn = ClsString.GetNumData(n, buf);
                int ns = ClsValue.StrToInt(sn);
                if (ns == 1) sw = true;
            }
            return sw;
        }
        /// <summary>
        /// ワーク外の動きを留妥に記憶させる
        /// </summary>
        public static int SwSaveFig = 0;

    }
    /// <summary>
    /// ＮＣプログラムのリストクラス
    /// </summary>
    public class ClsNcFigList : ArrayList
    {
        /// <summary>
        /// Elements are ClsNcFig records or, after grouping, nested ClsNcFigList groups. StitchData
        /// holds the stitch values of a group.
        /// </summary>
        public ClsWeightLen WeightLn = new ClsWeightLen();
        public ClsStitch StitchData = new ClsStitch();
        /// <summary>
        /// リストの初期化
        /// </summary>
        public void Init()
        {
            Clear();
        }
        /// <summary>
        /// データをセットする
        /// </summary>
        /// <param name="dList"></param>
        public void Set(ArrayList dList)
        {
            // A fresh parser per call starts from its default point and modes, but the list is not
            // cleared, so new records are appended.
            ClsNcFigChk chk = new ClsNcFigChk();
            foreach (string str in dList)
            {
                ClsNcFig fig = chk.NcDataDraw(str);
                Add(fig);
            }
        }
        public void Set(ClsNcFigList dList)
        {
            Clear();
            // The elements added are the same ClsNcFig or group objects as in dList, so later
            // edits to them show in both lists.
            WeightLn = dList.WeightLn;
            StitchData = dList.StitchData;
            foreach (object obj in dList)
            {
                Add(obj);
            }
        }
        /// <summary>
        /// Loadする
        /// </summary>
        /// <param name="strFlnm"></param>
        public void Load(string strFlnm)
        {
            ArrayList strList = ClsSystem.GetStringData(0, strFlnm);
            Set(strList);
        }
        /// <summary>
        /// 保存する
        /// </summary>
        /// <param name="strFlnm"></param>
        public void Save(string strFlnm)
        {
            // Only top-level ClsNcFig records are accepted by the loop in GetDataList, so a list
            // holding groups must first be flattened with MakeNcFigList.
            ArrayList strList = GetDataList();
            ClsSystem.PutStringData(strFlnm, strList);
        }
        /// <summary>
        /// strDataListを作る
        /// </summary>
        /// <returns></returns>
        public ArrayList GetDataList()
        {
            ArrayList strList = new ArrayList();
            foreach (ClsNcFig fig in this)
            {
                strList.Add(fig.strNC);
            }
            return strList;
        }
        /// <summary>
        /// データの全長をプロットする
        /// </summary>
        /// <returns></returns>
        public double GetLen()
        {
            // Unlike LenTotal, this sums every stored line and arc without resets at G40, G41 or
            // G42.
            double len = 0;
            foreach (ClsNcFig fig in this)
            {
                if (fig.FigDt == null) continue;
                if (fig.FigDt.GetType().ToString() == "TalvaTia.Fig.ClsLine")
                {
                    ClsLine ln = (ClsLine)fig.FigDt;
                    len += ln.Length();
                }
                else if (fig.FigDt.GetType().ToString() == "TalvaTia.Fig.ClsArc")
                {
                    ClsArc ln = (ClsArc)fig.FigDt;
                    len += ln.Length();
                }

            }
            return len;
        }
        /// <summary>
        /// 図形リストを作る
        /// </summary>
        /// <returns></returns>
        public ClsFigList GetFigList()
        {
            ClsFigList figList = new ClsFigList();
            foreach (ClsNcFig fig in this)
            {
                if (fig.FigDt == null) continue;
                if (fig.FigDt.GetType().ToString() == "TalvaTia.Fig.ClsLine")
                {
                    ClsLine ln = (ClsLine)fig.FigDt;
                    figList.Add(ln);
                }
                else if (fig.FigDt.GetType().ToString() == "TalvaTia.Fig.ClsArc")
                {
                    ClsArc ln = (ClsArc)fig.FigDt;
                    figList.Add(ln);
                }

            }
            return figList;
        }
        public void SetStetch(ArrayList LenList, double la)
        {
            // Old M124 words are removed first, so repeated runs do not stack marks.
            DelM124();
            foreach (double ln in LenList)
            {
                SetStetch(ln, la);
            }
        }
        /// <summary>
        /// A record is marked when lc falls inside its span from LenTotal - Len up to LenTotal.
        /// Segments no longer than la get a plain M124; longer ones get M124P with la scaled by
        /// 10000, signed by the nearer end.
        /// </summary>
        public void SetStetch(double lc, double la)
        {
            foreach (ClsNcFig fig in this)
            {
                if (fig.FigDt == null) continue;
                double l1 = (fig.LenTotal - fig.Len);
                double l2 = fig.LenTotal;
                if (l1 <= lc && lc < l2)
                {
                    if (fig.Len <= la)
                    {
                        fig.strNC += "M124";
                    }
                    else
                    {
                        // Example: la 0.5, a segment from 10 to 12 and lc 10.4. Len 2 exceeds 0.5,
                        // P becomes 5000, and d1 0.4 is less than d2 1.6, so M124P5000 is
                        // appended; lc 11.8 would give M124P-5000.
                        la *= 10000;
                        double d1 = (lc - l1);
                        double d2 = (l2 - lc);
                        if (d1 < d2)
                        {
                            fig.strNC += "M124P" + la.ToString("0");
                        }
                        else
                        {
                            fig.strNC += "M124P-" + la.ToString("0");
                        }
                    }
                }
            }
        }
        /// <summary>
        /// M124を消す
        /// </summary>
        public void DelM124()
        {
            foreach (ClsNcFig fig in this)
            {
                string buf = fig.strNC;
                // Everything from the first M124 to the end of the line is cut, including any
                // words after it.
                int n = ClsString.ChkInStr(buf, "M124");
                if (n < 0) continue;
                buf = buf.Substring(0, n);
                fig.strNC = buf;
            }
        }
        /// <summary>
        /// StrSrcのある行を返す
        /// </summary>
        /// <param name="StrSrc"></param>
        /// <returns></returns>
        public ArrayList ChkStrData(string StrSrc)
        {
            // Returns the zero-based indices of the records whose text contains StrSrc.
            ArrayList ls = new ArrayList();
            int i = 0;
            foreach (ClsNcFig fig in this)
            {
                int n = ClsString.ChkInStr(fig.strNC, StrSrc);
                if (n >= 0) ls.Add(i);
                i++;
            }
            return ls;
        }
        /// <summary>
        /// ストッチデータの列をまとめる
        /// </summary>
        /// <returns></returns>
        public ClsNcFigList GetDsLists()
        {
            ClsNcFigList lists = new ClsNcFigList();
            ClsNcFigList list = new ClsNcFigList();
            // A record with S 1 opens a group, or closes the current group and opens a new one. A
            // value above 1 closes the group and stops collecting, and other values keep the
            // state. Records outside groups are dropped, and the closing record is not included.
            int swds = 0;
            foreach (ClsNcFig fig in this)
            {
                int ns = fig.ChkNoS();
                if (swds == 1)
                {
                    if (ns == 1)
                    {
                        lists.Add(list);
                        list = new ClsNcFigList();
                        swds = 1;
                    }
                }
                else
                {
                    if (ns == 1)
                    {
                        swds = 1;
                    }
                }
                if (ns > 1)
                {
                    if (swds == 1)
                    {
                        lists.Add(list);
                        list = new ClsNcFigList();
                    }
                    swds = 0;
                }
                if (swds == 1) list.Add(fig);
            }
            if (list.Count > 0)
            {
                lists.Add(list);
            }
            return lists;
        }

        public ClsNcSubList GetSubLists()
        {
            ClsNcSubList SubLists = new ClsNcSubList();
            foreach (ClsNcFig fig in this)
            {
                int n = fig.ChkNoSub();
                if (n > 0)
                {
                    ClsNcSub sub = new ClsNcSub();
                    sub.No = n;
                    SubLists.Add(sub);
                }
            }
            // One entry is made per M98P call, holding its P number, and the list is then passed
            // through ReList.
            SubLists = SubLists.ReList();
            return SubLists;
        }
        public ClsNcFigList MakeNcFigList()
        {
            ClsNcFigList lists = new ClsNcFigList();
            foreach (object obj in this)
            {
                // Flattens nested groups recursively, matching by exact type name; elements of any
                // other type are dropped.
                if (obj.GetType().ToString() == "TalvaTia.NC.CoreStitch.ClsNcFig")
                {
                    lists.Add(obj);
                }
                else if (obj.GetType().ToString() == "TalvaTia.NC.CoreStitch.ClsNcFigList")
                {
                    ClsNcFigList lists1 = (ClsNcFigList)obj;
                    ClsNcFigList lists2 = lists1.MakeNcFigList();
                    foreach (object obj2 in lists2)
                    {
                        lists.Add(obj2);
                    }
                }
            }
            return lists;
        }
        /// <summary>
        /// LVDを作る
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public ListViewItem GetLvd(int no)
        {
            string[] s = new string[6];
            s[0] = no.ToString();
            // The list must be non-empty with a ClsNcFig first, otherwise the indexing or the cast
            // throws.
            ClsNcFig fig = (ClsNcFig)this[0];
            s[1] = fig.strNC;
            s[2] = "";
            if (StitchData.SwOC)
            {
                s[2] = "C";
            }
            s[3] = StitchData.Weight.ToString("0.00");//組まれたストッチの重量
            s[4] = StitchData.StitchLen.ToString("0.00");//重量からストッチの長さ
            s[5] = StitchData.StNo.ToString();//ストッチ数
            ListViewItem lvd = new ListViewItem(s);
            return lvd;
        }
        /// <summary>
        /// 加算回数、厚さ
        /// </summary>
        /// <param name="Sw"></param>
        /// <param name="hij"></param>
        /// <param name="thk"></param>
        /// <param name="nn"></param>
        public void Calc(int Sw,double hij, double thk, int nn)
        {
            // This list must hold only ClsNcFigList groups, like D1S1List built by GetNextData.
            // Each group receives this list's WeightLn and its own stitch values.
            StitchData.Hijyu = hij;
            StitchData.Thick = thk;
            StitchData.StNo = nn;
            foreach (ClsNcFigList figLists in this)
            {
                figLists.WeightLn = WeightLn;
                figLists.StitchData.Set(hij, thk, nn);
                ClsFigList figList = figLists.GetFigList();
                figLists.StitchData.SwOC = figList.ChkFigClosed();
                figLists.StitchData.Menseki = figLists.GetMenseki();
                // Order matters: GetWeight sets StitchLen and GetStetchPosList sets LenList, and
                // SetStetch below reads both.
                figLists.GetWeight();//StitchData.Weight
                figLists.GetStetchPosList();
                if (Sw == 1)
                { 
                    double ln = figLists.StitchData.StitchLen;//ストッチ1列の長さ
                    int n = figLists.StitchData.StNo;//ストッチ数
                    // Example: StitchLen 2.0 with 4 stitches gives a mark length of 0.5 passed as
                    // la; with 0 stitches the division gives a non-finite value.
                    ln = ln / n;
                    figLists.SetStetch(figLists.StitchData.LenList, ln);
                }
            }
        }
        /// <summary>
        /// 面積の計算を行う
        /// </summary>
        /// <returns></returns>
        public double GetMenseki()
        {
            ClsFigList figList = GetFigList();
            ClsMaxMin MaxMin = figList.GetMaxMin();
            // The area is the larger of the X-direction and Y-direction results over the figures'
            // bounding box.
            double Menseki1 = figList.GetAreaX(0.01, MaxMin.Max, MaxMin.Min);
            double Menseki2 = figList.GetAreaY(0.01, MaxMin.Max, MaxMin.Min);
            double Menseki = Menseki1;
            if (Menseki < Menseki2) Menseki = Menseki2;
            return Menseki;
        }
        /// <summary>
        /// 重量を求める
        /// </summary>
        public double GetWeight()
        {
            double Weight = StitchData.GetWeight();//組みの加重
            StitchData.Weight = Weight;//StitchData.Weight
            // The weight from StitchData is turned into a stitch length through WeightLn, and both
            // results are stored on StitchData.
            StitchData.StitchLen = WeightLn.GetLen(Weight);//加重からストッチの長さ（GetLen）
            return Weight;
        }
        /// <summary>
        /// ストッチトの位置リスト作成
        /// </summary>
        /// <returns></returns>
        public ArrayList GetStetchPosList()
        {
            double flen = GetLen();
            int StNo = StitchData.StNo;//ストッチ数
            // Positions start half a spacing in and step by a full spacing. Example: length 100
            // with 4 stitches gives 12.5, 37.5, 62.5 and 87.5; with 0 stitches only one non-finite
            // entry is added.
            double ll1 = flen / StNo;//ストッチ間隔
            double ll2 = ll1 / 2;
            ArrayList lenList = new ArrayList();
            double ln = 0;
            ln += ll2;
            lenList.Add(ln);
            for (int i = 0; i < (StNo - 1); i++)
            {
                ln += ll1;
                lenList.Add(ln);
            }
            StitchData.LenList = lenList;
            return lenList;
        }
    }
    /// <summary>
    /// ＮＣプログラムメインクラス
    /// </summary>
    public class ClsNcFigMain
    {
        public string strFlnm = "";
        public string strPath = "";
        public ClsWeightLen WeightLn = new ClsWeightLen();
        /// <summary>
        /// MainList holds the flat records as read. NextList holds them in order with each S1 group
        /// replaced by a group list. D1S1List holds only those groups, the same objects as in
        /// NextList, so marks added through one show in the other.
        /// </summary>
        public ClsNcFigList MainList = new ClsNcFigList();
        public ClsNcFigList NextList = new ClsNcFigList();
        public ClsNcFigList D1S1List = new ClsNcFigList();
        public ClsNcSubList SubnList = new ClsNcSubList();
        /// <summary>
        /// 初期化する
        /// </summary>
        public void Init()
        {
            strFlnm = "";
            strPath = "";
            MainList.Clear();
            NextList.Clear();
            D1S1List.Clear();
            SubnList.Clear();
        }
        /// <summary>
        /// ロードする
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public void Load(string str)
        {
            strPath = ClsFlnmData.GetPath(str);
            strFlnm = ClsFlnmData.GetFlnm(str);
            MainList.Clear();
            MainList.Load(str);
            // GetNextData needs MainList loaded, and GetSubData reads the M98P calls in MainList.
            GetNextData();
            GetSubData();
        }
        /// <summary>
        /// 保存する
        /// </summary>
        /// <param name="strpath"></param>
        public void SavePath(string strpath)
        {
            strpath = ChkPath(strpath);
            // MainList is replaced by the flattened NextList so that marks made on groups are
            // written. Each sub-program is saved the same way under its own file name in the same
            // folder.
            MainList = NextList.MakeNcFigList();
            MainList.Save(strpath + strFlnm);
            foreach (ClsNcSub sub in SubnList)
            {
                sub.FigMain.MainList = sub.FigMain.NextList.MakeNcFigList();
                sub.FigMain.MainList.Save(strpath + sub.FigMain.strFlnm);
            }
        }
        /// <summary>
        /// パスの末尾に\をつける
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string ChkPath(string str)
        {
            // The separator is added only when missing, so plain concatenation with a file name
            // gives a valid path.
            if (!str.EndsWith(@"\"))
            {
                str += @"\";
            }
            return str;
        }
        /// <summary>
        /// データをセットする
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsNcFigMain obj)
        {
            strFlnm = obj.strFlnm;
            strPath = obj.strPath;
            MainList.Set(obj.MainList);
            NextList.Set(obj.NextList);
            D1S1List.Set(obj.D1S1List);
            SubnList.Set(obj.SubnList);
        }
        /// <summary>
        /// サブメインデータを作る
        /// </summary>
        public void GetSubData()
        {
            SubnList.Clear();
            ClsNcSubList source = MainList.GetSubLists();
            // Works level by level. Subs with a non-empty file name are kept, and their own M98P
            // calls form the next level, until a level yields none. The collected set goes through
            // ReList at the end.
            while (source.Count > 0)
            {
                ArrayList flist = source.GetFileName(1, strPath);
                ClsNcSubList dest = new ClsNcSubList();
                foreach (ClsNcSub sub in source)
                {
                    if (!sub.FigMain.strFlnm.Equals(""))
                    {
                        SubnList.Add(sub);
                        ClsNcSubList sub2 = sub.FigMain.MainList.GetSubLists();
                        foreach (ClsNcSub sub3 in sub2)
                        {
                            dest.Add(sub3);
                        }
                    }
                }
                source.Clear();
                source = dest.ReList();
            }
            SubnList = SubnList.ReList();
        }
        /// <summary>
        /// リストの作成
        /// </summary>
        public void GetNextData()
        {
            NextList.Clear();
            D1S1List.Clear();
            ClsNcFigList list1 = new ClsNcFigList();
            // Same grouping rules as GetDsLists, except that records outside groups are added to
            // NextList one by one, so NextList keeps program order.
            int swds = 0;
            foreach (ClsNcFig fig in MainList)
            {
                int ns = fig.ChkNoS();
                if (swds == 1)
                {
                    if (ns == 1)
                    {
                        D1S1List.Add(list1);
                        NextList.Add(list1);
                        list1 = new ClsNcFigList();
                        swds = 1;
                    }
                }
                else
                {
                    if (ns == 1)
                    {
                        swds = 1;
                    }
                }
                if (ns > 1)
                {
                    if (swds == 1)
                    {
                        D1S1List.Add(list1);
                        NextList.Add(list1);
                        list1 = new ClsNcFigList();
                    }
                    swds = 0;
                }
                if (swds == 1)
                {
                    list1.Add(fig);
                }
                if (swds == 0)
                {
                    // The closing record with S above 1 already has swds 0 here, so it goes into
                    // NextList as a single record.
                    NextList.Add(fig);
                }
            }
            if (list1.Count > 0)
            {
                D1S1List.Add(list1);
                NextList.Add(list1);
            }
        }
        /// <summary>
        /// ネクストデータからメインリストを作る。
        /// </summary>
        public void MakeMainList()
        {
            MainList.Clear();
            MainList = NextList.MakeNcFigList();
        }
    }
    /// <summary>
    /// サブプログラムクラス
    /// インスタンスでサブプログラムクラス入ってる
    /// </summary>
    public class ClsNcSub
    {
        /// <summary>
        /// No is the sub-program number taken from the P value of an M98P call.
        /// </summary>
        public int No = 0;
        public ClsNcFigMain FigMain = new ClsNcFigMain();

        /// <summary>
        /// データ-をセットする
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsNcSub obj)
        {
            No = obj.No;
            FigMain.Set(obj.FigMain);
        }
        /// <summary>
        /// ファイル名を検索する
        /// </summary>
        /// <param name="strPath"></param>
        /// <returns>ない時は、Falseが返ります</returns>
        public bool FileSrch(string strPath)
        {
            strPath = ChkPath(strPath);
            // Only files matching *.NC in the folder are searched.
            ArrayList str1 = ClsFlnmData.GetFileList(strPath, "*.NC");
            bool sw = GetFlnm(str1);
            return sw;
        }
        public bool GetFlnm(ArrayList FileList)
        {
            bool sw = false;
            foreach (string str in FileList)
            {
                // The name is upper-cased, and ".NC" and every letter O are removed before
                // parsing, so O1234.NC gives 1234. The first file whose number equals No is stored
                // with its original spelling.
                string str1 = str.ToUpper();
                str1 = str1.Replace(".NC", "");
                str1 = str1.Replace("O", "");
                int nn = ClsValue.StrToInt(str1);
                if (No == nn)
                {
                    FigMain.strFlnm = str;
                    sw = true;
                    break;
                }
            }
            return sw;
        }
        /// <summary>
        /// パスの末尾に\をつける
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string ChkPath(string str)
        {
            if (!str.EndsWith(@"\"))
            {
                str += @"\";
            }
            return str;
        }
        /// <summary>
        /// データを取得する
        /// </summary>
        public void GetData(string strPath)
        {
            strPath = ChkPath(strPath);
            FigMain.strPath = strPath;
            string strFname = strPath + FigMain.strFlnm;
            // Loading the sub-program also groups its records and resolves its own sub-programs
            // through ClsNcFigMain.Load.
            FigMain.Load(strFname);
        }
        /// <summary>
        /// LVDを作る
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public ListViewItem GetLvd(int no)
        {
            // Only the number and file-name columns are filled; s[2] stays null.
            string[] s = new string[3];
            s[0] = no.ToString();
            s[1] = FigMain.strFlnm;
            ListViewItem lvd = new ListViewItem(s);
            return lvd;
        }
    }
}
