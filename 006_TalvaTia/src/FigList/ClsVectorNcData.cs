/*
 * Holds an NC program as ClsNcEditData items and converts between text lists and items. The Load
 * methods walk the lines in order and carry three pieces of state from line to line: the absolute
 * or incremental mode from ChkAbsInc, the Z state from ChkGcode and the position returned by
 * Convert. Lines must therefore be given in program order. The Chg methods build new lists whose
 * X, Y and Z words are rewritten from each item's start and end positions through NcStr, to switch
 * between G90 and G91 or to shift by an offset.
 */
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.SET;
using TalvaTia.SYS;
using System.Collections;
using System.Text;
using TalvaTia.ClsStr;
using TalvaTia.ClsNC;

namespace TalvaTia.FigList
{
    /// <summary>
    /// NCデータ VectorNC
    /// </summary>
    public class ClsVectorNcData : ArrayList
    {
        /// <summary>
        /// Formatter shared by ChgAbsInc, ChgIncAbs and ChgMove for the X, Y and Z words.
        /// </summary>
        private ClsNcStr NcStr = new ClsNcStr();

        //アトの処理中の切りしろ長さ
        public double LenCut = 0;
        //アトの処理中の全長
        public double LenAll = 0;
        public ClsVectorNcData()
        {
        }
        /// <summary>
        /// セット
        /// </summary>
        /// <param name="dList">ClsVectorNcData</param>
        public void Set(ClsVectorNcData dList)
        {
            // Appends after the current items without clearing; an item that is not a
            // ClsNcEditData throws at the cast in the foreach.
            foreach (ClsNcEditData aItem in dList)
            {
                Add(aItem);
            }
        }
        /// <summary>
        /// 保存
        /// </summary>
        /// <returns>ArrayList</returns>
        public ArrayList Save()
        {
            var strList = new ArrayList();
            for (int i = 0, end = Count; i < end; i++)
            {
                var dd = (ClsNcEditData)this[i];
                // Items with stat -1 are left out of the saved text; SaveState keeps them together
                // with their stat.
                if (dd.stat != -1)
                {
                    strList.Add(dd.StrNc);
                }
            }
            return strList;
        }
        /// <summary>
        /// 保存
        /// </summary>
        /// <returns>ArrayList</returns>
        public ArrayList SaveState()
        {
            ArrayList strList = new ArrayList();
            for (int i = 0, end = Count; i < end; i++)
            {
                ClsNcEditData dd = (ClsNcEditData)this[i];
                // Each line is written as stat, a comma, then the NC text. LoadState(ArrayList)
                // splits on commas and reads only fields 0 and 1, so any text after a further
                // comma inside StrNc is not read back.
                string aa = dd.stat + "," + dd.StrNc;
                strList.Add(aa);
            }
            return strList;
        }
        /// <summary>
        /// Load
        /// </summary>
        /// <returns>ClsVectorNcData</returns>
        public ClsVectorNcData Load(ArrayList strList)
        {
            // maxZ and absInc start at 0 and pp at a new ClsXYZ, and each line's result feeds the
            // next. Items are appended to this list, which is not cleared first.
            int maxZ = 0;
            int absInc = 0;
            ClsXYZ pp = new ClsXYZ();

            for (int i = 0, end = strList.Count; i < end; i++)
            {
                //オブジェクト
                var dd = new ClsNcEditData();
                //NCデータ文字列
                dd.StrNc = (string)strList[i];
                //座標指定　絶対、増分モードのチェック
                absInc = dd.ChkAbsInc(absInc);
                int maxZTemp = maxZ;
                maxZ = dd.ChkGcode(maxZ);
                // A ChkGcode result of 4 applies to this line only. The line gets a ClsNop at the
                // current pp, and maxZ returns to its earlier value; with maxZ 1, then a line
                // giving 4, the next ordinary line is converted with maxZ 1.
                if (maxZ == 4)
                {
                    //最大Z高さ指定の場合　maxZTempの値でpp_new作成
                    var pp_new = new ClsNop();
                    pp_new.Sp.Set(pp);
                    dd.obj = pp_new;
                    maxZ = maxZTemp;
                }
                else
                {
                    // Convert returns the position after this line, which becomes the starting
                    // position for the next line.
                    pp = dd.Convert(absInc, maxZ, pp);
                }
                //データリスト追加
                Add(dd);
            }
            return this;
        }
        /// <summary>
        /// Load
        /// </summary>
        /// <returns>ClsVectorNcData</returns>
        public ClsVectorNcData LoadState(ArrayList strList)
        {
            int maxZ = 0;
            int absInc = 0;
            ClsXYZ pp = new ClsXYZ();

            for (int i = 0, end = strList.Count; i < end; i++)
            {
                var dd = new ClsNcEditData();
                string yy = (string)strList[i];
                // Expects the stat,text layout that SaveState writes; a line with no comma has no
                // field 1, and the index throws.
                string[] str2 = yy.Split(',');
                dd.stat = ClsValue.StrToInt(str2[0]);
                dd.StrNc = str2[1];
                // Every item first gets a plain ClsNop. Lines with stat -1 keep it and skip mode
                // and position tracking, so they do not move pp.
                ClsNop nop = new ClsNop();
                dd.obj = nop;
                if (dd.stat != -1)
                {
                    //座標指定　絶対、増分モードのチェック
                    absInc = dd.ChkAbsInc(absInc);
                    int maxZTemp = maxZ;
                    maxZ = dd.ChkGcode(maxZ);
                    // Unlike Load, a line giving 4 keeps the plain ClsNop with no position set;
                    // maxZ is restored in the same way.
                    if (maxZ == 4)
                    {
                        maxZ = maxZTemp;
                    }
                    else
                    {
                        pp = dd.Convert(absInc, maxZ, pp);
                    }
                }
                Add(dd);
            }
            return this;
        }
        /// <summary>
        /// Load 最大Z高さの解析も行う
        /// </summary>
        /// <returns>ClsVectorNcData</returns>
        public ClsVectorNcData LoadState(ClsVectorNcData vecData)
        {
            //添え字 0,1,2・・の意味で使用する　中心切換G69　使用不可
            int maxZ = 0;
            //絶対、増分座標指定
            int absInc = 0;
            //位置座標
            ClsXYZ posPast = new ClsXYZ();

            //加工長さ
            LenAll = 0;
            // This list's own totals are reset and summed, and they are copied onto the returned
            // list after every item, so both lists end with the same LenAll and LenCut.
            LenCut = 0;
            //追加したVectorNcDataリスト
            var vecNcDataRet = new ClsVectorNcData();
            for (int i = 0, end = vecData.Count; i < end; i++)
            {
                //1つのNCデータ
                ClsNcEditData dd = (ClsNcEditData)vecData[i];
                // vecData is only read. Each new item copies just stat and StrNc from its source,
                // and its obj starts as a ClsNop.
                var dd_new = new ClsNcEditData();
                dd_new.stat = dd.stat;
                dd_new.StrNc = dd.StrNc;
                ClsNop nop = new ClsNop();
                dd_new.obj = nop;
                //追加判定
                if (dd_new.stat == -1)
                {
                    // A stat -1 line gets a ClsNop at the last position, converted with mmToMeter,
                    // and adds no length.
                    var aNop = new ClsNop();
                    ClsXYZ nop1 = posPast.mmToMeter();
                    aNop.Sp.Set(nop1);
                    dd_new.obj = aNop;
                }
                else
                {
                    //座標指定　絶対、増分モードのチェック
                    absInc = dd_new.ChkAbsInc(absInc);
                    int maxZTemp = maxZ;
                    maxZ = dd_new.ChkGcode(maxZ);
                    if (maxZ == 4)
                    {
                        // Uses the same one-line handling of 4 as Load, but places the ClsNop at
                        // the last position converted with mmToMeter.
                        maxZ = maxZTemp;
                        var aNop = new ClsNop();
                        ClsXYZ nop1 = posPast.mmToMeter();
                        aNop.Sp.Set(nop1);
                        dd_new.obj = aNop;
                    }
                    else
                    {
                        posPast = dd_new.Convert(absInc, maxZ, posPast);
                    }
                    //長さ計算
                    double aa = dd_new.Length();
                    // LenAll counts every line whose stat is not -1, including lines that gave 4;
                    // LenCut counts only while maxZ is 1, 2 or 3. maxZ is restored before this
                    // test, so a 4 line counts toward LenCut when the state before it was 1 to 3.
                    // For example, lengths 10 with maxZ 0 and 5 with maxZ 2 give LenAll 15 and
                    // LenCut 5.
                    LenAll = LenAll + aa;
                    if ((maxZ == 1) || (maxZ == 2) || (maxZ == 3))
                    {
                        LenCut = LenCut + aa;
                    }
                }
                vecNcDataRet.Add(dd_new);
                vecNcDataRet.LenAll = LenAll;
                vecNcDataRet.LenCut = LenCut;
            }
            return vecNcDataRet;
        }
        /// <summary>
        /// VectorNcDataリストを追加する
        /// </summary>
        /// <param name="vecObj">ClsVectorNcData</param>
        public void AddList(ClsVectorNcData vecObj)
        {
            // Appends each object of vecObj as it is, with no type check, unlike Set.
            foreach (object ab in vecObj)
            {
                Add(ab);
            }
        }
        /// <summary>
        /// Get NC文字列リスト
        /// </summary>
        /// <returns>ArrayList</returns>
        public ArrayList GetStrNcList()
        {
            var strList = new ArrayList();
            // Returns the text of all items, including the stat -1 items that Save leaves out.
            foreach (ClsNcEditData dd in this)
            {
                string aa = dd.StrNc;
                strList.Add(aa);
            }
            return strList;
        }
        /// <summary>
        /// Dispose
        /// </summary>
        public void Dispose()
        {
            for (int i = 0, end = Count; i < end; i++)
            {
                var dd = (ClsNcEditData)this[i];
                dynamic obj1 = dd.obj;
                // The geometry is matched by full type name, and only ClsGLine and ClsGArc objects
                // are disposed. Other objects are simply dropped by the Clear below, and a null
                // obj throws at GetType.
                if (obj1.GetType().ToString() == "TalvaTia.ClsNC.ClsGLine")
                {
                    ClsGLine dd1 = obj1;
                    dd1.Dispose();
                }
                if (obj1.GetType().ToString() == "TalvaTia.ClsNC.ClsGArc")
                {
                    ClsGArc dd1 = obj1;
                    dd1.Dispose();
                }
            }
            Clear();
        }
        /// <summary>
        /// A new element with the converted text, so that the element of this list keeps its own.
        /// Not Set: it throws on a null obj and does not copy stat.
        /// </summary>
        private static ClsNcEditData NewElement(ClsNcEditData dd, string aa)
        {
            // stat, Gtype and obj come from dd; only StrNc is replaced.
            var dd_new = new ClsNcEditData();
            dd_new.stat = dd.stat;
            dd_new.StrNc = aa;
            dd_new.Gtype = dd.Gtype;
            dd_new.obj = dd.obj;
            return dd_new;
        }
        /// <summary>
        /// 絶対指定から　 増分指定
        /// </summary>
        /// <param name="keta">桁数</param>
        public ClsVectorNcData ChgAbsInc(int keta)
        {
            //デフォルト増分指令
            //添え字 0,1,2・・の意味で使用する　中心切換G69　使用不可
            int maxZ = 0;
            //コピーして返す
            var vecRet = new ClsVectorNcData();
            // New elements carry the converted text, so the elements of this list keep their
            // text.
            foreach (ClsNcEditData dd in this)
            {
                string aa = dd.StrNc;
                // Replace changes every G90 in the line, not only the first.
                int j = ClsStr.ClsString.ChkInStr(aa, "G90");
                if (j > -1)
                {
                    aa = aa.Replace("G90", "G91");
                }
                maxZ = dd.ChkGcode(maxZ);
                ClsXYZ posS = new ClsXYZ();
                ClsXYZ posE = new ClsXYZ();
                // Only items whose Gtype ChkGtype accepts supply real start and end positions. For
                // any other Gtype, posS and posE stay new ClsXYZ objects, and the X, Y and Z words
                // of that line are rewritten from them.
                if (ChkGtype(dd.Gtype) == 1)
                {
                    posS = dd.GetStPos();
                    posE = dd.GetEdPos();
                }
                // Each axis is rewritten only if its letter is in the text, and each step works on
                // the text left by the step before. Mode argument 1 matches the incremental value
                // documented for ai on ChgMove.
                j = ClsStr.ClsString.ChkStrInChar(aa, 'X');
                if (j > -1)
                {
                    //StrNcの(X値、Y値、Z値)の一文字処理
                    string outX = NcStr.NcDataToStr(0, keta, 1, posS.x, posE.x);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('X', aa, outX);
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'Y');
                if (j > -1)
                {
                    string outY = NcStr.NcDataToStr(0, keta, 1, posS.y, posE.y);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('Y', aa, outY);
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'Z');
                if (j > -1)
                {
                    string outZ = NcStr.NcDataToStr(0, keta, 1, posS.z, posE.z);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('Z', aa, outZ);
                }
                //文字リスト設定
                vecRet.Add(NewElement(dd, aa));
            }
            return vecRet;
        }
        //Gtypeが定義されているG92:NOP or 0,1,2,3以外はfalse
        private int ChkGtype(int Gtype)
        {
            // The Chg methods read start and end positions only when this returns 1.
            int swRet = 0;
            if (Gtype == 0) swRet = 1;
            else if (Gtype == 1) swRet = 1;
            else if (Gtype == 2) swRet = 1;
            else if (Gtype == 3) swRet = 1;
            else if (Gtype == 90) swRet = 1;
            else if (Gtype == 91) swRet = 1;
            else if (Gtype == 92) swRet = 1;

            return swRet;
        }
        /// <summary>
        /// 増分座標値のNCデータ
        /// </summary>
        /// <param name="keta">桁数</param>
        /// <returns>ClsVectorNcData</returns>
        public ClsVectorNcData ChgIncAbs(int keta)
        {
            //デフォルト増分指令
            //添え字 0,1,2・・の意味で使用する　中心切換G69　使用不可
            int maxZ = 0;

            var vecRet = new ClsVectorNcData();
            foreach (ClsNcEditData dd in this)
            {
                string aa = dd.StrNc;
                // Mirrors ChgAbsInc: G91 becomes G90, and the axis words are written with mode 0,
                // the absolute value documented on ChgMove.
                int j = ClsStr.ClsString.ChkInStr(aa, "G91");
                if (j > -1)
                {
                    aa = aa.Replace("G91", "G90");
                }
                maxZ = dd.ChkGcode(maxZ);

                ClsXYZ posS = new ClsXYZ();
                ClsXYZ posE = new ClsXYZ();
                if (ChkGtype(dd.Gtype) == 1)
                {
                    posS = dd.GetStPos();
                    posE = dd.GetEdPos();
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'X');
                if (j > -1)
                {
                    //StrNcの(X値、Y値、Z値)の一文字処理
                    string outX = NcStr.NcDataToStr(0, keta, 0, posS.x, posE.x);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('X', aa, outX);
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'Y');
                if (j > -1)
                {
                    string outY = NcStr.NcDataToStr(0, keta, 0, posS.y, posE.y);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('Y', aa, outY);
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'Z');
                if (j > -1)
                {
                    string outZ = NcStr.NcDataToStr(0, keta, 0, posS.z, posE.z);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('Z', aa, outZ);
                }
                vecRet.Add(NewElement(dd, aa));
            }
            return vecRet;
        }
        /// <summary>
        /// 重心移動　or 原点指示
        /// </summary>
        /// <param name="keta">桁数 0.0001は4になる</param>
        /// <param name="ai">絶対、増分モードのチェック 0:絶対値 1:増分</param>
        /// <param name="pp">位置座標</param>
        /// <returns>ClsVectorNcData</returns>
        public ClsVectorNcData ChgMove(int keta, int ai, ClsXYZ pp)
        {
            //デフォルト増分指令
            //添え字 0,1,2・・の意味で使用する　中心切換G69　使用不可
            int maxZ = 0;

            var vecRet = new ClsVectorNcData();
            foreach (ClsNcEditData dd in this)
            {
                string aa = dd.StrNc;
                //増分指令
                int j = ClsStr.ClsString.ChkInStr(aa, "G91");
                // ai is modal. The argument gives the mode before the first line, and a G91 or G90
                // in a line changes it for that line and every later line. If a line holds both,
                // G90 is tested last and wins.
                if (j > -1)
                {
                    ai = 1;
                }
                //絶対指令
                j = ClsStr.ClsString.ChkInStr(aa, "G90");
                if (j > -1)
                {
                    ai = 0;
                }
                maxZ = dd.ChkGcode(maxZ);
                ClsXYZ posS = new ClsXYZ();
                ClsXYZ posE = new ClsXYZ();
                if (ChkGtype(dd.Gtype) == 1)
                {
                    posS = dd.GetStPos();
                    // Start and end are shifted by pp with ClsXYZ's + operator; items outside the
                    // ChkGtype set keep unshifted positions.
                    posS = posS + pp;
                    posE = dd.GetEdPos();
                    posE = posE + pp;
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'X');
                if (j > -1)
                {
                    //StrNcの(X値、Y値、Z値)の一文字処理
                    string outX = NcStr.NcDataToStr(0, keta, ai, posS.x, posE.x);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('X', aa, outX);
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'Y');
                if (j > -1)
                {
                    string outY = NcStr.NcDataToStr(0, keta, ai, posS.y, posE.y);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('Y', aa, outY);
                }
                j = ClsStr.ClsString.ChkStrInChar(aa, 'Z');
                if (j > -1)
                {
                    string outZ = NcStr.NcDataToStr(0, keta, ai, posS.z, posE.z);
                    var strPro = new ClsStr.ClsString();
                    aa = strPro.MakeNcStr('Z', aa, outZ);
                }
                vecRet.Add(NewElement(dd, aa));
            }
            return vecRet;
        }
    }
}
