/*
 * Parses one NC program line against the previous tool position and keeps the result as a drawable
 * shape in obj: a ClsGLine, a ClsGArc or a ClsNop. Convert fills obj with points converted by
 * mmToMeter, and GetStPos, GetEdPos and Length read them back, turning positions into millimetres
 * again with meterToMM. These readers pick the shape by comparing obj.GetType().ToString() with
 * full type names, so Convert or Set must fill obj before they run; on a null obj, GetType throws.
 * ChkAbsInc and ChkGcode scan the same StrNc text for modal G words and overwrite Gtype as they
 * go.
 */
using System;
using System.Windows.Forms;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.Fig;

namespace TalvaTia.ClsNC
{
    public class ClsNcEditData
    {
        /// <summary>
        /// Values for the AbsInc argument of Convert; only NC_INC adds the previous position to X,
        /// Y and Z.
        /// </summary>
        public const int NC_INC = 1;
        public const int NC_ABS = 0;

        /// <summary>
        /// Values for stat; StatDelete makes the position and length readers skip obj.
        /// </summary>
        public const int StatNormal = 0;
        public const int StatEdit = 1;
        public const int StatDelete = -1;

        /// <summary>
        /// Shape built by Convert, or rebuilt by Set for lines and arcs; null after Init.
        /// </summary>
        public object obj;           //処理対象がＧ０，Ｇ１のとき
        public string StrNc = "";    //処理前のＮＣ指令文字列
        public string StrFc = "";    //処理後のＮＣ指令文字列
        public int Code = 0;
        /// <summary>
        /// Overwritten by ChkAbsInc, ChkGcode and Convert with the last G number they read.
        /// </summary>
        public int Gtype = 0;        // 0:G00=0 1:G01=1    2:G02=2      3:G03=3
        public int NcAI = 0;         // NC=0 or AS=1  Goto文字列用
        public int stat = 0;


        public ClsNcEditData()
        {
            Init();
        }

        /// <summary>
        /// Set does not copy stat, so a copy starts with stat 0, StatNormal.
        /// </summary>
        public ClsNcEditData(ClsNcEditData Obj)
        {
            Set(Obj);
        }

        public void Init()
        {
            StrNc = "";
            StrFc = "";
            stat = 0;
            obj = null;
        }

        public string toStringNC()
        {

            // The format " 00" turns Gtype 1 into " 01". Line and arc points are appended after
            // it, and any other shape adds nothing.
            string ss = this.Gtype.ToString(" 00");
            if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
            {
                ClsGLine WwObj;
                WwObj = (ClsGLine)(obj);
                ss += WwObj.Sp.toString();
                ss += WwObj.Ep.toString();
            }

            if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
            {
                ClsGArc WwObj;
                WwObj = (ClsGArc)(obj);
                ss += ",";
                ss += WwObj.Rr.ToString();
                ss += WwObj.Cp.toString();
                ss += WwObj.Sp.toString();
                ss += WwObj.Ep.toString();
            }
            return ss;
        }

        /// <summary>
        /// Sets Col only on a line or an arc; a null obj or any other shape is left alone.
        /// </summary>
        public void SetCol(int col)
        {
            if (obj != null)
            {
                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
                {
                    ClsGLine WwObj;
                    WwObj = (ClsGLine)(obj);
                    WwObj.Col = col;
                }

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
                {
                    ClsGArc WwObj;
                    WwObj = (ClsGArc)(obj);
                    WwObj.Col = col;
                }
            }
        }


