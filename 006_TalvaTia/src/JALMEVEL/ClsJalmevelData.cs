/*
 * Holds one set of geometry parameters (diameters, rake and lead angles, tip size, back values,
 * tooth count and type switches), keeps them as comma-separated label/value text, and turns them
 * into 2D figure lists with dimensions. Init or Load fills the public fields, Set copies them from
 * another instance, and Save writes 18 label lines that Load reads back by label prefix. DrawMain,
 * DrawMain01 and DrawMain02 place tips cTipA to cTipD from those fields, store AngleSe2 and
 * AngleSe3, and repeat one tooth hno times around the origin. Draw calls DrawMain and then lays
 * out further shifted and rotated copies of the result. GetZHeightDim161, GetZHeightDim164,
 * GetFig169, GetFig169Line and DrawTipFigure read the tip state a DrawMain call leaves behind, so
 * one of those must run first; several helpers also write shared fields such as TipZpos, Ang169A,
 * Ang169B and Line169A.
 */
using System;
using System.Collections;

using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.Dim;
using TalvaTia.SYS;

namespace TalvaTia.JALMEVEL
{
    /// <summary>
    /// クラス名：ハイスクラス
    /// </summary>
    public class ClsJalmevelData
    {
        /// <summary>
        /// 外周
        /// </summary>
        public double rod;
        /// <summary>
        /// 内径
        /// </summary>
        public double rid;
        /// <summary>
        /// 小円径
        /// </summary>
        public double htr;
        /// <summary>
        /// Ｆ径
        /// </summary>
        public double frn;
        /// <summary>
        /// スクイ角
        /// </summary>
        public double ski;
        /// <summary>
        /// リード角
        /// </summary>
        public double led;
        /// <summary>
        /// チップt
        /// </summary>
        public double tit;
        /// <summary>
        /// チップl
        /// </summary>
        public double til;
        /// <summary>
        /// 背1
        /// </summary>
        public double se1;
        /// <summary>
        /// 背2
        /// </summary>
        public double se2;
        /// <summary>
        /// 背3
        /// </summary>
        public double se3;
        /// <summary>
        /// 背4
        /// </summary>
        public double se4;
        /// <summary>
        /// Ｓ径
        /// </summary>
        public double skei;
        /// <summary>
        /// 幅
        /// </summary>
        public double wid;
        /// <summary>
        /// スクイ角ラジアン
        /// </summary>
        public double skth;

        /// <summary>
        /// 背２角
        /// </summary>
        public double AngleSe2 = 0;

        /// <summary>
        /// 背３角
        /// </summary>
        public double AngleSe3 = 0;

        /// <summary>
        /// 歯数
        /// </summary>
        public int hno;
        /// <summary>
        /// スクイ種（内径アリ0、内径なし１）
        /// </summary>
        public int skt;
        /// <summary>
        /// リード形状（凸０、凹１）
        /// </summary>
        public int ltp;

        /// <summary>
        /// G54へ入力する場合(1)
        /// </summary>
        public int Gno;

        /// <summary>
        /// チップA
        /// </summary>
        public ClsTip cTipA = new ClsTip();
        /// <summary>
        /// チップB
        /// </summary>
        public ClsTip cTipB = new ClsTip();
        /// <summary>
        /// チップC
        /// </summary>
        public ClsTip cTipC = new ClsTip();
        /// <summary>
        /// チップD
        /// </summary>
        public ClsTip cTipD = new ClsTip();

        /// <summary>
        /// 169角度A
        /// </summary>
        public double Ang169A = 0;
        /// <summary>
        /// 169角度B
        /// </summary>
        public double Ang169B = 0;

        /// <summary>
        /// チップＺ位置
        /// </summary>
        public ClsXYZ TipZpos = new ClsXYZ();

        /// <summary>
        /// 169ライン
        /// </summary>
        public ClsLine Line169A = new ClsLine();

        /// <summary>
        /// 原点
        /// </summary>
        private ClsXYZ po = new ClsXYZ(0, 0, 0);

        /// <summary>
        /// Degrees-to-radians factor, used only by Init to derive skth; other methods convert
        /// inline with Math.PI / 180. For example, 20 * rad ≈ 0.3491.
        /// </summary>
        private const double rad = Math.PI / 180;

        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            // Resets the scalar parameters to one fixed default set. The tips, TipZpos, AngleSe2,
            // AngleSe3, Ang169A, Ang169B and Line169A are left as they are.
            rod = 130;
            rid = 40;
            htr = 6;
            hno = 4;
            frn = 62;
            ski = 20;
            // skth is derived from ski only here; Set copies skth as it stands rather than
            // recomputing it. With the default ski of 20, skth ≈ 0.3491 rad.
            skth = ski * rad;
            skt = 0;

            led = 16;
            ltp = 0;
            tit = 4;
            til = 25;
            se1 = 12.6; // 11.5度
            se2 = 4;    // (刃先)８度
            se3 = 13;   // 15度
            se4 = 10.8; // 22度
            skei = 40;
            wid = 40;
            Gno = 0;
        }

