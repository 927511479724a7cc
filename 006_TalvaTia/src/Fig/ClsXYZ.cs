/*
 * Holds a mutable three-component double point or vector and supplies the geometry, screen
 * mapping, parsing and export that work on it. The operators and helpers such as Divide,
 * GetMirror, oprod and GetNormalVector build new instances. In contrast, Set, plus, minus,
 * Multiple, normal, Abs, move and the Load overloads change the instance in place and return it
 * for chaining, so callers that need the original copy it first, as many methods here do with new
 * ClsXYZ followed by Set. Screen conversion reads offsets and a scale from a SET.ClsSetData, and
 * the angle helpers combine ClsAffine rotations with ClsCrossPoints tolerances. Text output from
 * Save is the form Set(string) reads back, and Save(BinaryWriter) pairs with Load(BinaryReader).
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using TalvaTia.SYS;

namespace TalvaTia.Fig
{
    /// <summary>
    /// ClsXYZ
    /// </summary>
    public class ClsXYZ
    {
        /// <summary>
        /// X
        /// </summary>
        public double x;
        /// <summary>
        /// Y
        /// </summary>
        public double y;
        /// <summary>
        /// Z
        /// </summary>
        public double z;
        /// <summary>
        /// ClsXYZ
        /// </summary>
        public ClsXYZ()
        {
            // Default construction goes through Init, so a new point starts at the origin; several
            // methods rely on this when they fill only x and y of a fresh result and leave z at 0.
            this.Init();
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="p"></param>
        public ClsXYZ(ClsXYZ p)
        {
            // Copies the three doubles, so a later in-place change to either point does not affect
            // the other; a null p throws NullReferenceException.
            this.x = p.x;
            this.y = p.y;
            this.z = p.z;
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="z"></param>
        public ClsXYZ(double x, double y, double z)
        {
            this.Init(x, y, z);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static ClsXYZ operator +(ClsXYZ a, ClsXYZ b)
        {
            // Every operator returns a new instance and leaves both operands unchanged, unlike
            // plus and minus, which alter this; for example (1,2,3)+(4,5,6) gives (5,7,9).
            return new ClsXYZ(a.x + b.x, a.y + b.y, a.z + b.z);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="dd"></param>
        /// <returns></returns>
        public static ClsXYZ operator +(ClsXYZ a, double dd)
        {
            // The scalar is added to all three components, including z, so (1,2,3)+0.5 gives
            // (1.5,2.5,3.5); plusXY is the in-place form that leaves z alone.
            return new ClsXYZ(a.x + dd, a.y + dd, a.z + dd);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static ClsXYZ operator -(ClsXYZ a, double b)
        {
            // Subtracts the same scalar from x, y and z, so (1,2,3)-1 gives (0,1,2); minusXY is
            // the in-place form that skips z.
            return new ClsXYZ(a.x - b, a.y - b, a.z - b);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static ClsXYZ operator -(ClsXYZ a, ClsXYZ b)
        {
            return new ClsXYZ(a.x - b.x, a.y - b.y, a.z - b.z);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static ClsXYZ operator *(ClsXYZ a, double b)
        {
            // Scales all three components, so (1,2,3)*2 gives (2,4,6); Hpgl2 uses this to apply
            // its scale without touching this.
            return new ClsXYZ(a.x * b, a.y * b, a.z * b);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static ClsXYZ operator *(ClsXYZ a, ClsXYZ b)
        {
            // Component-wise product, not a dot or cross product: (1,2,3)*(4,5,6) gives (4,10,18);
            // GetAngle sums these components to get a dot product, while iprod and oprod give the
            // true products.
            return new ClsXYZ(a.x * b.x, a.y * b.y, a.z * b.z);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static ClsXYZ operator /(ClsXYZ a, double b)
        {
            // Division by zero follows double rules and yields infinity or NaN components instead
            // of an exception.
            return new ClsXYZ(a.x / b, a.y / b, a.z / b);
        }

        /// <summary>
        /// ClsXYZ
        /// </summary>
        /// <param name="a"></param>
        /// <param name="b"></param>
        /// <returns></returns>
        public static ClsXYZ operator /(ClsXYZ a, ClsXYZ b)
        {
            // Divides component by component, so any zero component of b gives an infinite or NaN
            // result in that component only.
            return new ClsXYZ(a.x / b.x, a.y / b.y, a.z / b.z);
        }

        /// <summary>
        /// Init
        /// </summary>
        public void Init()
        {
            this.x = 0.0;
            this.y = 0.0;
            this.z = 0.0;
        }

        /// <summary>
        /// Init
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="z"></param>
        public void Init(double x, double y, double z)
        {
            // Assigns without any check, so NaN or infinite inputs are stored as they are.
            this.x = x;
            this.y = y;
            this.z = z;
        }

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public ClsXYZ Set(ClsXYZ p)
        {
            // Returning this lets calls chain, for example new ClsXYZ().Set(p).minus(q), which
            // computes p-q without changing p.
            this.x = p.x;
            this.y = p.y;
            this.z = p.z;
            return this;
        }

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="z"></param>
        /// <returns></returns>
        public ClsXYZ Set(double x, double y, double z)
        {
            this.x = x;
            this.y = y;
            this.z = z;
            return this;
        }

        /// <summary>
        /// 中間点
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ Middle(ClsXYZ pp)
        {
            // Sums into a fresh object and Divide returns another new one, so neither this nor pp
            // changes; (0,0,0) and (2,4,6) give (1,2,3).
            ClsXYZ tt = new ClsXYZ();
            tt.x = this.x + pp.x;
            tt.y = this.y + pp.y;
            tt.z = this.z + pp.z;
            tt = tt.Divide(2.0);
            return tt;
        }

        /// <summary>
        /// Set
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public ClsXYZ Set(string str)
        {
            // Reads the "(x,y,z)" text that Save() writes; parentheses are stripped anywhere in
            // the string before the commas are counted.
            str = str.Replace("(", "");
            str = str.Replace(")", "");
            int len = str.Length;
            int comma_cnt = 0;
            for (int i = 0; i < len; i++)
            {
                if (str[i] == ',')
                    comma_cnt++;
            }
            // At least two commas are needed; with fewer, the point silently keeps its previous
            // values, and fields after the third are ignored. For example "(1.5,2,3)" becomes
            // "1.5,2,3", which has two commas and sets (1.5,2,3).
            if (comma_cnt > 1)
            {
                string[] zz = str.Split(',');
                this.x = ClsValue.StrToDouble(zz[0]);
                this.y = ClsValue.StrToDouble(zz[1]);
                this.z = ClsValue.StrToDouble(zz[2]);
            }
            return this;
        }

        /// <summary>
        /// SetNo
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public ClsXYZ SetNo(string str)
        {
            // Skips the first comma-separated field and reads the next three, so at least three
            // commas are required; "7,1,2,3" gives (1,2,3). Parentheses are not stripped here.
            int len = str.Length;
            int comma_cnt = 0;
            for (int i = 0; i < len; i++)
            {
                if (str[i] == ',')
                    comma_cnt++;
            }
            if (comma_cnt > 2)
            {
                string[] zz = str.Split(',');
                this.x = ClsValue.StrToDouble( zz[ 1]);
                this.y = ClsValue.StrToDouble(zz[2]);
                this.z = ClsValue.StrToDouble(zz[3]);
            }
            return this;
        }

        /// <summary>
        /// SetSpace
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public ClsXYZ SetSpace(string str)
        {
            // Characters for which ClsStr.ClsString.IsNum returns 1 build the current token, and
            // any other character ends it; each finished token goes to x, y and z in turn, counted
            // by spc_cnt.
            int len = str.Length;
            int spc_cnt = 0;
            string num = "";
            for (int i = 0; i < len; i++)
            {
                char cc = str[i];
                int nn = ClsStr.ClsString.IsNum(cc);
                if (nn == 1)
                {
                    num += cc.ToString();
                }
                else
                {
                    // An empty token is skipped without advancing spc_cnt, so a run of separators
                    // counts as one. If IsNum accepts digits and rejects spaces, "10   20 30" sets
                    // (10,20,30).
                    if (num.Length > 0)
                    {
                        // Tokens after the third still advance spc_cnt but are stored nowhere;
                        // components with no token keep their old values.
                        switch (spc_cnt)
                        {
                            case 0:
                                this.x = ClsValue.StrToDouble(num);
                                break;
                            case 1:
                                this.y = ClsValue.StrToDouble(num);
                                break;
                            case 2:
                                this.z = ClsValue.StrToDouble(num);
                                break;
                        }
                        num = "";
                        spc_cnt++;
                    }
                }
            }
            // Flushes the last token when the string ends without a trailing separator; without
            // this step, a final z value would be lost.
            if (num.Length > 0)
            {
                switch (spc_cnt)
                {
                    case 0:
                        this.x = ClsValue.StrToDouble(num);
                        break;
                    case 1:
                        this.y = ClsValue.StrToDouble(num);
                        break;
                    case 2:
                        this.z = ClsValue.StrToDouble(num);
                        break;
                }
                num = "";
            }
            return this;
        }

        /// <summary>
        /// PosToDisp
        /// </summary>
        /// <param name="Csd"></param>
        /// <returns></returns>
        public ClsXYZ PosToDisp(SET.ClsSetData Csd)
        {
            // Maps a drawing position to a screen position and works on a copy, so this stays
            // unchanged.
            ClsXYZ Pz = new ClsXYZ();
            Pz.Set(this);
            // When SwScale is 1, the point is divided by Scale and shifted by -Op, and Op is added
            // back in the formula below. In that mode Op cancels out, and only the Scale division
            // is left in effect.
            if (Csd.SwScale == 1)
            {
                Pz.x = Pz.x / Csd.Scale;
                Pz.y = Pz.y / Csd.Scale;
                Pz.x = Pz.x - Csd.Op.x;
                Pz.y = Pz.y - Csd.Op.y;
            }
            // Screen x is Dp.x + (Mp.x + x + Op.x - Zp.x)*scl, and the y terms are negated so that
            // a larger drawing y gives a smaller screen y. With Dp=(100,200), Mp, Op and Zp at
            // zero, and scale 2, the point (10,5) maps to (120,190); the result's z is always 0.
            double scl = Csd.GetScale();
            ClsXYZ Dp = new ClsXYZ();
            Dp.x = Csd.Dp.x + (Csd.Mp.x + Pz.x + Csd.Op.x - Csd.Zp.x) * scl;
            Dp.y = Csd.Dp.y + (-Csd.Mp.y - Pz.y - Csd.Op.y + Csd.Zp.y) * scl;
            return Dp;
        }

        /// <summary>
        /// DispToPos
        /// </summary>
        /// <param name="Csd"></param>
        /// <returns></returns>
        public ClsXYZ DispToPos(SET.ClsSetData Csd)
        {
            // Solves the screen formula for the drawing position. Mp and the SwScale branch of
            // PosToDisp have no counterpart here, so PosToDisp followed by DispToPos returns the
            // starting x and y only when Mp is zero and SwScale is not 1. With the settings of the
            // PosToDisp example, (120,190) gives back (10,5); z is copied through.
            double scl = Csd.GetScale();
            ClsXYZ Pp = new ClsXYZ();
            Pp.x = -Csd.Op.x + Csd.Zp.x + (this.x - Csd.Dp.x) / scl;
            Pp.y = -Csd.Op.y + Csd.Zp.y + (-this.y + Csd.Dp.y) / scl;
            Pp.z = this.z;
            return Pp;
        }
        /// <summary>
        /// 3次元距離
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public double Distance3D(ClsXYZ p)
        {
            // Subtracts on a copy because minus changes its receiver; calling this.minus(p) would
            // move the point itself.
            ClsXYZ Pz = new ClsXYZ();
            Pz.Set(this);
            Pz.minus(p);
            return Pz.Distance3D();
        }

        /// <summary>
        /// 3次元距離の計算
        /// </summary>
        /// <returns></returns>
        public double Distance3D()
        {
            // Length of the vector from the origin, using all three components.
            double dist = x * x + y * y + z * z;
            return System.Math.Sqrt(dist);
        }

        /// <summary>
        /// Distance2D
        /// </summary>
        /// <returns></returns>
        public double Distance2D()
        {
            // Ignores z, so (3,4,12) has a 2D length of 5.
            double dist = x * x + y * y;
            return System.Math.Sqrt(dist);
        }

        /// <summary>
        /// Distance2D
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public double Distance2D(ClsXYZ p)
        {
            // Ignores z; (0,0) to (3,4) gives 5. The arithmetic on doubles cannot throw, so the
            // catch only covers a null p, which yields 0 instead of an exception.
            try
            {
                double distance = 0;
                double dx = this.x - p.x;
                double dy = this.y - p.y;
                distance = dx * dx + dy * dy; // 2 乗計算
                distance = System.Math.Sqrt(distance); // 平方根計算
                return distance;
            }
            catch
            {
                return 0;
            }

        }
        /// <summary>
        /// 割算
        /// </summary>
        /// <param name="xx"></param>
        /// <returns></returns>
        public ClsXYZ Divide(double xx)
        {
            // Returns a new divided copy and leaves this unchanged, whereas Multiple scales in
            // place.
            ClsXYZ p = new ClsXYZ();
            p.x = x / xx;
            p.y = y / xx;
            p.z = z / xx;
            return p;
        }
        /// <summary>
        /// かけざん
        /// </summary>
        /// <param name="val"></param>
        /// <returns></returns>
        public ClsXYZ Multiple(double val)
        {
            // Changes this and returns it, so any reference to this object sees the scaled values.
            this.x *= val;
            this.y *= val;
            this.z *= val;
            return this;
        }
        #region IO

        /// <summary>
        /// toString
        /// </summary>
        /// <returns></returns>
        public string toString()
        {
            // Seven fixed decimals with at least one integer digit: 1.5 prints as "1.5000000",
            // giving "(1.5000000,...)". The formatting follows the current culture.
            string fmt = "#0.0000000";
            string str = "(" + x.ToString(fmt);
            str += "," + y.ToString(fmt);
            str += "," + z.ToString(fmt) + ")";
            return str;
        }
        /// <summary>
        /// toString3
        /// </summary>
        /// <returns></returns>
        public string toString3()
        {
            // Same bracketed form as toString, but with three decimals; 2 prints as "2.000".
            string fmt = "#0.000";
            string str = "(" + x.ToString(fmt);
            str += "," + y.ToString(fmt);
            str += "," + z.ToString(fmt) + ")";
            return str;
        }
        /// <summary>
        /// toString6
        /// </summary>
        /// <returns></returns>
        public string toString6()
        {
            // Same bracketed form with six decimals.
            string fmt = "#0.000000";
            string str = "(" + x.ToString(fmt);
            str += "," + y.ToString(fmt);
            str += "," + z.ToString(fmt) + ")";
            return str;
        }
        /// <summary>
        /// toStringFmt
        /// </summary>
        /// <param name="fmt"></param>
        /// <returns></returns>
        public string toStringFmt(string fmt)
        {
            // Applies the caller's format string to all three components inside parentheses and
            // commas.
            string str = "(" + x.ToString(fmt);
            str += "," + y.ToString(fmt);
            str += "," + z.ToString(fmt) + ")";
            return str;
        }
        /// <summary>
        /// toStringFmtXYZ
        /// </summary>
        /// <param name="fmt"></param>
        /// <returns></returns>
        public string toStringFmtXYZ(string fmt)
        {
            // Puts the axis letters directly before the values with no separator; the format "0.0"
            // on (1,2,3) gives "X1.0Y2.0Z3.0".
            string str = "X" + x.ToString(fmt);
            str += "Y" + y.ToString(fmt);
            str += "Z" + z.ToString(fmt);
            return str;
        }
        /// <summary>
        /// toStringFmtCSV
        /// </summary>
        /// <param name="fmt"></param>
        /// <returns></returns>
        public string toStringFmtCSV(string fmt)
        {
            // A comma follows every value, including z, so (1,2,3) with "0" gives "1,2,3,", and a
            // caller can append more fields directly.
            string str = "";
            str += x.ToString(fmt) + ",";
            str += y.ToString(fmt) + ",";
            str += z.ToString(fmt) + ",";
            return str;
        }
        /// <summary>
        /// 文字列化
        /// </summary>
        /// <returns></returns>
        public string toStringSpace()
        {
            // Puts a space before each value and one after z, giving " 1 2 3 " for (1,2,3), with
            // default number formatting.
            string str = "";
            str += " " + x.ToString();
            str += " " + y.ToString();
            str += " " + z.ToString() + " ";
            return str;
        }
        /// <summary>
        /// メモリーにセーブ
        /// </summary>
        /// <returns></returns>
        public string Save()
        {
            string str;
            // Uses default ToString with no fixed format; the parenthesized, comma-separated form
            // is what Set(string) parses.
            str = "(" + x.ToString() + "," + y.ToString() + "," + z.ToString() + ")";
            return str;
        }
        /// <summary>
        /// メモリーにセーブ
        /// </summary>
        /// <param name="obj"></param>
        public void Save(BinaryWriter obj)
        {
            // Writes x, y and z as three 8-byte doubles in that order, 24 bytes per point;
            // Load(BinaryReader) must read them back in the same order.
            obj.Write(this.x);
            obj.Write(this.y);
            obj.Write(this.z);
        }
        /// <summary>
        /// メモリーにロード
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public ClsXYZ Load(string str)
        {
            //"(x,y,z)"
            ArrayList ct = new ArrayList();
            // Treats the first two entries of ct as character positions of the separators: x is
            // the text before the first, y lies between the two, and z comes after the second.
            ct = ClsValue.GetCtComma(str);
            int num = ct.Count;
            if (num < 2)
            {
            }
            // For "1,2,3", the positions 1 and 3 give the substrings "1", "2" and "3". If ct holds
            // fewer than two entries, reading ct[1] throws ArgumentOutOfRangeException.
            x = TalvaTia.SYS.ClsValue.StrToDouble(str.Substring(0, (int)ct[0]));
            y = TalvaTia.SYS.ClsValue.StrToDouble(str.Substring((int)ct[0] + 1, (int)ct[1] - (int)ct[0] - 1));
            z = TalvaTia.SYS.ClsValue.StrToDouble(str.Substring((int)ct[1] + 1));
            return this;
        }

        /// <summary>
        /// 圧縮メモリ(BIANRY)から読み込む
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int Load(BinaryReader obj)
        {
            // Returns 0 on success, or -1 after showing a message box; a value read before the
            // failure stays stored, so a short stream can leave x updated while y and z keep old
            // values.
            try
            {
                x = obj.ReadDouble();
                y = obj.ReadDouble();
                z = obj.ReadDouble();
            }
            catch (System.IO.EndOfStreamException ee)
            {
                // EndOfStreamException derives from IOException, so it has to be caught first;
                // both paths report and return -1, and other exceptions propagate.
                System.Windows.Forms.MessageBox.Show(ee.Message, "Check");
                return -1;
            }
            catch (IOException ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message, "Check");
                return -1;
            }
            return 0;
        }
        /// <summary>
        /// Load
        /// </summary>
        /// <param name="no"></param>
        /// <param name="str"></param>
        /// <returns></returns>
        public ClsXYZ Load(int no, string str)
        {
            //(x,y,z)
            string yy = ClsValue.GetKakkoData(no, str);
            // An empty result from ClsValue.GetKakkoData leaves the point unchanged, and it is
            // still returned for chaining.
            if (yy.Length > 0)
            {
                this.Load(yy);
            }
            return this;
        }
        #endregion
        #region "MATH"
        /// <summary>
        /// aTan3
        /// </summary>
        /// <returns></returns>
        public double aTan3()
        {
            // Returns the direction angle of (x,y) in radians; z is ignored, and a vector with
            // both components within EPS6 of zero gives 0.
            double vx;
            if (Math.Abs(y) < ClsCrossPoints.EPS6 && Math.Abs(x) < ClsCrossPoints.EPS6)
            {
                vx = 0.0;
            }
            else
            {
                // Components within EPS6 of zero are snapped to exact axis angles: (-1,0) gives
                // PI, (0,1) gives PI/2 and (0,-1) gives 1.5*PI.
                if (Math.Abs(y) < ClsCrossPoints.EPS6)
                {
                    if (x < 0.0)
                        vx = Math.PI;
                    else
                        vx = 0.0;
                }
                else if (Math.Abs(x) < ClsCrossPoints.EPS6)
                {
                    if (y < 0.0)
                        vx = Math.PI * 1.5;
                    else
                        vx = Math.PI * 0.5;
                }
                else
                {
                    // Math.Atan2 returns values in (-PI, PI], so (1,-1) gives -PI/4, while the
                    // exact negative y axis gives 1.5*PI above; angle comparisons have to allow
                    // both ranges.
                    vx = Math.Atan2(y, x);
                }
            }
            return vx;
        }

        /// <summary>
        /// aTan3
        /// </summary>
        /// <param name="Pp"></param>
        /// <returns></returns>
        public double aTan3(ClsXYZ Pp)
        {
            ClsXYZ Px = new ClsXYZ();
            // Angle of the direction from this to Pp; this (1,1) and Pp (1,3) differ only in y, so
            // the result is PI/2.
            Px.x = Pp.x - this.x;
            Px.y = Pp.y - this.y;
            return Px.aTan3();
        }

        /// <summary>
        /// aTan3
        /// </summary>
        /// <param name="y"></param>
        /// <param name="x"></param>
        /// <returns></returns>
        public static double aTan3(double y, double x)
        {
            // Takes its arguments in (y, x) order like Math.Atan2 but applies the aTan3 axis
            // snapping.
            ClsXYZ Px = new ClsXYZ();
            Px.Set(x, y, 0.0);
            return Px.aTan3();
        }

        /// <summary>
        /// chkInArea
        /// </summary>
        /// <param name="sp"></param>
        /// <param name="ep"></param>
        /// <returns></returns>
        public int chkInArea(ClsXYZ sp, ClsXYZ ep)
        {
            // Passes sp and then ep through SET.ClsMaxMin and tests this against the resulting Min
            // and Max.
            SET.ClsMaxMin MaxMin = new SET.ClsMaxMin();
            MaxMin.Set(sp);
            MaxMin.ChkMaxMin(ep);
            int fig = chkInArea(MaxMin);
            return fig;
        }

        /// <summary>
        /// chkInArea
        /// </summary>
        /// <param name="MaxMin"></param>
        /// <returns></returns>
        public int chkInArea(SET.ClsMaxMin MaxMin)
        {
            // Returns 1 when x and y lie inside or on the box edges, and 0 otherwise; z is not
            // checked. For the box (0,0)-(10,10), the point (10,5) gives 1 and (11,5) gives 0.
            int fig = 1;
            if (this.x < MaxMin.Min.x || MaxMin.Max.x < this.x) fig = 0;
            if (this.y < MaxMin.Min.y || MaxMin.Max.y < this.y) fig = 0;
            return fig;
        }

        /// <summary>
        /// 点画
        /// </summary>
        /// <param name="Gp"></param>
        /// <param name="cp"></param>
        /// <param name="col"></param>
        /// <param name="wid"></param>
        public void draw(Graphics Gp, SET.ClsSetData cp, int col, int wid)
        {
            // A null Graphics makes the call a no-op, so drawing can be attempted before a surface
            // exists.
            if (Gp == null)
                return;
            // sz is the half-size in pixels of the X marker drawn through the screen position; the
            // pen is disposed after both diagonals are drawn.
            int sz = 5;
            Pen pen = new Pen(SET.ClsColor.DefColor[col], wid);
            ClsXYZ Pw = new ClsXYZ();
            Pw = this.PosToDisp(cp);
            Gp.DrawLine(pen, (float)(Pw.x - sz), (float)(Pw.y + sz), (float)(Pw.x + sz), (float)(Pw.y - sz));
            Gp.DrawLine(pen, (float)(Pw.x - sz), (float)(Pw.y - sz), (float)(Pw.x + sz), (float)(Pw.y + sz));
            pen.Dispose();
        }

        /// <summary>
        /// 点画
        /// </summary>
        /// <param name="Gp"></param>
        /// <param name="cp"></param>
        public void draw(Graphics Gp, SET.ClsSetData cp)
        {
            // Draws with colour index 17 of SET.ClsColor.DefColor and a width of 1.
            draw(Gp, cp, 17, 1);
        }
        
        /// <summary>
        /// move
        /// </summary>
        /// <param name="mv"></param>
        public void move(ClsXYZ mv)
        {
            // Translates this in place by mv; mv is not changed.
            x += mv.x;
            y += mv.y;
            z += mv.z;
        }

        /// <summary>
        /// 極座標で計算
        /// </summary>
        /// <param name="rr"></param>
        /// <param name="ang"></param>
        /// <returns></returns>
        public ClsXYZ polarToRect(double rr, double ang)
        {
            ClsXYZ PO = new ClsXYZ();
            // Steps rr from this at angle ang (in radians) in the xy plane and keeps z; this (1,1)
            // with rr 2 and ang PI/2 gives (1,3).
            PO.x = this.x + rr * Math.Cos(ang);
            PO.y = this.y + rr * Math.Sin(ang);
            PO.z = this.z;
            return PO;
        }

        /// <summary>
        /// polarToRect
        /// </summary>
        /// <param name="pa"></param>
        /// <param name="rr"></param>
        /// <param name="th"></param>
        /// <returns></returns>
        public ClsXYZ polarToRect(ClsXYZ pa, double rr, double th)
        {
            ClsXYZ PO = new ClsXYZ();
            // Takes the angle of the direction from pa to this, adds th, and then steps rr from
            // this, not from pa. With pa (0,0), this (1,0), th PI/2 and rr 1, the angle is PI/2
            // and the result is (1,1).
            PO.Set(this);
            PO.minus(pa);
            double ang;
            ang = PO.aTan3() + th;
            ClsXYZ Pk = new ClsXYZ();
            Pk.x = this.x + rr * Math.Cos(ang);
            Pk.y = this.y + rr * Math.Sin(ang);
            Pk.z = this.z;
            return Pk;
        }

        /// <summary>
        /// chkMax
        /// </summary>
        /// <param name="pp"></param>
        public void chkMax(ClsXYZ pp)
        {
            // Raises each component of this to pp's value where pp is larger, which suits keeping
            // a running maximum corner; it changes this.
            if (this.x < pp.x) this.x = pp.x;
            if (this.y < pp.y) this.y = pp.y;
            if (this.z < pp.z) this.z = pp.z;
        }

        /// <summary>
        /// chkMin
        /// </summary>
        /// <param name="pp"></param>
        public void chkMin(ClsXYZ pp)
        {
            // Lowers each component of this to pp's value where pp is smaller; it changes this.
            if (this.x > pp.x) this.x = pp.x;
            if (this.y > pp.y) this.y = pp.y;
            if (this.z > pp.z) this.z = pp.z;
        }

        /// <summary>
        /// average
        /// </summary>
        /// <param name="pa"></param>
        /// <param name="pb"></param>
        /// <returns></returns>
        public ClsXYZ average(ClsXYZ pa, ClsXYZ pb)
        {
            // Overwrites this with the midpoint of pa and pb, so this's previous values play no
            // part.
            this.x = 0.5 * (pa.x + pb.x);
            this.y = 0.5 * (pa.y + pb.y);
            this.z = 0.5 * (pa.z + pb.z);
            return this;
        }

        /// <summary>
        /// plus
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public ClsXYZ plus(ClsXYZ p)
        {
            // Adds in place and returns this; the + operator is the form that leaves the operands
            // unchanged.
            this.x += p.x;
            this.y += p.y;
            this.z += p.z;
            return this;
        }

        /// <summary>
        /// plus
        /// </summary>
        /// <param name="dd"></param>
        /// <returns></returns>
        public ClsXYZ plus(double dd)
        {
            // Adds dd to all three components in place, including z.
            this.x += dd;
            this.y += dd;
            this.z += dd;
            return this;
        }

        /// <summary>
        /// plusXY
        /// </summary>
        /// <param name="dd"></param>
        /// <returns></returns>
        public ClsXYZ plusXY(double dd)
        {
            // Adds dd to x and y only; z is left as it was.
            this.x += dd;
            this.y += dd;
            return this;
        }

        /// <summary>
        /// minus
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ minus(ClsXYZ pp)
        {
            // Subtracts in place and returns this; Distance3D and the GetNormalVector overloads
            // call it only on copies.
            this.x -= pp.x;
            this.y -= pp.y;
            this.z -= pp.z;
            return this;
        }

        /// <summary>
        /// minus
        /// </summary>
        /// <param name="dd"></param>
        /// <returns></returns>
        public ClsXYZ minus(double dd)
        {
            // Subtracts dd from all three components in place.
            this.x -= dd;
            this.y -= dd;
            this.z -= dd;
            return this;
        }

        /// <summary>
        /// minusXY
        /// </summary>
        /// <param name="dd"></param>
        /// <returns></returns>
        public ClsXYZ minusXY(double dd)
        {
            // Subtracts dd from x and y only, in place.
            this.x -= dd;
            this.y -= dd;
            return this;
        }

        /// <summary>
        /// normal
        /// </summary>
        /// <returns></returns>
        public ClsXYZ normal()
        {
            // Scales this to unit length in place; (3,0,4) becomes (0.6,0,0.8). An exactly zero
            // vector becomes (0,0,1) instead of dividing by zero, but a tiny nonzero length is
            // still divided.
            double dd = Distance3D();
            if (dd == 0.0)
            {
                x = 0;
                y = 0;
                z = 1.0;
            }
            else
            {
                x /= dd;
                y /= dd;
                z /= dd;
            }
            return this;
        }

        /// <summary>
        /// Abs
        /// </summary>
        /// <returns></returns>
        public ClsXYZ Abs()
        {
            // Replaces each component with its absolute value in place.
            x = System.Math.Abs(x);
            y = System.Math.Abs(y);
            z = System.Math.Abs(z);
            return this;
        }

        /// <summary>
        /// meterToMM
        /// </summary>
        /// <returns></returns>
        public ClsXYZ meterToMM()
        {
            ClsXYZ tt = new ClsXYZ();
            // Builds a new converted point with SET.ClsScale and leaves this in its original
            // units.
            tt.x = SET.ClsScale.meterToMM(x);
            tt.y = SET.ClsScale.meterToMM(y);
            tt.z = SET.ClsScale.meterToMM(z);
            return tt;
        }

        /// <summary>
        /// mmToMeter
        /// </summary>
        /// <returns></returns>
        public ClsXYZ mmToMeter()
        {
            ClsXYZ tt = new ClsXYZ();
            tt.x = SET.ClsScale.mmToMeter(x);
            tt.y = SET.ClsScale.mmToMeter(y);
            tt.z = SET.ClsScale.mmToMeter(z);
            return tt;
        }

        /// <summary>
        /// GetLeftUp
        /// </summary>
        /// <param name="ap"></param>
        /// <param name="bp"></param>
        /// <returns></returns>
        public ClsXYZ GetLeftUp(ClsXYZ ap, ClsXYZ bp)
        {
            // Stores the smaller x and the larger y of ap and bp in this, leaving z unchanged; ap
            // (5,1) and bp (2,4) give (2,4), while GetRightBottom on the same pair gives (5,1).
            this.x = ap.x;
            if (ap.x > bp.x) this.x = bp.x;
            this.y = ap.y;
            if (ap.y < bp.y) this.y = bp.y;
            return this;
        }

        /// <summary>
        /// GetRightBottom
        /// </summary>
        /// <param name="ap"></param>
        /// <param name="bp"></param>
        /// <returns></returns>
        public ClsXYZ GetRightBottom(ClsXYZ ap, ClsXYZ bp)
        {
            // Stores the larger x and the smaller y of ap and bp, the opposite corner to
            // GetLeftUp; z is unchanged.
            this.x = ap.x;
            if (ap.x < bp.x) this.x = bp.x;
            this.y = ap.y;
            if (ap.y > bp.y) this.y = bp.y;
            return this;
        }

        /// <summary>
        /// GetMiddlePoint
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetMiddlePoint(ClsXYZ pp)
        {
            // Gives the same value as Middle through a copy, plus and Divide, so this is not
            // modified.
            ClsXYZ Px = new ClsXYZ();
            Px.Set(this);
            Px.plus(pp);
            Px = Px.Divide(2.0);
            return Px;
        }

        /// <summary>
        /// GetMirror
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetMirror(ClsXYZ pp)
        {
            ClsXYZ Px = new ClsXYZ();
            // Reflects pp through this: this (1,1,0) and pp (3,0,0) give (-1,2,0), so this is the
            // midpoint of pp and the result.
            Px.x = 2.0 * this.x - pp.x;
            Px.y = 2.0 * this.y - pp.y;
            Px.z = 2.0 * this.z - pp.z;
            return Px;
        }

        /// <summary>
        /// GetVectorRotate
        /// </summary>
        /// <returns></returns>
        public ClsXYZ GetVectorRotate()
        {
            // Derives rotation angles from the unit direction of this and stores them as the x, y
            // and z components of the result.
            ClsXYZ Wyz = new ClsXYZ();
            ClsXYZ Wxz = new ClsXYZ();
            ClsXYZ Wvx = new ClsXYZ();
            Wvx = this.GetNormalVector();
            // When the unit x component is within EPSS of zero, only Wyz.x is set, from aTan3 with
            // TT.x=z and TT.y=y; Wyz.y and Wyz.z stay 0.
            if (Math.Abs(Wvx.x) < ClsCrossPoints.EPSS)
            {
                ClsXYZ TT = new ClsXYZ();
                TT.x = Wvx.z;
                TT.y = Wvx.y;
                Wyz.x = TT.aTan3();
            }
            else
            {
                // Otherwise Wyz.z is the xy angle of the direction. The vector is converted with
                // SetRotateZ(-Wyz.z), and Wyz.y is taken from aTan3 of the converted (z, x) pair,
                // with Wyz.x set to 0.
                ClsAffine Affine = new ClsAffine();
                Wyz.z = Wvx.aTan3();
                Affine.Init();
                Affine.SetRotateZ(-Wyz.z);
                Wxz = Affine.Cvt(Wvx);
                ClsXYZ TTP = new ClsXYZ();
                TTP.x = Wxz.z;
                TTP.y = Wxz.x;
                Wyz.y = TTP.aTan3();
                Wyz.x = 0;
            }
            return Wyz;
        }

        /// <summary>
        /// Affine
        /// </summary>
        /// <param name="Affine"></param>
        /// <returns></returns>
        public ClsXYZ Affine(ClsAffine Affine)
        {
            // The result comes entirely from Affine.Cvt(this) and is returned as that object.
            ClsXYZ TT = new ClsXYZ();
            TT.Set(this);
            TT = Affine.Cvt(this);
            return TT;
        }

        /// <summary>
        /// GetElips
        /// </summary>
        /// <param name="ang"></param>
        /// <returns></returns>
        public ClsXYZ GetElips(double ang)
        {
            ClsXYZ Px = new ClsXYZ();
            // Treats x and y as the two semi-axes and returns the point at parameter ang with z at
            // 0; (4,2) with ang 0 gives (4,0).
            Px.x = this.x * Math.Cos(ang);
            Px.y = this.y * Math.Sin(ang);
            return Px;
        }

        /// <summary>
        /// GetAngleX
        /// </summary>
        /// <returns></returns>
        public double GetAngleX()
        {
            // Computes PI/2 minus atan2(z,y), so (0,1,0) gives PI/2 and (0,0,1) gives 0; x is
            // ignored.
            double val = 0.5 * Math.PI - Math.Atan2(this.z, this.y);
            return val;
        }

        /// <summary>
        /// GetAngleY
        /// </summary>
        /// <returns></returns>
        public double GetAngleY()
        {
            // Computes PI/2 minus atan2(z,x) in the same way, with y ignored.
            double val = 0.5 * Math.PI - Math.Atan2(this.z, this.x);
            return val;
        }

        /// <summary>
        /// GetAngleZ
        /// </summary>
        /// <returns></returns>
        public double GetAngleZ()
        {
            // Raw Math.Atan2 with results in (-PI, PI] and no snapping near the axes, unlike
            // aTan3.
            double val = Math.Atan2(this.y, this.x);
            return val;
        }

        /// <summary>
        /// 内積
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public double iprod(ClsXYZ pp)
        {
            // Dot product of this and pp, the same value Scalar computes.
            double val = this.x * pp.x + this.y * pp.y + this.z * pp.z;
            return val;
        }
        /// <summary>
        /// 外積
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ oprod(ClsXYZ pp)
        {
            ClsXYZ Px = new ClsXYZ();
            // Cross product this × pp as a new vector; (1,0,0) × (0,1,0) gives (0,0,1).
            Px.x = this.y * pp.z - this.z * pp.y;
            Px.y = this.z * pp.x - this.x * pp.z;
            Px.z = this.x * pp.y - this.y * pp.x;
            return Px;
        }

        /// <summary>
        /// Vector
        /// </summary>
        /// <param name="vec"></param>
        /// <param name="ll"></param>
        /// <returns></returns>
        public ClsXYZ Vector(ClsXYZ vec, double ll)
        {
            ClsXYZ Pg = new ClsXYZ();
            // Returns this + vec*ll; vec is not normalized here, so ll is a distance only when vec
            // has unit length.
            Pg.x = this.x + vec.x * ll;
            Pg.y = this.y + vec.y * ll;
            Pg.z = this.z + vec.z * ll;
            return Pg;
        }

        /// <summary>
        /// Rotate ベクトルから角度を取り出す
        /// </summary>
        /// <returns></returns>
        public ClsXYZ Rotate()
        {
            // Pg.z holds the azimuth atan2(y,x), and Pg.y holds the elevation atan2(z, horizontal
            // length); (1,0,1) gives z 0 and y PI/4, and Pg.x stays 0.
            ClsXYZ Pg = new ClsXYZ();
            Pg.z = Math.Atan2(y, x);
            double dd = Math.Sqrt(x * x + y * y);
            Pg.y = Math.Atan2(z, dd);
            return Pg;
        }

        /// <summary>
        /// Rotate2.界の計算
        /// </summary>
        /// <returns></returns>
        public ClsXYZ Rotate2()
        {
            ClsXYZ Pg = new ClsXYZ();
            ClsXYZ Pv = new ClsXYZ();
            ClsAffine mat = new ClsAffine();
            Pv.Set(this);
            Pv.normal();
            // Starts from the azimuth of a normalized copy, so the length of this has no effect.
            Pg.z = Math.Atan2(Pv.y, Pv.x);
            mat.Init();
            mat.SetRotateZ(-Pg.z);
            ClsXYZ Pu = new ClsXYZ();
            Pu.Set(Pv);
            Pv = Pv.Affine(mat);
            // If rotating by -Pg.z leaves a y component of at least EPSS, it tries +Pg.z on the
            // unrotated copy in Pu and negates Pg.z when that brings y within EPSS. The stored
            // sign is then the one whose ClsAffine rotation zeroes y.
            if (Math.Abs(Pv.y) >= ClsCrossPoints.EPSS)
            {
                ClsAffine mat1 = new ClsAffine();
                mat1.SetRotateZ(Pg.z);
                Pu = Pu.Affine(mat1);
                if (Math.Abs(Pu.y) < ClsCrossPoints.EPSS)
                {
                    Pg.z = -Pg.z;
                }
            }
            // Rebuilds Pv and Pu from this because the step above overwrote them; the vector is
            // rotated by the chosen -Pg.z, and the elevation is taken as atan2(-z, x) of the
            // result.
            Pv.Set(this);
            Pv.normal();
            Pu.Set(Pv);
            mat.Init();
            mat.SetRotateZ(-Pg.z);
            Pu = Pu.Affine(mat);
            Pg.y = Math.Atan2(-Pu.z, Pu.x);
            Pv.normal();
            Pu.Set(Pv);
            mat.Init();
            mat.SetRotateZ(-Pg.z);
            mat.SetRotateY(-Pg.y);
            Pv = Pv.Affine(mat);
            // After rotating by both angles, if z is not within EPSS, it tries the opposite sign
            // of Pg.y and keeps the negated value when that brings z within EPSS; Pg.x stays 0.
            if (Math.Abs(Pv.z) >= ClsCrossPoints.EPSS)
            {
                ClsAffine mat1 = new ClsAffine();
                mat1.SetRotateZ(-Pg.z);
                mat1.SetRotateY(Pg.y);
                Pu = Pu.Affine(mat1);
                if (Math.Abs(Pu.z) < ClsCrossPoints.EPSS)
                {
                    Pg.y = -Pg.y;
                }
            }
            return Pg;
        }

        /// <summary>
        /// Sort
        /// </summary>
        /// <param name="pList"></param>
        /// <returns></returns>
        public ClsXYZList Sort(ClsXYZList pList)
        {
            // Pairs each point with its 3D distance from this, orders the pairs with SortL and
            // returns the points in that order; an empty list gives an empty result.
            ClsXYZLList LList = new ClsXYZLList();
            foreach (ClsXYZ obj in pList)
            {
                ClsXYZL Lu = new ClsXYZL();
                double d;
                d = this.Distance3D(obj);
                Lu.Set(obj, d);
                LList.Add(Lu);
            }
            LList = LList.SortL();
            ClsXYZList List = new ClsXYZList();
            foreach (ClsXYZL obj in LList)
            {
                List.Add(obj.getXYZ());
            }
            return List;
        }

        /// <summary>
        /// GetMax
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetMax(ClsXYZ pp)
        {
            // Returns a new component-wise maximum of this and pp; neither input changes.
            ClsXYZ tt = new ClsXYZ();
            tt.Set(pp);
            if (tt.x < this.x) tt.x = this.x;
            if (tt.y < this.y) tt.y = this.y;
            if (tt.z < this.z) tt.z = this.z;
            return tt;
        }

        /// <summary>
        /// GetMin
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetMin(ClsXYZ pp)
        {
            // Returns a new component-wise minimum of this and pp; neither input changes.
            ClsXYZ tt = new ClsXYZ();
            tt.Set(pp);
            if (tt.x > this.x) tt.x = this.x;
            if (tt.y > this.y) tt.y = this.y;
            if (tt.z > this.z) tt.z = this.z;
            return tt;
        }

        /// <summary>
        /// GetMaxLengthPos
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetMaxLengthPos(SET.ClsMaxMin pp)
        {
            // Tests the four xy corners (Min.x,Min.y), (Min.x,Max.y), (Max.x,Max.y) and
            // (Max.x,Min.y) by 2D distance, and the strict comparison keeps the earlier corner on
            // ties. With this at (0,0) and a box from (1,1) to (3,2), the distances are √2, √5,
            // √13 and √10, so (3,2) is returned; each corner's z comes from Min or Max.
            ClsXYZ fig = new ClsXYZ();
            ClsXYZ p1 = new ClsXYZ();
            ClsXYZ p2 = new ClsXYZ();
            ClsXYZ p3 = new ClsXYZ();
            fig.Set(pp.Min);
            p1.Set(pp.Min);
            p2.Set(pp.Max);
            p3.Set(pp.Max);
            p1.y = p2.y;
            p3.y = fig.y;
            double l0;
            double ll;
            l0 = this.Distance2D(fig);
            ll = this.Distance2D(p1);
            if (l0 < ll)
            {
                l0 = ll;
                fig.Set(p1);
            }
            ll = this.Distance2D(p2);
            if (l0 < ll)
            {
                l0 = ll;
                fig.Set(p2);
            }
            ll = this.Distance2D(p3);
            if (l0 < ll)
            {
                l0 = ll;
                fig.Set(p3);
            }
            return fig;
        }

        /// <summary>
        /// GetMinLengthPos
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetMinLengthPos(SET.ClsMaxMin pp)
        {
            // Same four corners with the smallest 2D distance kept; for this at (0,0) and the box
            // from (1,1) to (3,2), the result is (1,1).
            ClsXYZ fig = new ClsXYZ();
            ClsXYZ p1 = new ClsXYZ();
            ClsXYZ p2 = new ClsXYZ();
            ClsXYZ p3 = new ClsXYZ();
            fig.Set(pp.Min);
            p1.Set(pp.Min);
            p2.Set(pp.Max);
            p3.Set(pp.Max);
            p1.y = p2.y;
            p3.y = fig.y;
            double l0;
            double ll;
            l0 = this.Distance2D(fig);
            ll = this.Distance2D(p1);
            if (l0 > ll)
            {
                l0 = ll;
                fig.Set(p1);
            }
            ll = this.Distance2D(p2);
            if (l0 > ll)
            {
                l0 = ll;
                fig.Set(p2);
            }
            ll = this.Distance2D(p3);
            if (l0 > ll)
            {
                l0 = ll;
                fig.Set(p3);
            }
            return fig;
        }

        /// <summary>
        /// GetMaxLength
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public double GetMaxLength(SET.ClsMaxMin pp)
        {
            // Returns only the largest corner distance, √13 in the GetMaxLengthPos example.
            ClsXYZ fig = new ClsXYZ();
            ClsXYZ p1 = new ClsXYZ();
            ClsXYZ p2 = new ClsXYZ();
            ClsXYZ p3 = new ClsXYZ();
            fig.Set(pp.Min);
            p1.Set(pp.Min);
            p2.Set(pp.Max);
            p3.Set(pp.Max);
            p1.y = p2.y;
            p3.y = fig.y;
            double l0;
            double ll;
            l0 = this.Distance2D(fig);
            ll = this.Distance2D(p1);
            if (l0 < ll)
            {
                l0 = ll;
            }
            ll = this.Distance2D(p2);
            if (l0 < ll)
            {
                l0 = ll;
            }
            ll = this.Distance2D(p3);
            if (l0 < ll)
            {
                l0 = ll;
            }
            return l0;
        }

        /// <summary>
        /// GetMinLength
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public double GetMinLength(SET.ClsMaxMin pp)
        {
            // Returns the distance to the nearest corner, √2 in the GetMinLengthPos example; a
            // point inside the box still gets a corner distance, not zero.
            ClsXYZ fig = new ClsXYZ();
            ClsXYZ p1 = new ClsXYZ();
            ClsXYZ p2 = new ClsXYZ();
            ClsXYZ p3 = new ClsXYZ();
            fig.Set(pp.Min);
            p1.Set(pp.Min);
            p2.Set(pp.Max);
            p3.Set(pp.Max);
            p1.y = p2.y;
            p3.y = fig.y;
            double l0;
            double ll;
            l0 = this.Distance2D(fig);
            ll = this.Distance2D(p1);
            if (l0 > ll)
            {
                l0 = ll;
            }
            ll = this.Distance2D(p2);
            if (l0 > ll)
            {
                l0 = ll;
            }
            ll = this.Distance2D(p3);
            if (l0 > ll)
            {
                l0 = ll;
            }
            return l0;
        }

        /// <summary>
        /// IsSame
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public bool IsSame(ClsXYZ pp)
        {
            // Equal when the 3D distance is strictly below ClsCrossPoints.EPS5; IsSameEps6 applies
            // EPS6 instead.
            double v;
            v = this.Distance3D(pp);
            bool fig = false;
            if (v < ClsCrossPoints.EPS5)
                fig = true;
            return fig;
        }

        /// <summary>
        /// IsSameEps6
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public bool IsSameEps6(ClsXYZ pp)
        {
            // Same test as IsSame, but with EPS6 as the strict limit.
            double v;
            v = this.Distance3D(pp);
            bool fig = false;
            if (v < ClsCrossPoints.EPS6)
                fig = true;
            return fig;
        }

        /// <summary>
        /// ベクトルの計算
        /// </summary>
        /// <returns></returns>
        public ClsXYZ GetNormalVector()
        {
            // Normalizes a copy, so this keeps its length; a zero vector yields (0,0,1).
            ClsXYZ Pp = new ClsXYZ();
            Pp.Set(this);
            Pp = Pp.normal();
            return Pp;
        }

        /// <summary>
        /// GetNormalVector
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetNormalVector(ClsXYZ pp)
        {
            // Unit direction from pp to this; coincident points give (0,0,1).
            ClsXYZ Pp = new ClsXYZ();
            Pp.Set(this);
            Pp.minus(pp);
            Pp = Pp.GetNormalVector();
            return Pp;
        }

        /// <summary>
        /// ３点から３角形のベクトルの計算
        /// </summary>
        /// <param name="p1"></param>
        /// <param name="p2"></param>
        /// <param name="p3"></param>
        /// <returns></returns>
        public ClsXYZ GetNormalVector(ClsXYZ p1, ClsXYZ p2, ClsXYZ p3)
        {
            // Takes the cross product of p2-p1 and p3-p1 and normalizes it, so the point order
            // sets the sign. (0,0,0), (1,0,0) and (0,1,0) give (0,0,1); collinear or coincident
            // points give a zero product, which normal turns into (0,0,1).
            ClsXYZ Pp = new ClsXYZ();
            ClsXYZ PA = new ClsXYZ(p2);
            ClsXYZ PB = new ClsXYZ(p3);
            PA.minus(p1);
            PB.minus(p1);
            Pp.x = (PA.y * PB.z - PA.z * PB.y);
            Pp.y = (-PA.x * PB.z +PA.z * PB.x);
            Pp.z = (PA.x * PB.y - PA.y * PB.x);
            ClsXYZ PC = new ClsXYZ();
            PC = Pp.normal();
            return PC;
        }

        /// <summary>
        /// 同じか？
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public bool Same(ClsXYZ pp)
        {
            bool flg = false;
            double d = this.Distance3D(pp);
            // Inclusive limit of 0.000001 on the 3D distance, unlike IsSame's strict comparison
            // with a constant.
            if (d <= 0.000001) flg = true;
            return flg;
        }

        /// <summary>
        /// Same
        /// </summary>
        /// <param name="pit"></param>
        /// <param name="pp"></param>
        /// <returns></returns>
        public bool Same(double pit, ClsXYZ pp)
        {
            bool flg = false;
            double d = this.Distance3D(pp);
            // Same test with a caller-supplied inclusive tolerance pit.
            if (d <= pit) flg = true;
            return flg;
        }

        /// <summary>
        /// GetCenter
        /// </summary>
        /// <param name="Cp"></param>
        /// <returns></returns>
        public ClsXYZ GetCenter(ClsXYZ Cp)
        {
            ClsXYZ PX = new ClsXYZ();
            // Adds x and z to Cp but subtracts y; Cp (10,10,0) with this (2,3,0) gives (12,7,0).
            PX.x = Cp.x + this.x;
            PX.y = Cp.y - this.y;
            PX.z = Cp.z + this.z;
            return PX;
        }

        /// <summary>
        /// ベクトル計算
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public ClsXYZ GetVector(ClsXYZ pp)
        {
            ClsXYZ PX = new ClsXYZ();
            // Unit direction from this to pp, the reverse of GetNormalVector(pp); coincident
            // points give (0,0,1).
            PX = pp - this;
            PX = PX.normal();
            return PX;
        }

        /// <summary>
        /// スカラーの計算
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public double Scalar(ClsXYZ pp)
        {
            double d = this.x * pp.x + this.y * pp.y + this.z * pp.z;
            return d;
        }

        /// <summary>
        /// GetDistancePlane
        /// </summary>
        /// <param name="triObj"></param>
        /// <returns></returns>
        public double GetDistancePlane(TalvaTia.Fig3D.ClsTriAngle3D triObj)
        {
            // Perpendicular distance from this to the plane through triObj.Pa with triObj's
            // normal: |n·(p-Pa)|/|n|. Dividing by |n| keeps the result right for a non-unit
            // normal; with normal (0,0,1) and Pa at the origin, (1,2,5) gives 5.
            double dist = 0;
            ClsXYZ Pla = new ClsXYZ();
            Pla = triObj.GetNormalVector();
            ClsXYZ p1 = new ClsXYZ(this);
            ClsXYZ p2 = new ClsXYZ(p1);
            p2.minus(triObj.Pa);
            double val = Pla.Distance3D();
            dist = Pla.Scalar(p2);
            double dd = Math.Abs(dist) / val;
            return Math.Abs(dd);
        }

        /// <summary>
        /// GetAngle
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public double GetAngle(ClsXYZ obj)
        {
            // Summing the component-wise product of the two unit vectors gives their dot product,
            // which is the cosine of the angle between them.
            ClsXYZ p1 = this.GetNormalVector();
            ClsXYZ p2 = obj.GetNormalVector();
            ClsXYZ p3 = p1 * p2;
            double angle = p3.x + p3.y + p3.z;
            double Pi = Math.Abs(angle) - 1.0;
            Pi = Math.Abs(Pi);
            double val = 0;
            // Values within 2e-8 of ±1 are snapped to 0 or PI, because rounding can push the dot
            // product slightly past 1 and Math.Acos returns NaN outside [-1,1]. For example,
            // (1,0,0) and (0,1,0) give Acos(0) = PI/2.
            if (Pi < 0.00000002)
            {
                val = (angle < 0) ? Math.PI : 0;
            }
            else
            {
                val = Math.Acos(angle);
            }
            return val;
        }

        /// <summary>
        /// Hpgl-2書出し
        /// </summary>
        /// <param name="Scl"></param>
        /// <param name="Org"></param>
        /// <returns></returns>
        public string Hpgl2(double Scl, ClsXYZ Org)
        {
            // sizePi is the half-size of the cross marker in output units; the point is scaled by
            // Scl and offset by Org through operators, so this is unchanged.
            const double sizePi = 0.15; //十字の大きさ
            ClsXYZ Pin = new ClsXYZ();
            Pin = this * Scl;
            Pin = Pin + Org;

            // The scalar operators shift every component of Pin; each output line has the form
            // "PA;PUx,y,PDx,y;", moving with the pen up to the start and drawing with the pen down
            // to the end, with three decimals.
            ClsXYZ Pyp = Pin + sizePi;
            ClsXYZ Pym = Pin - sizePi;
            string f1;
            f1 = "PA;PU" + Pin.x.ToString("0.000")
                + "," + Pyp.y.ToString("0.000") + ",PD";
            f1 = f1 + Pym.x.ToString("0.000")
                + "," + Pym.y.ToString("0.000") + ";\n";
            // The second stroke runs from (x-size, y+size) to (x+size, y-size) around the scaled
            // point.
            ClsXYZ Pzp = new ClsXYZ(Pin);
            ClsXYZ Pzm = new ClsXYZ(Pin);
            Pzp.x -= sizePi;
            Pzp.y += sizePi;
            Pzm.x += sizePi;
            Pzm.y -= sizePi;
            string f2;
            f2 = "PA;PU" + Pzp.x.ToString("0.000")
                + "," + Pzp.y.ToString("0.000") + ",PD";
            f2 = f2 + Pzm.x.ToString("0.000")
                + "," + Pzm.y.ToString("0.000") + ";\n";
            return f1 + f2;
        }

        /// <summary>
        /// ListViewItemの作成
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public ListViewItem GetNoListViewItem(int no)
        {
            // Builds four columns: the number, then x, y and z with three decimals.
            string[] ss = new String[4];
            ss[0] = no.ToString();
            ss[1] = x.ToString("0.000");
            ss[2] = y.ToString("0.000");
            ss[3] = z.ToString("0.000");
            ListViewItem dd = new ListViewItem(ss);
            return dd;
        }

        /// <summary>
        /// ListViewItemの作成
        /// </summary>
        /// <param name="no"></param>
        /// <param name="strFmt"></param>
        /// <returns></returns>
        public ListViewItem GetListViewItem(int no, string strFmt)
        {
            // The number and the three components are formatted with the caller's format string.
            string[] ss = new String[5];
            ss[0] = no.ToString();
            ss[1] = x.ToString(strFmt);
            ss[2] = y.ToString(strFmt);
            ss[3] = z.ToString(strFmt);
            ListViewItem dd = new ListViewItem(ss);
            return dd;
        }

        /// <summary>
        /// ClsXYZをDXFに出力
        /// </summary>
        /// <returns></returns>
        public ArrayList DxfOut()
        {
            // Builds a DXF POINT entity as alternating group-code and value lines: 0 for the
            // entity type, 8 for the layer, 6 for the linetype, 62 for the colour, and 10, 20 and
            // 30 for the coordinates. Layer, linetype and colour come from a newly constructed
            // SET.ClsElm, not from this point.
            DXF.ClsDXF Dxf = new DXF.ClsDXF();
            ArrayList ListData = new ArrayList();
            SET.ClsElm Cee = new TalvaTia.SET.ClsElm();
            string fStr;
            ListData.Add("  0");
            ListData.Add("POINT");
            ListData.Add("  8");
            fStr = "_0-" + Cee.Layer + "_" + Cee.Layer; //レイヤー
            ListData.Add(fStr);
            ListData.Add("  6");
            fStr = Dxf.DxfLT.GetDxfLineType(Cee.LineType); //線種
            ListData.Add(fStr);
            ListData.Add(" 62");
            fStr = Dxf.DxfLC.GetDxfLineColor(Cee.FigColor).ToString(); //線の色
            // The colour text is parsed back to an int, and a result of 0 is replaced by a fixed
            // value, so 0 is never written after group 62.
            if (int.Parse(fStr) == 0)
            {
                ListData.Add("   7");
            }
            else
            {
                ListData.Add(fStr);
            }
            ListData.Add(" 10");
            // Coordinates use default ToString with no fixed decimals.
            ListData.Add(x.ToString());
            ListData.Add(" 20");
            ListData.Add(y.ToString());
            ListData.Add(" 30");
            ListData.Add(z.ToString());
            return ListData;
        }
        #endregion "MATH"
    }
}