        /// <summary>
        /// Lines and arcs are rebuilt as new objects filled by their own Set, so editing the copy
        /// leaves the source shape unchanged; any other shape stays the same object as in Obj.
        /// Obj.obj must not be null here, because GetType is called on it.
        /// </summary>
        public void Set(ClsNcEditData Obj)
        {
            StrNc = Obj.StrNc;
            StrFc = Obj.StrFc;
            Code = Obj.Code;
            Gtype = Obj.Gtype;
            NcAI = Obj.NcAI;
            obj = Obj.obj;


            if (Obj.obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
            {
                ClsGLine NewObj = new ClsGLine();
                NewObj.Set((ClsGLine)(Obj.obj));
                obj = NewObj;
            }
            if (Obj.obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
            {
                ClsGArc NewObj = new ClsGArc();
                NewObj.Set((ClsGArc)(Obj.obj));
                obj = NewObj;
            }
        }

        /// <summary>
        /// Returns 1 for G91 and 0 for G90, with the later of the two winning, and returns AbsInc
        /// when neither appears. After the first G word, every following character rechecks Gtype,
        /// so other G words in between do not reset the result. Example: "G90G01X5" sets ab to 0 at
        /// the first G and keeps it at G01, so it returns 0 and leaves Gtype at 1.
        /// </summary>
        public int ChkAbsInc(int AbsInc)
        {
            int f91 = 0;
            int ab = -1;  //INCでもABSでもない実行させない
            int max = StrNc.Length;
            for (int x = 0; x < max; x++)
            {
                char cc = StrNc[x];
                if (cc == 'G')
                {
                    string strNum = GetNumData(x, StrNc);
                    Gtype = ClsValue.StrToInt(strNum);
                    f91 = 1;
                }
                if (f91 > 0)
                {
                    if (Gtype == 91) ab = 1;
                    if (Gtype == 90) ab = 0;
                }
                if (ab == -1) ab = AbsInc;
            }
            if (ab == -1) ab = AbsInc;

            return ab;
        }

        /// <summary>
        /// Returns the last G0 to G4 in StrNc, or the passed Gcode when the line has none, which
        /// keeps the previous motion mode. Example: "G90G01X5" with Gcode 0 returns 1, and "X5"
        /// with Gcode 2 returns 2.
        /// </summary>
        public int ChkGcode(int Gcode)
        {
            int f92 = 0;
            int max = StrNc.Length;
            for (int x = 0; x < max; x++)
            {
                char cc = StrNc[x];
                if (cc == 'G')
                {
                    string strNum = GetNumData(x, StrNc);
                    Gtype = ClsValue.StrToInt(strNum);
                    f92 = 1;
                }
                if (f92 > 0)
                {
                    if (Gtype == 0) Gcode = 0;
                    if (Gtype == 1) Gcode = 1;
                    if (Gtype == 2) Gcode = 2;
                    if (Gtype == 3) Gcode = 3;
                    if (Gtype == 4) Gcode = 4;
                }
            }
            return Gcode;
        }

        /// <summary>
        /// Returns the new position in millimetres: the end point when the line held any G, X, Y,
        /// Z, I, J or K word, otherwise sp unchanged.
        /// </summary>
        public ClsXYZ Convert(int AbsInc, int Gcode, ClsXYZ sp)
        {
            ClsXYZ ep = new ClsXYZ();
            // ic starts at sp, so an axis without an I, J or K word keeps the start coordinate as
            // the center coordinate.
            ClsXYZ ic = new ClsXYZ();
            ep.Set(sp);
            ic.Set(sp);
            string strN;
            Gtype = Gcode;    //デフォルト

            int jisou = 0;
            int max = StrNc.Length;
            for (int x = 0; x < max; x++)
            {

                char cc = StrNc[x];

                // continue skips the other letter tests; the digits read after a letter match no
                // letter, so the scan passes over them.
                if (cc == 'G')
                {
                    strN = GetNumData(x, StrNc);
                    Gtype = ClsValue.StrToInt(strN);
                    jisou = 1;
                    continue;
                }
                // With NC_INC the value is an offset from sp, otherwise an absolute coordinate:
                // sp.x 10 and "X5" give 15 in INC and 5 in ABS.
                if (cc == 'X')
                {
                    strN = GetNumDataP(x, StrNc);
                    ep.x = ClsValue.StrToDouble(strN);
                    if (AbsInc == NC_INC) ep.x += sp.x; //絶対値
                    jisou = 1;
                    continue;
                }
                if (cc == 'Y')
                {
                    strN = GetNumDataP(x, StrNc);
                    ep.y = ClsValue.StrToDouble(strN);
                    if (AbsInc == NC_INC) ep.y += sp.y;
                    jisou = 1;
                    continue;
                }
                if (cc == 'Z')
                {
                    strN = GetNumDataP(x, StrNc);
                    ep.z = ClsValue.StrToDouble(strN);
                    if (AbsInc == NC_INC) ep.z += sp.z;
                    jisou = 1;
                    continue;
                }
                // I, J and K are always offsets from sp, whatever AbsInc says: sp.x 10 and "I-10"
                // put the center at x 0.
                if (cc == 'I')
                {
                    strN = GetNumDataP(x, StrNc);
                    ic.x = sp.x + ClsValue.StrToDouble(strN);
                    jisou = 1;
                    continue;
                }
                if (cc == 'J')
                {
                    strN = GetNumDataP(x, StrNc);
                    ic.y = sp.y + ClsValue.StrToDouble(strN);
                    jisou = 1;
                    continue;
                }
                if (cc == 'K')
                {
                    strN = GetNumDataP(x, StrNc);
                    ic.z = sp.z + ClsValue.StrToDouble(strN);
                    jisou = 1;
                    continue;
                }
                if(cc == 'H') {
                    continue;
                }
            }
            // Shapes are stored after mmToMeter; GetStPos and GetEdPos undo this with meterToMM.
            ClsXYZ Mp = sp.mmToMeter();
            ClsXYZ Ip = ep.mmToMeter();
            ClsXYZ Jp = ic.mmToMeter();

            if (jisou > 0)
            {
                // Only G92 is taken from the Gtype parsed here. The motion shape comes from the
                // Gcode argument, so a G01 in this line changes the result only if Gcode already
                // carries it.
                if (Gtype == 92)
                {
                    ClsGLine WwObj = new ClsGLine();
                    WwObj.Set(Mp, Ip, 9); // エリアとしてセット
                    this.obj = WwObj;
                }
                else
                {
                    switch (Gcode)
                    {
                        case (0):
                            {
                                ClsGLine WwObj = new ClsGLine();
                                // G00 lines get color 6, while G01 lines and arcs get color 9.
                                WwObj.Set(Mp, Ip, 6);
                                this.obj = WwObj;
                                break;
                            }
                        case (1):
                            {
                                ClsGLine WwObj = new ClsGLine();
                                WwObj.Set(Mp, Ip, 9);
                                this.obj = WwObj;
                                break;
                            }
                        case (2):
                            {
                                // G02 passes Ip as the arc start and Mp as the end, the reverse of
                                // G03, because ClsGArc always sweeps from Sp toward increasing
                                // angle; Rr is then measured from the center to the NC end point.
                                ClsGArc WwObj = new ClsGArc();
                                WwObj.Set(Jp, Ip, Mp, 9);
                                this.obj = WwObj;
                                break;
                            }
                        case (3):
                            {
                                ClsGArc WwObj = new ClsGArc();
                                WwObj.Set(Jp, Mp, Ip, 9);
                                this.obj = WwObj;
                                break;
                            }
                        default:
                            {
                                // Any other Gcode keeps only the start point, as a ClsNop.
                                ClsNop WwObj = new ClsNop();
                                WwObj.Sp.Set(Mp);
                                this.obj = WwObj;
                                break;
                            }
                    }
                }
                sp = ep;
            }
            else
            {
                // A line with no recognized word still gets a ClsNop at sp, so Convert never
                // leaves obj null.
                ClsNop WwObj = new ClsNop();
                WwObj.Sp.Set(Mp);
                this.obj = WwObj;
            }

            return sp;
        }

        /// <summary>
        /// Collects digits, '.' and '-' after position pp and stops at the first other character:
        /// for "X-12.5Y3" with pp at X it returns "-12.5", and a letter at the end gives "".
        /// </summary>
        public string GetNumDataP(int pp, string buf)
        {

            string ss = "";
            int max = buf.Length;
            for (int px = pp + 1; px < max; px++)
            {
                int f = 0;
                int cc = buf[px];
                if (cc == '0') f = 1;
                if (cc == '1') f = 1;
                if (cc == '2') f = 1;
                if (cc == '3') f = 1;
                if (cc == '4') f = 1;
                if (cc == '5') f = 1;
                if (cc == '6') f = 1;
                if (cc == '7') f = 1;
                if (cc == '8') f = 1;
                if (cc == '9') f = 1;
                if (cc == '.') f = 1;
                if (cc == '-') f = 1;
                if (f == 1) ss += buf[px].ToString();
                if (f == 0)
                {
                    break;
                }
            }
            return ss;

        }


        /// <summary>
        /// Same scan as GetNumDataP but for digits only, as used for G numbers: "G01X" gives "01".
        /// </summary>
        public string GetNumData(int pp, string buf)
        {

            string ss = "";
            int max = buf.Length;
            for (int px = pp + 1; px < max; px++)
            {
                int f = 0;
                int cc = buf[px];
                if (cc == '0') f = 1;
                if (cc == '1') f = 1;
                if (cc == '2') f = 1;
                if (cc == '3') f = 1;
                if (cc == '4') f = 1;
                if (cc == '5') f = 1;
                if (cc == '6') f = 1;
                if (cc == '7') f = 1;
                if (cc == '8') f = 1;
                if (cc == '9') f = 1;
                if (f == 1) ss += buf[px].ToString();
                if (f == 0)
                {
                    break;
                }
            }
            return ss;
        }

        /// <summary>
        /// Returns a new copy of pp when stat is StatDelete or obj is none of the listed types;
        /// otherwise returns the shape's start converted with meterToMM.
        /// </summary>
        public ClsXYZ GetStPos(ClsXYZ pp)
        {
            ClsXYZ pos = new ClsXYZ(pp);
            if (stat != StatDelete)
            {
                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
                {
                    ClsGLine WwObj;
                    WwObj = (ClsGLine)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
                {
                    ClsGArc WwObj;
                    WwObj = (ClsGArc)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }

                if (obj.GetType().ToString() == "TalvaTia.Fig.ClsNop")
                {
                    ClsNop WwObj;
                    WwObj = (ClsNop)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }
                if (obj.GetType().ToString() == "TalvaTia.Cls2D.ClsNop")
                {
                    ClsNop  WwObj;
                    WwObj = (ClsNop)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }
            }

            return pos;
        }

        /// <summary>
        /// Like the overload above, but the fallback is a new default ClsXYZ.
        /// </summary>
        public ClsXYZ GetStPos()
        {
            ClsXYZ pos = new ClsXYZ();
            if (stat != StatDelete)
            {

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
                {
                    ClsGLine WwObj = (ClsGLine)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
                {
                    ClsGArc WwObj = (ClsGArc)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }

                if (obj.GetType().ToString() == "TalvaTia.Fig.ClsNop")
                {
                    ClsNop WwObj = (ClsNop)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }
                if (obj.GetType().ToString() == "TalvaTia.Cls2D.ClsNop")
                {
                    ClsNop WwObj = (ClsNop)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }
            }

            return pos;
        }

        /// <summary>
        /// A ClsNop has only one point, so its Sp also serves as the end.
        /// </summary>
        public ClsXYZ GetEdPos()
        {
            ClsXYZ pos = new ClsXYZ();
            if (stat != StatDelete)
            {
                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
                {
                    ClsGLine WwObj = (ClsGLine)(obj);
                    pos.Set(WwObj.Ep);
                    pos = pos.meterToMM();
                }

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
                {
                    ClsGArc WwObj = (ClsGArc)(obj);
                    pos.Set(WwObj.Ep);
                    pos = pos.meterToMM();
                }

                if (obj.GetType().ToString() == "TalvaTia.Fig.ClsNop")
                {
                    ClsNop WwObj = (ClsNop)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }

                if (obj.GetType().ToString() == "TalvaTia.Cls2D.ClsNop")
                {
                    ClsNop WwObj = (ClsNop)(obj);
                    pos.Set(WwObj.Sp);
                    pos = pos.meterToMM();
                }
            }

            return pos;

        }


        public string EditNcStr(string NcStr)
        {
            string str = NcStr;
            if (stat != StatDelete)
            {

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
                {
                    ClsGLine WwObj = (ClsGLine)(obj);
                }

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
                {
                    ClsGArc WwObj = (ClsGArc)(obj);
                }
            }
            return str;
        }

        /// <summary>
        /// Length of a line or arc as the shape computes it, in the stored units; 0 for a deleted
        /// entry or any other shape.
        /// </summary>
        public double Length()
        {
            double dd = 0;

            if (stat != StatDelete)
            {

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
                {
                    ClsGLine WwObj = (ClsGLine)(obj);
                    dd = WwObj.Length();
                }

                if (obj.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
                {
                    ClsGArc WwObj = (ClsGArc)(obj);
                    dd = WwObj.Length();
                }
            }

            return dd;
        }

    }


    /// <summary>
    /// G numbers as ChkAbsInc, ChkGcode and Convert compare them; each constant except NcMoj equals
    /// the number written after G.
    /// </summary>
    public class NcDataType
    {
        public const int NcG00 = 0;
        public const int NcG01 = 1;
        public const int NcG02 = 2;
        public const int NcG03 = 3;
        public const int NcG90 = 90;
        public const int NcG91 = 91;
        public const int NcG92 = 92;
        public const int NcMoj = -1;
    }
}