        /// <summary>
        /// セット
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsJalmevelData obj)
        {
            // Copies every scalar parameter plus skth, AngleSe2 and AngleSe3. Ang169A, Ang169B and
            // Line169A are not copied, so they keep this instance's values.
            rod = obj.rod;
            rid = obj.rid;
            htr = obj.htr;
            hno = obj.hno;
            frn = obj.frn;
            ski = obj.ski;
            skt = obj.skt;
            led = obj.led;
            ltp = obj.ltp;
            tit = obj.tit;
            til = obj.til;
            se1 = obj.se1;
            se2 = obj.se2;
            se3 = obj.se3;
            se4 = obj.se4;
            skei = obj.skei;
            wid = obj.wid;
            Gno = obj.Gno;
            skth = obj.skth;
            AngleSe2 = obj.AngleSe2;
            AngleSe3 = obj.AngleSe3;

            // The tips and TipZpos are filled through their own Set methods on this instance's
            // objects, so the field references themselves are never replaced by obj's.
            cTipA.Set(obj.cTipA);
            cTipB.Set(obj.cTipB);
            cTipC.Set(obj.cTipC);
            cTipD.Set(obj.cTipD);
            TipZpos.Set(obj.TipZpos);
        }

        /// <summary>
        /// 保存用データ
        /// </summary>
        /// <returns></returns>
        public ArrayList Save()
        {
            // Builds 18 text lines of the form "label,value" in a fixed order, padding the labels
            // with spaces. Doubles use the "0.0" format, so a stored 12.63 is written as "12.6"
            // and comes back that way after Load; integers use "0". skth, AngleSe2, AngleSe3 and
            // the tip objects are not written.
            ArrayList ary = new ArrayList();
            string str = "";
            str = "外径    ," + rod.ToString("0.0"); ary.Add(str);
            str = "内径    ," + rid.ToString("0.0"); ary.Add(str);
            str = "小円径  ," + htr.ToString("0.0"); ary.Add(str);
            str = "刃数    ," + hno.ToString("0"); ary.Add(str);
            str = "Ｆ径    ," + frn.ToString("0.0"); ary.Add(str);
            str = "スクイ角," + ski.ToString("0.0"); ary.Add(str);
            str = "スクイ種," + skt.ToString("0"); ary.Add(str);
            str = "リード角," + led.ToString("0.0"); ary.Add(str);
            str = "リード種," + ltp.ToString("0"); ary.Add(str);
            str = "チップ厚," + tit.ToString("0.0"); ary.Add(str);
            str = "チップ長," + til.ToString("0.0"); ary.Add(str);
            str = "背１    ," + se1.ToString("0.0"); ary.Add(str);
            str = "背２    ," + se2.ToString("0.0"); ary.Add(str);
            str = "背３    ," + se3.ToString("0.0"); ary.Add(str);
            str = "背４    ," + se4.ToString("0.0"); ary.Add(str);
            str = "Ｓ径    ," + skei.ToString("0.0"); ary.Add(str);
            str = "幅      ," + wid.ToString("0.0"); ary.Add(str);
            str = "G54No   ," + Gno.ToString("0"); ary.Add(str);

            return ary;
        }

        /// <summary>
        /// 読み込みデータ
        /// </summary>
        /// <param name="strList"></param>
        public void Load(ArrayList strList)
        {
            // Fields whose label is missing from strList keep their current values, and lines with
            // an unknown label are skipped. Values are converted through ClsValue.StrToDouble or
            // ClsValue.StrToInt.
            foreach (string str in strList)
            {
                // s[0] is the padded label and s[1] the value, so a line that matches a label must
                // contain a comma or s[1] is out of range. The trailing spaces after a label still
                // satisfy StartsWith. Order in the chain matters: "スクイ角" is tested before the
                // shorter "スクイ" prefix, so the angle line sets ski and only "スクイ種" reaches skt.
                string[] s = str.Split(',');
                // 外径    ,200.0
                // 内径    ,40.0
                // 小円径  ,6.0
                // 刃数    ,6
                // Ｆ径    ,120.0
                // スクイ角,10.0
                // スクイ種,0
                // リード角,30.0
                // リード種,0
                // チップ厚,4.0
                // チップ長,16.0
                // 背１    ,14.6
                // 背２    ,4.0
                // 背３    ,8.0
                // 背４    ,16.8
                // Ｓ径    ,70.0
                // 幅      ,50.0
                // G54No   ,1

                if (s[0].StartsWith("外径")) rod = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("内径")) rid = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("小円径")) htr = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("刃数")) hno = ClsValue.StrToInt(s[1]);
                else if (s[0].StartsWith("Ｆ径")) frn = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("スクイ角")) ski = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("スクイ")) skt = ClsValue.StrToInt(s[1]);
                else if (s[0].StartsWith("リード角")) led = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("リード種")) ltp = ClsValue.StrToInt(s[1]);
                else if (s[0].StartsWith("チップ厚")) tit = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("チップ長")) til = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("背１")) se1 = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("背２")) se2 = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("背３")) se3 = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("背４")) se4 = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("Ｓ径")) skei = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("幅")) wid = ClsValue.StrToDouble(s[1]);
                else if (s[0].StartsWith("G54No")) Gno = ClsValue.StrToInt(s[1]);
            }
        }

        /// <summary>
        /// 図面作成汎用口
        /// </summary>
        /// <param name="Sw">1; 基本図+161+164,169,169横 </param>
        /// <returns></returns>
        public ClsFigList Draw(int Sw)
        {
            // 161,164の図面以外作成
            ClsFigList flist = new ClsFigList();
            // Builds the base view with no centre lines, using skt as the InOut choice and ltp as
            // the lead type. This call also sets up cTipA/cTipB and AngleSe2/AngleSe3, which every
            // later view in this method depends on.
            flist = DrawMain(0, skt, ltp);

            // The first entry of the result is a copy of the base view at its original position.
            ClsFigList FlistHtr = new ClsFigList();
            FlistHtr.Set(flist);
            ClsFigList rlist = new ClsFigList();
            rlist.Add(FlistHtr);

            // With Sw == 1, extra views are spaced at multiples of rod + 20. For rod = 130 the
            // step is 150: the AngleSe2-rotated view sits at x = 150, the tip figure at y = 150,
            // the AngleSe3-rotated view at x = 300, plain copies at x = 600 and 750, and the 169
            // view at x = 900.
            if (Sw == 1)
            {
                ClsXYZ pd = new ClsXYZ(rod + 20, 0, 0);
                ClsAffine mat = new ClsAffine();
                mat.Init();
                // AngleSe2 is held in degrees, so it is converted here. The negative sign turns
                // the view clockwise by that angle.
                mat.SetRotateZ(-AngleSe2 * Math.PI / 180);
                mat.SetPararell(pd);

                ClsFigList Fse2 = FlistHtr.AffineConvert(mat);
                rlist.Add(Fse2);
                // FlistHtr now refers to the new list from DrawTipFigure, not to the list already
                // placed in rlist, so the later Clear calls leave that first entry unchanged.
                FlistHtr = DrawTipFigure();
                pd.Set(0, rod + 20, 0);
                mat.Init();
                mat.SetPararell(pd);
                ClsFigList FTip = FlistHtr.AffineConvert(mat);
                rlist.Add(FTip);

                pd.Set(2 * (rod + 20), 0, 0);
                // The base view is reloaded before each further copy because FlistHtr held the tip
                // figure at this point.
                FlistHtr.Clear();
                FlistHtr.Set(flist);
                mat.Init();
                mat.SetRotateZ(-AngleSe3 * Math.PI / 180);
                mat.SetPararell(pd);
                ClsFigList Fse3 = FlistHtr.AffineConvert(mat);
                rlist.Add(Fse3);

                pd.Set(4 * (rod + 20), 0, 0);
                FlistHtr.Clear();
                FlistHtr.Set(flist);
                mat.Init();
                mat.SetPararell(pd);
                ClsFigList Ftest = FlistHtr.AffineConvert(mat);
                rlist.Add(Ftest);

                // 厚さ計算図面
                pd.Set(5 * (rod + 20), 0, 0);
                FlistHtr.Clear();
                FlistHtr.Set(flist);
                mat.Init();
                mat.SetPararell(pd);
                ClsFigList Fse4 = FlistHtr.AffineConvert(mat);
                rlist.Add(Fse4);

                // Must run before the 169 view below, because it refreshes Ang169B from the
                // current cTipA/cTipB arc end points.
                GetAngA69AB();
                // 169角度見直し図面
                pd.Set(6 * (rod + 20), 0, 0);
                FlistHtr.Clear();
                FlistHtr.Set(flist);
                ClsFigList lin = GetFig169Line(); ;
                FlistHtr.Add(lin);
                mat.Init();
                // Ang169B is already in radians, unlike AngleSe2 and AngleSe3, so it is used
                // without conversion.
                mat.SetRotateZ(-Ang169B);
                mat.SetPararell(pd);
                ClsFigList Fnew = FlistHtr.AffineConvert(mat);
                rlist.Add(Fnew);
            }

            return rlist;
        }

        /// <summary>
        /// 垂直線、水平線
        /// </summary>
        /// <returns></returns>
        public ClsFigList DrawCenterLine(double cx, double cy, double ll)
        {
            // Returns two crossing lines centred on (cx, cy), each 2 * ll long, both with LineType
            // 1. For cx = cy = 0 and ll = 85, the vertical line runs from (0, -85) to (0, 85).
            ClsFigList flist = new ClsFigList();
            ClsXYZ ps = new ClsXYZ(cx, cy - ll, 0);
            ClsXYZ pe = new ClsXYZ(cx, cy + ll, 0);
            ClsXYZ qs = new ClsXYZ(cx - ll, cy, 0);
            ClsXYZ qe = new ClsXYZ(cx + ll, cy, 0);
            ClsLine lw = new ClsLine(ps, pe);
            lw.Em.LineType = 1;
            flist.Add(lw);
            ClsLine lw1 = new ClsLine(qs, qe);
            lw1.Em.LineType = 1;
            flist.Add(lw1);
            return flist;
        }

        /// <summary>
        /// ブロックの作成
        /// </summary>
        /// <param name="SwCenter"></param>
        /// <param name="LeadType"></param>
        /// <returns></returns>
        public ClsFigList DrawMain(int SwCenter, int InOut, int LeadType)
        {
            // Produces circles of radius rod/2, frn/2 and skei/2 about the origin, followed by hno
            // copies of one tooth.
            ClsFigList rList = new ClsFigList();
            ClsXYZ p0 = new ClsXYZ(0, 0, 0);
            ClsXYZ p1 = new ClsXYZ(0, rod * 0.5, 0);
            // Overwrites the rid field itself, so after any DrawMain call a rid of 0 becomes rod.
            // A later Save then writes rod's value as 内径, and the rod != rid test below is false.
            if (rid == 0) rid = rod;
            ClsLine l1 = new ClsLine(p0, p1);
            if (SwCenter > 0)
            {
                DrawCenterLine(0, 0, rod * 0.5 + 20);
            }

            ClsArc ar = new ClsArc();
            ar.Set(p0, rod * 0.5);
            rList.Add(ar);
            ClsArc ar2 = new ClsArc();
            ar2.Set(p0, frn * 0.5);
            rList.Add(ar2);
            ClsArc ar3 = new ClsArc();
            ar3.Set(p0, skei * 0.5);
            rList.Add(ar3);
            // Tip A is configured in a fixed order: size from led/tit/til, then its position from
            // the InOut choice, the outer and inner radii and ski (in degrees, not skth), then the
            // arc data from frn/2, htr and led.
            cTipA.SetTip(led, tit, til);
            cTipA.GetLeftTop(InOut, 0.5 * rod, 0.5 * rid, ski);
            cTipA.SetSArcDt(0.5 * frn, htr, led);
            // With no lead angle, tip B starts as an unshifted copy of A. Otherwise it is moved
            // along x by the lead offset computed below.
            if (led == 0)
            {
                cTipB.Set(cTipA);
                // B gets the back lines built from rod/2 and se1 to se3. A takes B's lines through
                // CopySeLine before its own se4/rid call, so swapping these two steps would change
                // what A holds.
                cTipB.SetSeLine(hno, 0.5 * rod, se1, se2, se3);
                cTipA.CopySeLine(cTipB);
                cTipA.SetSeLine(hno, se4, 0.5 * rid);
            }
            else
            {
                // Lead offset over the width: dx = wid * tan(led°). With the defaults wid = 40 and
                // led = 16, tan(16°) ≈ 0.2867, so dx ≈ 11.47.
                double dx = wid * Math.Tan(led * Math.PI / 180);
                ClsXYZ pos = new ClsXYZ(dx, 0, 0);
                cTipB.Set(cTipA);
                cTipB = cTipB.Move(pos);
                cTipB.SetSeLine(hno, 0.5 * rod, se1, se2, se3);
                cTipA.CopySeLine(cTipB);
                cTipA.SetSeLine(hno, se4, 0.5 * rid);
                // With ltp == 1, A and B exchange contents through the temporary cbk. After this,
                // A.Draw and the AngleSe2/AngleSe3 reads use what was built as B.
                if (ltp == 1)
                {
                    ClsTip cbk = new ClsTip();
                    cbk.Set(cTipA);
                    cTipA.Set(cTipB);
                    cTipB.Set(cbk);
                }
                // With ltp == 2, C and D receive copies of B and A. This method does not draw
                // them.
                if (ltp == 2)
                {
                    cTipC.Set(cTipB);
                    cTipD.Set(cTipA);
                }
            }
            ClsFigList rs = cTipA.Draw();

            // AngleSe2 and AngleSe3 are taken from tip A after any swap. Draw uses them in degrees
            // for its rotated views.
            AngleSe2 = cTipA.GetSe2Angle();
            AngleSe3 = cTipA.GetSe3Angle();

            rList.Add(rs);
            // Tip B is drawn into the tooth list when there is a lead angle or the inner diameter
            // differs from the outer one. With led == 0 and rid equal to rod (including a rid of 0
            // replaced above), the tooth holds tip A only.
            int sw = 0;
            if (led != 0) sw = 1;
            if (rod != rid) sw = 1; 
            if(sw>0)
            {
                ClsFigList rt = cTipB.Draw();
                rs.Add(rt);
            }

            // Angular pitch between teeth. For hno = 4 it is π/2. The loop rotates the previous
            // copy by that pitch each time, so copies land at th, 2th, …, (hno−1)th. With hno of 1
            // or 0 the loop does not run, and hno = 0 leaves th infinite but unused.
            double th = Math.PI * 2.0 / hno;
            ClsAffine mat = new ClsAffine();
            for (int i = 0; i < hno - 1; i++)
            {
                // The matrix is re-initialised every pass, so the rotation does not build up in
                // mat; it builds up only through rs, which is replaced by each rotated copy.
                mat.Init();
                mat.SetRotateZ(th);
                rs = rs.AffineConvert(mat);
                rList.Add(rs);
            }
            
            return rList;
        }

        /// <summary>
        /// 歯の描画(JALMEVEL01-1)
        /// </summary>
        /// <param name="SwCenter"></param>
        /// <param name="LeadType"></param>
        /// <returns></returns>
        public ClsFigList DrawMain01(int SwCenter, int InOut, int LeadType)
        {
            // Follows the same steps as DrawMain. The differences are that ltp == 1 never swaps A
            // and B, and that ltp == 2 fills C from A and D from B.
            ClsFigList rList = new ClsFigList();
            ClsXYZ p0 = new ClsXYZ(0, 0, 0);
            ClsXYZ p1 = new ClsXYZ(0, rod * 0.5, 0);
            if (rid == 0) rid = rod;
            ClsLine l1 = new ClsLine(p0, p1);
            if (SwCenter > 0)
            {
                DrawCenterLine(0, 0, rod * 0.5 + 20);
            }

            ClsArc ar = new ClsArc();
            ar.Set(p0, rod * 0.5);
            rList.Add(ar);
            ClsArc ar2 = new ClsArc();
            ar2.Set(p0, frn * 0.5);
            rList.Add(ar2);
            ClsArc ar3 = new ClsArc();
            ar3.Set(p0, skei * 0.5);
            rList.Add(ar3);
            cTipA.SetTip(led, tit, til);
            cTipA.GetLeftTop(InOut, 0.5 * rod, 0.5 * rid, ski);
            cTipA.SetSArcDt(0.5 * frn, htr, led);
            if (led == 0)
            {
                cTipB.Set(cTipA);
                cTipB.SetSeLine(hno, 0.5 * rod, se1, se2, se3);
                cTipA.CopySeLine(cTipB);
                cTipA.SetSeLine(hno, se4, 0.5 * rid);
            }
            else
            {
                double dx = wid * Math.Tan(led * Math.PI / 180);
                ClsXYZ pos = new ClsXYZ(dx, 0, 0);
                cTipB.Set(cTipA);
                cTipB = cTipB.Move(pos);
                cTipB.SetSeLine(hno, 0.5 * rod, se1, se2, se3);
                cTipA.CopySeLine(cTipB);
                cTipA.SetSeLine(hno, se4, 0.5 * rid);
                // C and D are filled in the opposite order to DrawMain, where C takes B and D
                // takes A.
                if (ltp == 2)
                {
                    cTipC.Set(cTipA);
                    cTipD.Set(cTipB);
                }
            }
            ClsFigList rs = cTipA.Draw();

            AngleSe2 = cTipA.GetSe2Angle();
            AngleSe3 = cTipA.GetSe3Angle();

            rList.Add(rs);
            int sw = 0;
            if (led != 0) sw = 1;
            if (rod != rid) sw = 1;
            if (sw > 0)
            {
                ClsFigList rt = cTipB.Draw();
                rs.Add(rt);
            }

            double th = Math.PI * 2.0 / hno;
            ClsAffine mat = new ClsAffine();
            for (int i = 0; i < hno - 1; i++)
            {
                mat.Init();
                mat.SetRotateZ(th);
                rs = rs.AffineConvert(mat);
                rList.Add(rs);
            }

            return rList;
        }

        /// <summary>
        /// 歯の描画(JALMEVEL02-1)
        /// </summary>
        /// <param name="SwCenter"></param>
        /// <param name="LeadType"></param>
        /// <returns></returns>
        public ClsFigList DrawMain02(int SwCenter, int InOut, int LeadType)
        {
            // Follows the same steps as DrawMain, except that for ltp values other than 0 (and
            // other than 2 when there is a lead) the tip profile comes from MakeFig, and that ltp
            // == 2 builds C and D fully.
            ClsFigList rList = new ClsFigList();
            ClsXYZ p0 = new ClsXYZ(0, 0, 0);
            ClsXYZ p1 = new ClsXYZ(0, rod * 0.5, 0);
            if (rid == 0) rid = rod;
            ClsLine l1 = new ClsLine(p0, p1);
            if (SwCenter > 0)
            {
                DrawCenterLine(0, 0, rod * 0.5 + 20);
            }

            ClsArc ar = new ClsArc();
            ar.Set(p0, rod * 0.5);
            rList.Add(ar);
            ClsArc ar2 = new ClsArc();
            ar2.Set(p0, frn * 0.5);
            rList.Add(ar2);
            ClsArc ar3 = new ClsArc();
            ar3.Set(p0, skei * 0.5);
            rList.Add(ar3);

            cTipA.SetTip(led, tit, til);
            cTipA.GetLeftTop(InOut, 0.5 * rod, 0.5 * rid, ski);
            cTipA.SetSArcDt(0.5 * frn, htr, led);
            if (led == 0)
            {
                // ltp == 0 without a lead builds both tips the same way as DrawMain.
                if (ltp == 0)
                {
                    cTipB.Set(cTipA);
                    cTipB.SetSeLine(hno, 0.5 * rod, se1, se2, se3);
                    cTipA.CopySeLine(cTipB);
                    cTipA.SetSeLine(hno, se4, 0.5 * rid);
                }
                else
                {
                    // A is rebuilt by MakeFig from the outer, F and small-circle sizes and se1 to
                    // se3. B copies it and adds the se4 lines at rid/2, and then the two are
                    // swapped, so A ends with the se4 lines and B with the MakeFig result.
                    cTipA.MakeFig(hno, 0.5 * rod, 0.5 * frn, htr, se1, se2, se3, led);
                    cTipB.Set(cTipA);
                    cTipB.SetSeLine(hno, se4, 0.5 * rid);
                    ClsTip cbk = new ClsTip();
                    cbk.Set(cTipA);
                    cTipA.Set(cTipB);
                    cTipB.Set(cbk);
                }
            }
            else
            {
                double dx = wid * Math.Tan(led * Math.PI / 180);
                ClsXYZ pos = new ClsXYZ(dx, 0, 0);
                // ltp 0 and 2 use the shifted-copy construction. Any other value, such as 1, uses
                // MakeFig followed by a swap.
                if (ltp == 0 || ltp == 2)
                {
                    cTipB.Set(cTipA);
                    cTipB = cTipB.Move(pos);
                    cTipB.SetSeLine(hno, 0.5 * rod, se1, se2, se3);
                    cTipA.CopySeLine(cTipB);
                    cTipA.SetSeLine(hno, se4, 0.5 * rid);
                }
                else
                {
                    cTipA.MakeFig(hno, 0.5 * rod, 0.5 * frn, htr, se1, se2, se3, led);
                    cTipB.Set(cTipA);
                    cTipB = cTipB.Move(pos);
                    cTipB.SetSeLine(hno, se4, 0.5 * rid);
                    ClsTip cbk = new ClsTip();
                    cbk.Set(cTipA);
                    cTipA.Set(cTipB);
                    cTipB.Set(cbk);
                }

                // For ltp == 2, C is rebuilt from the current A by the positioning, arc and
                // MakeFig steps, and D is a copy of C moved by dx that gets the se4 lines before
                // the two are swapped. C and D are not drawn here.
                if (ltp == 2)
                {
                    cTipC.Set(cTipA);
                    cTipC.GetLeftTop(InOut, 0.5 * rod, 0.5 * rid, ski);
                    cTipC.SetSArcDt(0.5 * frn, htr, led);
                    cTipC.MakeFig(hno, 0.5 * rod, 0.5 * frn, htr, se1, se2, se3, led);

                    cTipD.Set(cTipC);
                    cTipD = cTipD.Move(pos);
                    cTipD.SetSeLine(hno, se4, 0.5 * rid);
                    ClsTip cbk = new ClsTip();
                    cbk.Set(cTipC);
                    cTipC.Set(cTipD);
                    cTipD.Set(cbk);
                }
            }
            ClsFigList rs = cTipA.Draw();

            AngleSe2 = cTipA.GetSe2Angle();
            AngleSe3 = cTipA.GetSe3Angle();

            rList.Add(rs);
            int sw = 0;
            if (led != 0) sw = 1;
            if (rod != rid) sw = 1;
            if (sw > 0)
            {
                ClsFigList rt = cTipB.Draw();
                rs.Add(rt);
            }

            double th = Math.PI * 2.0 / hno;
            ClsAffine mat = new ClsAffine();
            for (int i = 0; i < hno - 1; i++)
            {
                mat.Init();
                mat.SetRotateZ(th);
                rs = rs.AffineConvert(mat);
                rList.Add(rs);
            }

            return rList;
        }

        /// <summary>
        /// 中心値と内径でＹ値を求める
        /// </summary>
        /// <param name="Fr"></param>
        /// <param name="Hr"></param>
        /// <param name="xx"></param>
        /// <returns></returns>
        public ClsXYZ GetCenterHtr(double Fr, double Hr, double xx)
        {
            // Returns the point at x = xx on a circle of radius Fr + Hr about the origin, upper
            // half: y = √((xr − xx)(xr + xx)). For Fr = 31, Hr = 6, xx = 12: xr = 37 and y =
            // √(25·49) = 35. When |xx| exceeds xr the square root gives NaN.
            double xr = Fr + Hr;
            double yr = Math.Sqrt((xr - xx) * (xr + xx));
            ClsXYZ pc = new ClsXYZ(xx, yr, 0);
            return pc;
        }

        /// <summary>
        /// 小円接点を求める
        /// </summary>
        /// <param name="Fr"></param>
        /// <param name="pc"></param>
        /// <param name="hr"></param>
        /// <returns></returns>
        public ClsXYZ GetHtrStp(double Fr, ClsXYZ pc, double hr)
        {
            // Intersects the circle of radius Fr about the origin with the circle of radius hr
            // about pc, and keeps whichever of the two crossings has the larger y.
            ClsXYZ orig = new ClsXYZ(0, 0, 0);
            ClsArc arc = new ClsArc(orig, Fr);
            ClsArc hrc = new ClsArc(pc, hr);
            ClsCrossPoints crs = arc.crsrr(hrc);
            ClsXYZ pout = crs.pa;
            if (pout.y < crs.pb.y) pout = crs.pb;
            return pout;
        }

        /// <summary>
        /// 背１接点を求める
        /// </summary>
        /// <param name="Fr"></param>
        /// <param name="xl"></param>
        /// <returns></returns>
        public ClsXYZ GetSe1p(double Fr, double xl)
        {
            // Point on the circle of radius Fr at x = xl, upper half. For Fr = 5 and xl = 3 the
            // result is (3, 4).
            double yr = Math.Sqrt((Fr - xl) * (Fr + xl));
            ClsXYZ pc = new ClsXYZ(xl, yr, 0);
            return pc;
        }

        /// <summary>
        /// Ｆ円と交点を求める(Ｙを求める)
        /// </summary>
        /// <param name="rr"></param>
        /// <param name="xx"></param>
        /// <returns></returns>
        public double CrsLY(double rr, double xx)
        {
            // Height of the circle of radius rr above the x axis at x = xx, written as (rr −
            // xx)(rr + xx) instead of rr² − xx². For rr = 65 and xx = 25: √(40·90) = 60.
            double yy = Math.Sqrt((rr - xx) * (rr + xx));
            return yy;
        }

        /// <summary>
        /// 厚さ計算図に使用できる寸法線の描画
        /// </summary>
        /// <param name="sw">1;チップセンターを指定したとき</param>
        /// <param name="wid"></param>
        /// <param name="Ls">左側のセンターから先端までの距離</param>
        /// <param name="Le">右側のセンターから先端までの距離</param>
        /// <param name="off">オフセット量１のとき、白線が外周上になる</param>
        /// <param name="off2">寸法とオフセット白線との隙間</param>
        /// <param name="off3">オフセットしたライン用オフセット</param>
        /// <returns></returns>
        public ClsLine GetLeadCutLine(int sw,double wid, double Ls, double Le,double off,double off2,double off3)
        {
            // Frame layout: the top guide is at y = off + off2, the upper edge runs from 0 to Ls
            // at y = 0, the lower edge from 0 to Le at y = −wid, and the bottom guide is at y =
            // −wid − off − off2. The parameter wid hides the wid field.
            ClsXYZ pl1 = new ClsXYZ(0, off + off2, 0);
            ClsXYZ pl2 = new ClsXYZ(Ls + Le, off + off2, 0);
            
            ClsXYZ ps1 = new ClsXYZ(0, 0, 0);
            ClsXYZ ps2 = new ClsXYZ(Ls, 0, 0);
            ClsXYZ pq1 = new ClsXYZ(0, -wid, 0);
            ClsXYZ pq2 = new ClsXYZ(Le, -wid, 0);
            ClsXYZ pt1 = new ClsXYZ(0, -wid-off-off2, 0);
            ClsXYZ pt2 = new ClsXYZ(Ls + Le, -wid - off - off2, 0);
            
            ClsLine l04 = new ClsLine(pl1, pt1);
            ClsLine l03 = new ClsLine(ps1, ps2);
            ClsLine l01 = new ClsLine(pq1, pq2);
            ClsLine l02 = new ClsLine(ps2, pq2);
            // sw scales how far right of Ls the reference point sits: 0 keeps it at Ls, 1 moves it
            // by off + off2. The parallel to the slanted edge l02 is placed from this point at off
            // + off3.
            ClsXYZ pi = new ClsXYZ(Ls+sw*(off+off2), 0, 0);
            ClsLine l05 = l02.getPararellLine(pi, off + off3);
            ClsLine l07 = new ClsLine(pl1, pl2);
            // The parallel is trimmed so that it starts on the top guide and ends on the bottom
            // guide. Only this trimmed line is returned.
            ClsCrossPoints crs = l05.crsll(l07);
            l05.Sp.Set(crs.pa);
            l07.Ep.Set(crs.pa);

            ClsLine l06 = new ClsLine(pt1, pt2);
            crs = l05.crsll(l06);
            l05.Ep.Set(crs.pa);
            l06.Ep.Set(crs.pa);

            return l05;
        }

        /// <summary>
        /// 背２の注釈付き線を描画
        /// </summary>
        /// <param name="sw"></param>
        /// <param name="Wid"></param>
        /// <param name="La"></param>
        /// <param name="Lb"></param>
        /// <param name="Off"></param>
        /// <param name="Off2"></param>
        /// <param name="Off3"></param>
        /// <returns></returns>
        public ClsFigList DrawSeFig(int sw, double Wid, double La, double Lb, double Off, double Off2, double Off3)
        {
            // Builds the same frame and trimmed parallel as GetLeadCutLine, but returns every line
            // together with four dimensions.
            ClsFigList flist = new ClsFigList();

            ClsXYZ pl1 = new ClsXYZ(0, Off + Off2, 0);
            ClsXYZ pl2 = new ClsXYZ(La + Lb, Off + Off2, 0);

            ClsXYZ ps1 = new ClsXYZ(0, 0, 0);
            ClsXYZ ps2 = new ClsXYZ(La, 0, 0);
            ClsXYZ pq1 = new ClsXYZ(0, -Wid, 0);
            ClsXYZ pq2 = new ClsXYZ(Lb, -Wid, 0);
            ClsXYZ pt1 = new ClsXYZ(0, -Wid - Off - Off2, 0);
            ClsXYZ pt2 = new ClsXYZ(La + Lb, -Wid - Off - Off2, 0);

            ClsLine l04 = new ClsLine(pl1, pt1);
            flist.Add(l04);
            ClsLine l03 = new ClsLine(ps1, ps2);
            flist.Add(l03);
            ClsLine l01 = new ClsLine(pq1, pq2);
            flist.Add(l01);
            ClsLine l02 = new ClsLine(ps2, pq2);
            flist.Add(l02);
            
            ClsXYZ pi = new ClsXYZ(La + sw * (Off + Off2), 0, 0);
            ClsLine l05 = l02.getPararellLine(pi, Off + Off3);
            ClsLine l07 = new ClsLine(pl1, pl2);
            ClsCrossPoints crs = l05.crsll(l07);
            l05.Sp.Set(crs.pa);
            l07.Ep.Set(crs.pa);

            ClsLine l06 = new ClsLine(pt1, pt2);
            crs = l05.crsll(l06);
            l05.Ep.Set(crs.pa);
            l06.Ep.Set(crs.pa);

            flist.Add(l07);
            flist.Add(l06);
            flist.Add(l05);

            // Dm1 measures from the origin down to the bottom guide, so for Wid = 40, Off = 1 and
            // Off2 = 2 it spans 43; Dm4 measures from the top guide to the origin, 3 in that case.
            // Both are placed at x = −10 with angle π/2.
            ClsDimension Dm1 = new ClsDimension();
            Dm1.Init();
            ClsXYZ ptp = new ClsXYZ(-10, (pt1.y + ps1.y)*0.5, 0);
            Dm1.Set(ps1,pt1, ptp, Math.PI * 0.5);
            flist.Add(Dm1);

            ClsDimension Dm2 = new ClsDimension();
            Dm2.Init();
            // Dm2 and Dm3 span the trimmed top and bottom guides. They sit 10 above and 10 below
            // those guides with angle 0.
            ClsXYZ ptp2 = new ClsXYZ(0.5 * (l07.Sp.x + l07.Ep.x), pl1.y + 10, 0);
            Dm2.Set(l07.Sp, l07.Ep, ptp2, 0);
            flist.Add(Dm2);

            ClsDimension Dm3 = new ClsDimension();
            Dm3.Init();
            ClsXYZ ptp3 = new ClsXYZ(0.5 * (l06.Sp.x + l06.Ep.x), l06.Ep.y - 10, 0);
            Dm3.Set(l06.Sp, l06.Ep, ptp3, 0);
            flist.Add(Dm3);

            ClsDimension Dm4 = new ClsDimension();
            Dm4.Init();
            ClsXYZ ptp4 = new ClsXYZ(-10, (pl1.y + ps1.y) * 0.5, 0);
            Dm4.Set(pl1, ps1, ptp4, Math.PI * 0.5);
            flist.Add(Dm4);

            return flist;
        }

        /// <summary>
        /// リードカット法ライン作成
        /// </summary>
        /// <param name="wid"></param>
        /// <param name="Ys"></param>
        /// <param name="Ye"></param>
        /// <param name="dx"></param>
        /// <returns></returns>
        public ClsLine GetCutLine(double Wid, double Ys, double Ye, double Off, double Off1)
        {
            // y0 fixes the height of the four vertical guides at ±30. They stand at x = Off, 0,
            // −Wid and −Wid − Off, and the slanted line lt joins (0, Ys) to (−Wid, Ye).
            double y0 = 30;
            ClsXYZ pt1 = new ClsXYZ(Off, y0, 0);
            ClsXYZ pt2 = new ClsXYZ(0, y0, 0);
            ClsXYZ pt3 = new ClsXYZ(-Wid, y0, 0);
            ClsXYZ pt4 = new ClsXYZ(-Wid - Off, y0, 0);
            ClsXYZ ps1 = new ClsXYZ(Off, -y0, 0);
            ClsXYZ ps2 = new ClsXYZ(0, Ys, 0);
            ClsXYZ ps3 = new ClsXYZ(-Wid, Ye, 0);
            ClsXYZ ps4 = new ClsXYZ(-Wid - Off, -y0, 0);

            ClsLine l1 = new ClsLine(pt1, ps1);
            ClsLine l2 = new ClsLine(pt2, ps2);
            ClsLine l3 = new ClsLine(pt3, ps3);
            ClsLine l4 = new ClsLine(pt4, ps4);
            ClsLine lt = new ClsLine(ps2, ps3);
            // lt is offset by Off1 with ps4 passed as the side reference. The result is then cut
            // back to the outer guides l1 and l4, so it spans from x = Off to x = −Wid − Off.
            ClsLine lf = lt.offSet(Off1, ps4);
            ClsCrossPoints crs = lf.crsll(l1);
            lf.Sp.Set(crs.pa);
            crs = lf.crsll(l4);
            lf.Ep.Set(crs.pa);
            return lf;
        }

        /// <summary>
        /// リードカット法図形作成
        /// </summary>
        /// <param name="Wid"></param>
        /// <returns></returns>
        public ClsFigList DrawFigCutLine(double Wid, double Ys, double Ye, double Off, double Off1)
        {
            // Uses the same construction as GetCutLine and additionally returns the guides and
            // four dimensions measured from the origin.
            ClsXYZ orig = new ClsXYZ(0, 0, 0);
            double y0 = 30;
            ClsXYZ pt1 = new ClsXYZ(Off, y0, 0);
            ClsXYZ pt2 = new ClsXYZ(0, y0, 0);
            ClsXYZ pt3 = new ClsXYZ(-Wid, y0, 0);
            ClsXYZ pt4 = new ClsXYZ(-Wid - Off, y0, 0);
            ClsXYZ ps1 = new ClsXYZ(Off, -y0, 0);
            ClsXYZ ps2 = new ClsXYZ(0, Ys, 0);
            ClsXYZ ps3 = new ClsXYZ(-Wid, Ye, 0);
            ClsXYZ ps4 = new ClsXYZ(-Wid - Off, -y0, 0);

            ClsLine l1 = new ClsLine(pt1, ps1);
            ClsLine l2 = new ClsLine(pt2, ps2);
            ClsLine l3 = new ClsLine(pt3, ps3);
            ClsLine l4 = new ClsLine(pt4, ps4);
            ClsLine lt = new ClsLine(ps2, ps3);
            ClsLine lf = lt.offSet(Off1, ps4);
            ClsCrossPoints crs = lf.crsll(l1);
            lf.Sp.Set(crs.pa);
            l1.Ep.Set(crs.pa);
            // ps1 and ps4 are moved onto the crossings so that Dm2 and Dm4 measure to where the
            // offset line meets the outer guides, not to the guides' lower ends at −30.
            ps1.Set(crs.pa);
            crs = lf.crsll(l4);
            lf.Ep.Set(crs.pa);
            l4.Ep.Set(crs.pa);
            ps4.Set(crs.pa);

            ClsFigList flist = new ClsFigList();
            flist.Add(l1);
            flist.Add(l2);
            flist.Add(l3);
            flist.Add(l4);
            flist.Add(lf);

            ClsDimension Dm1 = new ClsDimension();
            Dm1.Init();
            // Dimension placement: the Ys and ps1 heights sit at Off + 10 and Off + 20 on the
            // right, and the Ye and ps4 heights mirror them on the left of −Wid − Off.
            ClsXYZ ptp = new ClsXYZ(Off + 10, 0, 0);
            Dm1.Set(orig, ps2, ptp, Math.PI * 0.5);
            flist.Add(Dm1);

            ClsDimension Dm2 = new ClsDimension();
            Dm2.Init();
            ClsXYZ ptp2 = new ClsXYZ(Off + 20, 0, 0);
            Dm2.Set(orig, ps1, ptp2, Math.PI * 0.5);
            flist.Add(Dm2);

            ClsDimension Dm3 = new ClsDimension();
            Dm3.Init();
            ClsXYZ ptp3 = new ClsXYZ(-Wid - Off - 10, 0, 0);
            Dm3.Set(orig, ps3, ptp3, Math.PI * 0.5);
            flist.Add(Dm3);

            ClsDimension Dm4 = new ClsDimension();
            Dm4.Init();
            ClsXYZ ptp4 = new ClsXYZ(-Wid-Off-20, 0, 0);
            Dm4.Set(orig, ps4, ptp4, Math.PI * 0.5);
            flist.Add(Dm4);

            return flist;
        }

        /// <summary>
        /// 161図用寸法線
        /// </summary>
        /// <param name="xl"></param>
        /// <param name="yl"></param>
        /// <returns></returns>
        public ClsFigList GetZHeightDim161(double xl, double yl)
        {
            // Measures, from the point (rod/2, 0), to the midpoint of a back line and to the tip
            // corner rotated back by one tooth pitch. It needs tip state from a DrawMain call.
            ClsFigList flist = new ClsFigList();

            // Ｚ高さ寸法を描画する
            ClsXYZ p1 = new ClsXYZ(0.5 * rod, 0, 0);
            // By default the back line comes from B and the corner from A. With ltp == 1 the roles
            // are exchanged to match DrawMain's swap.
            ClsXYZ ps = cTipB.Se2Line.Sp;
            ClsXYZ pe = cTipB.Se2Line.Ep;
            ClsXYZ pt = cTipA.TipLeftTop;
            if (ltp == 1)
            {
                ps = cTipA.Se2Line.Sp;
                pe = cTipA.Se2Line.Ep;
                pt = cTipB.TipLeftTop;
            }

            // ptn is a new point built from pt, so changing its y below leaves the tip's own
            // corner point unchanged.
            ClsXYZ pc = ps.Middle(pe);
            ClsXYZ ptn = new ClsXYZ(pt);
            // With skt == 1 the corner is moved onto the inner circle of radius rid/2 at the same
            // x, using CrsLY.
            if (skt == 1)
            {
                // 内径側の場合
                double yy = CrsLY(0.5 * rid, ptn.x);
                ptn.y = yy;
            }

            
            ClsAffine m1 = new ClsAffine();
            m1.Init();
            // Rotates the corner back by one pitch, for example −90° when hno = 4. The rotated
            // point is stored in TipZpos, which Set copies between instances.
            m1.SetRotateZ(-Math.PI * 2.0 / hno);
            ptn = m1.Cvt(ptn);
            TipZpos.Set(ptn);
            ClsXYZ ptm = pc.Middle(ptn);
            
            ClsDimension Dm1 = new ClsDimension();
            Dm1.Init();
            // The two vertical dimensions are offset 10 and 15 to the right of the outer radius so
            // they do not overlap.
            ClsXYZ ptp = new ClsXYZ(0.5*rod+10, ptm.y, 0);
            Dm1.Set(p1, pc, ptp, Math.PI * 0.5);
            flist.Add(Dm1);

            ClsXYZ p2 = p1.Middle(ptn);
            ClsDimension Dm2 = new ClsDimension();
            Dm2.Init();
            ClsXYZ ptp2 = new ClsXYZ(0.5 * rod + 15, ptn.y, 0);
            Dm2.Set(p1, ptn, ptp2, Math.PI * 0.5);
            flist.Add(Dm2); 

            // 指定した位置に移動させる
            ClsXYZ v1 = new ClsXYZ(xl, yl, 0);
            // Everything is built about the origin and moved to (xl, yl) only at the end.
            ClsAffine m2 = new ClsAffine();
            m2.Init();
            m2.SetPararell(v1);
            ClsFigList flistn = flist.AffineConvert(m2);
            return flistn;
        }

        /// <summary>
        /// 164図用寸法線
        /// </summary>
        /// <param name="xl"></param>
        /// <param name="yl"></param>
        /// <returns></returns>
        public ClsFigList GetZHeightDim164(double xl, double yl)
        {
            // Builds one vertical dimension from (rod/2, 0) to the start of tip A's TipLine,
            // placed 10 right of the outer radius at their mid height, then moves it by (xl, yl).
            ClsFigList flist = new ClsFigList();

            // Ｚ高さ寸法を描画する
            ClsXYZ p1 = new ClsXYZ(0.5 * rod, 0, 0);
            ClsXYZ ps = cTipA.TipLine.Sp;
            ClsXYZ pc = p1.Middle(ps);

            ClsDimension Dm1 = new ClsDimension();
            Dm1.Init();
            ClsXYZ ptp = new ClsXYZ(0.5 * rod + 10, pc.y, 0);
            Dm1.Set(p1, ps, ptp, Math.PI * 0.5);
            flist.Add(Dm1);

            // 指定した位置に移動させる
            ClsXYZ v1 = new ClsXYZ(xl, yl, 0);
            ClsAffine m2 = new ClsAffine();
            m2.Init();
            m2.SetPararell(v1);
            flist = flist.AffineConvert(m2);
            return flist;
        }

        
        /// <summary>
        /// 169図用図形
        /// </summary>
        /// <param name="sw"></param>
        /// <param name="off"></param>
        /// <returns></returns>
        public ClsFigList GetFig169(int sw,double off)
        {
            // Projects the end points of both tips' BArcDt onto a reference line to get the two
            // heights for the 169 figure.
            ClsFigList flist = new ClsFigList();
            ClsXYZ pi1 = cTipA.BArcDt.Ep;
            ClsXYZ pi2 = cTipB.BArcDt.Ep;
            ClsLine l1 = new ClsLine(po, pi1);
            ClsLine l2 = new ClsLine(po, pi2);
            // Refreshes Ang169A and Ang169B first, so the reference angle matches the current
            // tips.
            GetAngA69AB();
            double th169 = Ang169B;
            // The reference line is 50 long from the origin, at Ang169B + π/2. x1 and x2 are the
            // distances of the two arc ends from it, as DistanceLP reports them.
            ClsXYZ pi = po.polarToRect(50, th169 + Math.PI * 0.5);
            ClsLine l3 = new ClsLine(po, pi);
            double x1 = l3.DistanceLP(pi1);
            double x2 = l3.DistanceLP(pi2);
            // When the outer and inner diameters are equal, both heights are taken from tip A.
            if(rod==rid)
            {
                x2 = x1;
            }
            
            // GetFig169SubYoko also overwrites Line169A with its offset line.
            ClsFigList flht =  GetFig169SubYoko(x1, x2, off);
            if (sw == 1)
            {
                // With sw == 1 the figure is shifted left clear of the outer radius and turned by
                // Ang169B. For rod = 130, wid = 40 and off = 5, the shift is x = −65 − 40 − 5 − 30
                // = −140.
                ClsXYZ pv = new ClsXYZ(-0.5 * rod - wid - off -30, 0, 0);
                ClsAffine m1 = new ClsAffine();
                m1.Init();
                m1.SetPararell(pv);
                m1.SetRotateZ(th169);
                flht = flht.AffineConvert(m1);
            }
            flist.Add(flht);
            return flist;
        }

        /// <summary>
        /// 169図用図形
        /// </summary>
        /// <param name="xa"></param>
        /// <param name="xb"></param>
        /// <param name="off"></param>
        /// <returns></returns>
        public ClsFigList GetFig169Sub(double xa, double xb, double off)
        {
            // Upright layout: heights xa and xb are measured at x = 0 and x = wid from po, and the
            // slanted line l1 joins them. l2 is its parallel at distance off, and the verticals l3
            // and l4 are cut at l2.
            ClsFigList flist = new ClsFigList();
            ClsXYZ ps = new ClsXYZ(po.x, po.y+ xa, po.z);
            ClsXYZ pe = new ClsXYZ(po.x + wid, po.y+xb, po.z);
            ClsXYZ pn = new ClsXYZ(po.x-off-1, po.y, po.z);
            ClsXYZ pm = new ClsXYZ(pe.x+off+1, po.y, po.z);
            ClsXYZ pk = new ClsXYZ(ps.x, ps.y + off, ps.z);
            ClsXYZ pq = new ClsXYZ(pe.x, po.y, po.z);

            ClsLine l1 = new ClsLine(ps, pe);
            ClsLine l2 = l1.getPararellLine(pk, off);
            ClsLine l3 = new ClsLine(po, ps);
            ClsLine l4 = new ClsLine(pq, pe);

            ClsCrossPoints crs = l3.crsll(l2);
            l3.Ep.Set(crs.pa);
            l2.Sp.Set(crs.pa);
            ClsCrossPoints crs2 = l4.crsll(l2);
            l4.Ep.Set(crs2.pa);
            l2.Ep.Set(crs2.pa);
            // Extension lines reach out by off + 1 past each end to carry the two vertical
            // dimensions, which are placed 10 beyond them.
            ClsXYZ pef = new ClsXYZ(pn.x, crs.pa.y, po.z);
            ClsXYZ pee = new ClsXYZ(pm.x, crs2.pa.y, po.z);
            ClsLine l5 = new ClsLine(pn, pef);
            ClsLine l6 = new ClsLine(pm, pee);
            ClsLine l7 = new ClsLine(pef, crs.pa);
            ClsLine l8 = new ClsLine(pee, crs2.pa);
            ClsLine l9 = new ClsLine(pn, pm);
            flist.Add(l1);
            flist.Add(l2);
            flist.Add(l3);
            flist.Add(l4);
            flist.Add(l5);
            flist.Add(l6);
            flist.Add(l7);
            flist.Add(l8);
            flist.Add(l9);

            ClsXYZ pz1 = new ClsXYZ(pm.x + 10, pm.y, pm.z);
            ClsDimension lz1 = new ClsDimension();
            lz1.Set(pm, pee, pz1, Math.PI * 0.5);
            flist.Add(lz1);

            ClsXYZ pz2 = new ClsXYZ(pn.x - 10, pn.y, pn.z);
            ClsDimension lz2 = new ClsDimension();
            lz2.Set(pn, pef, pz2, Math.PI * 0.5);
            flist.Add(lz2);

            // The offset line is kept in Line169A, so each call replaces the last stored line.
            Line169A.Set(l2); 

            return flist;
        }

        /// <summary>
        /// 169図用図形
        /// </summary>
        /// <param name="xa"></param>
        /// <param name="xb"></param>
        /// <param name="off"></param>
        /// <returns></returns>
        public ClsFigList GetFig169SubYoko(double xa, double xb, double off)
        {
            // Same construction as GetFig169Sub turned on its side. xa and xb run along x, the
            // width runs down to y = −wid, and the dimensions use angle 0.
            ClsFigList flist = new ClsFigList();
            ClsXYZ ps = new ClsXYZ(po.x + xa, po.y, po.z);
            ClsXYZ pe = new ClsXYZ(po.x + xb, po.y-wid, po.z);
            ClsXYZ pn = new ClsXYZ(po.x, po.y+off+1, po.z);
            ClsXYZ pm = new ClsXYZ(po.x, pe.y-off-1, po.z);
            ClsXYZ pk = new ClsXYZ(ps.x + off, ps.y , ps.z);
            ClsXYZ pq = new ClsXYZ(po.x, pe.y, po.z);

            ClsLine l1 = new ClsLine(ps, pe);
            ClsLine l2 = l1.getPararellLine(pk, off);
            ClsLine l3 = new ClsLine(po, ps);
            ClsLine l4 = new ClsLine(pq, pe);

            ClsCrossPoints crs = l3.crsll(l2);
            l3.Ep.Set(crs.pa);
            l2.Sp.Set(crs.pa);
            ClsCrossPoints crs2 = l4.crsll(l2);
            l4.Ep.Set(crs2.pa);
            l2.Ep.Set(crs2.pa);
            ClsXYZ pef = new ClsXYZ(crs.pa.x, pn.y, po.z);
            ClsXYZ pee = new ClsXYZ(crs2.pa.x, pm.y, po.z);
            ClsLine l5 = new ClsLine(pn, pef);
            ClsLine l6 = new ClsLine(pm, pee);
            ClsLine l7 = new ClsLine(pef, crs.pa);
            ClsLine l8 = new ClsLine(pee, crs2.pa);
            ClsLine l9 = new ClsLine(pn, pm);
            flist.Add(l1);
            flist.Add(l2);
            flist.Add(l3);
            flist.Add(l4);
            flist.Add(l5);
            flist.Add(l6);
            flist.Add(l7);
            flist.Add(l8);
            flist.Add(l9);

            ClsXYZ pz1 = new ClsXYZ(pm.x + 10, pm.y-10, pm.z);
            ClsDimension lz1 = new ClsDimension();
            lz1.Set(pm, pee, pz1, 0);
            flist.Add(lz1);

            ClsXYZ pz2 = new ClsXYZ(pn.x + 10, pn.y+10, pn.z);
            ClsDimension lz2 = new ClsDimension();
            lz2.Set(pn, pef, pz2, 0);
            flist.Add(lz2);

            // Line169A receives this offset line, which replaces any line stored by GetFig169Sub.
            Line169A.Set(l2);

            return flist;
        }

        /// <summary>
        /// 169の角度の決定
        /// </summary>
        /// <returns></returns>
        private double Get169Angle()
        {
            // Chooses a value in degrees by outer diameter: 25 below 120, 18 from 120 up to and
            // including 170, and 15 above 170. For the default rod = 130 it returns 18.
            double dox = 0;
            if(rod<120)
            {
                dox += 25;
            }
            else if(rod<=170)
            {
                dox += 18;
            }
            else
            {
                dox += 15;
            }
            return dox;
        }

        /// <summary>
        /// 169図用角度
        /// </summary>
        private void GetAngA69AB()
        {
            // Reads both tips' BArcDt end points, so a DrawMain call must have set them up.
            ClsXYZ pi1 = cTipA.BArcDt.Ep;
            ClsXYZ pi2 = cTipB.BArcDt.Ep;
            ClsLine l1 = new ClsLine(po, pi1);
            ClsLine l2 = new ClsLine(po, pi2);
            double thb = l1.Angle();
            // Ang169B is the direction of the radial line to A's arc end, reduced by Get169Angle
            // in radians. If that direction were 1.2 rad with rod = 130, the result would be 1.2 −
            // 18·π/180 ≈ 0.8858.
            thb -= Get169Angle() * Math.PI / 180;
            

            // Ang169A is the angle Angle reports between the radial lines to A's and B's arc ends.
            double tha = l1.Angle(l2);
            Ang169A = tha; Ang169B = thb;
        }

        /// <summary>
        /// 169図用図形
        /// </summary>
        /// <returns></returns>
        public ClsFigList GetFig169Line()
        {
            // Returns the two radial lines from the origin to A's and B's BArcDt end points. Draw
            // adds them to the 169 review view.
            ClsFigList flist = new ClsFigList();
            ClsXYZ pa = cTipA.BArcDt.Ep;
            ClsXYZ pb = cTipB.BArcDt.Ep;
            ClsLine la = new ClsLine(po, pa);
            ClsLine lb = new ClsLine(po, pb);
            flist.Add(la);
            flist.Add(lb);
            return flist;
        }

        /// <summary>
        /// 164図用図形
        /// </summary>
        /// <returns></returns>
        public ClsFigList DrawTipFigure()
        {
            // Draws the tips as seen across the width: B's top edge at its own corner, and A's top
            // edge raised by wid. Side lines, projection lines to the outer, mid and inner
            // circles, and dimensions are added around them.
            ClsFigList flist = new ClsFigList();
            ClsXYZ pb1 = new ClsXYZ();
            ClsXYZ pb2 = new ClsXYZ();
            ClsXYZ pa1 = new ClsXYZ();
            ClsXYZ pa2 = new ClsXYZ();
            ClsXYZ pc1 = new ClsXYZ();
            ClsXYZ pd1 = new ClsXYZ();
            ClsXYZ pe = new ClsXYZ();

            pb1.Set(cTipB.TipLeftTop);
            pb2 = new ClsXYZ(pb1);
            // Each top edge is TipT long in x, starting at the tip's TipLeftTop.
            pb2.x += cTipB.TipT;

            pa1.Set(cTipA.TipLeftTop);
            pa1.y += wid;
            pa2 = new ClsXYZ(pa1);
            pa2.x += cTipA.TipT;

            ClsLine Lb1 = new ClsLine(pb1, pb2);
            ClsLine La1 = new ClsLine(pa1, pa2);
            ClsLine Lc1 = new ClsLine(pb1, pa1);
            ClsLine Ld1 = new ClsLine(pb2, pa2);
            ClsLine Le2 = new ClsLine();
            ClsLine Lf2 = new ClsLine();
            // th is the direction of the left side Lc1, and d1 is the distance of the right side's
            // start from it, as DistanceLP reports. Both are used to build the short end lines Le2
            // and Lf2 square to the sides.
            double th = Lc1.Angle();
            double d1 = Lc1.DistanceLP(Ld1.Sp);

            // 許可してある原点から離れて居る方向に寸法を配置する為
            // 逆さの線を用いたクロス
            pb1.y--;pb2.y--;
            ClsLine B1 = new ClsLine(pb1, pb2);

            // ltp == 0 anchors the lower end line on the right side Ld1 and builds it toward +90°.
            // Other values anchor it on the left side Lc1 toward −90°. The side lines' start
            // points are moved to the ends of the new line.
            if (ltp == 0)
            {
                ClsCrossPoints crs1 = B1.crsll(Ld1);
                ClsXYZ pv1 = new ClsXYZ();
                pv1.Set(crs1.pa);
                pe = pv1.polarToRect(d1, th+Math.PI * 0.5);
                Le2.Set(crs1.pa, pe);
                Ld1.Sp.Set(crs1.pa);
                Lc1.Sp.Set(pe);
            }
            else
            {
                ClsCrossPoints crs1d = B1.crsll(Lc1);
                ClsXYZ pv1d = new ClsXYZ();
                pv1d.Set(crs1d.pa);
                pe = pv1d.polarToRect(d1, th-Math.PI * 0.5);
                Le2.Set(crs1d.pa, pe);
                Ld1.Sp.Set(pe);
                Lc1.Sp.Set(crs1d.pa);
            }

            // The upper edge copy is lifted by one unit, the mirror of the lowered lower edge, and
            // the same side choice is made for the upper end line Lf2.
            pa1.y++;
            pa2.y++;
            ClsLine A1 = new ClsLine(pa1, pa2);
            if (ltp == 0)
            {
                ClsCrossPoints crs2 = A1.crsll(Lc1);
                ClsXYZ pv2 = new ClsXYZ();
                pv2.Set(crs2.pa);
                pd1 = pv2.polarToRect(d1, th-Math.PI * 0.5);
                Lf2.Set(crs2.pa, pd1);
                Lc1.Ep.Set(crs2.pa);
                Ld1.Ep.Set(pd1);
            }
            else
            {
                ClsCrossPoints crs2d = A1.crsll(Ld1);
                ClsXYZ pv2d = new ClsXYZ();
                pv2d.Set(crs2d.pa);
                pd1 = pv2d.polarToRect(d1, th+Math.PI * 0.5);
                Lf2.Set(crs2d.pa, pd1);
                Lc1.Ep.Set(pd1);
                Ld1.Ep.Set(crs2d.pa);
            }

            pc1 = Lb1.Sp.Middle(La1.Sp);
            
            // cp is the mean of rid and rod, so 0.5 * cp is the radius midway between the inner
            // and outer circles. For rod = 130 and rid = 40 that radius is 42.5.
            double cp = 0.5*(rid + rod);
            // pr is the base level, tip A's corner height minus its length. xa, xk and xb are the
            // heights from that level up to the outer, middle and inner circles at the corners' x
            // positions.
            double pr = cTipA.TipLeftTop.y - cTipA.TipL;
            double xa = CrsLY(0.5 * rod, pa1.x) - pr;
            double xk = CrsLY(0.5 * cp, pc1.x) - pr;
            double xb = CrsLY(0.5 * rid, pb1.x) - pr;

            // For ltp == 0, the outer and inner circles are exchanged between the A side and the B
            // side.
            if (ltp == 0)
            {
                xa = CrsLY(0.5 * rid, pa1.x) - pr;
                xb = CrsLY(0.5 * rod, pb1.x) - pr;
            }

            // The projection lines start xo = 15 out from the corners, perpendicular to the left
            // side (th is turned by +90°), and each runs out by its height from pr.
            double xo = 15;
            th += Math.PI * 0.5;

            ClsXYZ pb3 = Lc1.Ep.polarToRect(xo, th);
            ClsXYZ pa3 = La1.Sp.polarToRect(xo, th);
            ClsXYZ pc3 = pc1.polarToRect(xo, th);
            ClsXYZ pd3 = Lb1.Sp.polarToRect(xo, th);
            ClsXYZ pe3 = Lc1.Sp.polarToRect(xo, th);
            ClsXYZ pb4 = pb3.polarToRect(xa, th);
            ClsXYZ pa4 = pa3.polarToRect(xa, th);
            ClsXYZ pc4 = pc3.polarToRect(xk, th);
            ClsXYZ pd4 = pd3.polarToRect(xb, th);
            ClsXYZ pe4 = pe3.polarToRect(xb, th);

            ClsLine L1 = new ClsLine(pb3, pb4);
            ClsLine L2 = new ClsLine(pa3, pa4);
            ClsLine L3 = new ClsLine(pc3, pc4);
            ClsLine L4 = new ClsLine(pd3, pd4);
            ClsLine L5 = new ClsLine(pe3, pe4);
            ClsLine L6 = new ClsLine(pb3, pe3);
            // A curve through the three projected ends is used only when there is a lead and Arc3p
            // gives a non-zero radius. Otherwise the straight-line branch is used.
            int sw = 1;
            if (led == 0) sw = 0;
            if (sw == 1)
            {
                ClsArc ar1 = new ClsArc();
                ar1.Arc3p(pa4, pc4, pd4);
                if (ar1.rr == 0) sw = 0;
            }
            if (sw == 0)
            {
                ClsLine Lx = new ClsLine();
                Lx.Set(pa4, pd4);
                ClsLine Ly = new ClsLine();
                // The straight case draws a second line offset from Lx by Offset(-1, 1.0) and
                // trims it to the outer projection lines L1 and L5. If a crossing is not found (cf
                // != 1), that end keeps the value pw got from new ClsXYZ().
                Ly = Lx.Offset(-1, 1.0);
                ClsCrossPoints crs = Ly.crsll(L1);
                ClsXYZ pw = new ClsXYZ();
                if (crs.cf == 1) pw.Set(crs.pa);
                ClsCrossPoints crs2 = Ly.crsll(L5);
                ClsXYZ pw2 = new ClsXYZ();
                if (crs2.cf == 1) pw2.Set(crs2.pa);
                Ly.Sp.Set(pw);
                Ly.Ep.Set(pw2);
                L1.Ep.Set(pw);
                L5.Ep.Set(pw2);

                // Dm1 spans the left ends of the two top edges, 40 right of pc1. Dm2 runs along
                // the right side 20 off it, and Dm3 and Dm4 run along L1 and L5 15 off on opposite
                // sides.
                ClsXYZ ptp = new ClsXYZ(pc1);
                ptp.x += 40;
                ClsDimension Dm1 = new ClsDimension();
                Dm1.Set(Lb1.Sp, La1.Sp, ptp, Math.PI * 0.5);

                ClsXYZ ptp2 = new ClsXYZ(pc1);
                ptp2 = ptp2.polarToRect(20, Ld1.Angle() - Math.PI * 0.5);
                ClsDimension Dm2 = new ClsDimension();
                Dm2.Set(Ld1.Sp, Ld1.Ep, ptp2, Ld1.Angle());

                ClsXYZ ptp3 = L1.Sp.Middle(L1.Ep);
                th = L1.Angle();
                ptp3 = ptp3.polarToRect(15, th - Math.PI * 0.5);
                ClsDimension Dm3 = new ClsDimension();
                Dm3.Set(L1.Sp, L1.Ep, ptp3, th);

                ClsXYZ ptp4 = L5.Sp.Middle(L5.Ep);
                th = L5.Angle();
                ptp4 = ptp4.polarToRect(15, th + Math.PI * 0.5);
                ClsDimension Dm4 = new ClsDimension();
                Dm4.Set(L5.Sp, L5.Ep, ptp4, th);

                flist.Add(Lx);
                flist.Add(Ly);
                flist.Add(Dm1);
                flist.Add(Dm2);
                flist.Add(Dm3);
                flist.Add(Dm4);
            }
            else
            {
                // The curved case draws the arc from pa4 through pc4 to pd4, plus a copy with
                // radius one larger, cut where it meets L1 and L5 (pb4 and pe4 passed to crsrl).
                ClsArc ar = new ClsArc();
                ar.Arc3p(pa4, pc4, pd4);
                ar.Sp.Set(pa4);
                ar.Ep.Set(pd4);
                ClsArc arn = new ClsArc();
                arn.Set(ar);
                arn.rr++;
                ClsXYZ pw1 = arn.crsrl(L1, pb4);
                ClsXYZ pw2 = arn.crsrl(L5, pe4);
                arn.Sp.Set(pw1);
                arn.Ep.Set(pw2);
                L1.Ep.Set(pw1);
                L5.Ep.Set(pw2);

                ClsXYZ ptp = new ClsXYZ(pc1);
                ptp.x += 40;
                ClsDimension Dm1 = new ClsDimension();
                Dm1.Set(Lb1.Sp, La1.Sp, ptp, Math.PI * 0.5);

                ClsXYZ ptp2 = new ClsXYZ(pc1);
                ptp2 = ptp2.polarToRect(20, Ld1.Angle() - Math.PI * 0.5);
                ClsDimension Dm2 = new ClsDimension();
                Dm2.Set(Ld1.Sp, Ld1.Ep, ptp2, Ld1.Angle());

                ClsXYZ ptp3 = L1.Sp.Middle(L1.Ep);
                th = L1.Angle();
                ptp3 = ptp3.polarToRect(15, th - Math.PI * 0.5);
                ClsDimension Dm3 = new ClsDimension();
                Dm3.Set(L1.Sp, L1.Ep, ptp3, th);

                ClsXYZ ptp4 = L5.Sp.Middle(L5.Ep);
                th = L5.Angle();
                ptp4 = ptp4.polarToRect(15, th + Math.PI * 0.5);
                ClsDimension Dm4 = new ClsDimension();
                Dm4.Set(L5.Sp, L5.Ep, ptp4, th);

                flist.Add(ar);
                flist.Add(arn);
                flist.Add(Dm1);
                flist.Add(Dm2);
                flist.Add(Dm3);
                flist.Add(Dm4);
            }

            // The edges, sides, end lines and projection lines are added after the branch-specific
            // items, with both branches sharing the same list of base figures.
            flist.Add(Lb1);
            flist.Add(La1);
            flist.Add(Lc1);
            flist.Add(Ld1);
            flist.Add(Le2);
            flist.Add(Lf2);
            flist.Add(L1);
            flist.Add(L2);
            flist.Add(L3);
            flist.Add(L4);
            flist.Add(L5);
            flist.Add(L6);
            return flist;
        }
    }
}
