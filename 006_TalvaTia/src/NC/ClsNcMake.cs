/*
 * Turns path data held as text lines, either in temporary files or in lists built from them, into
 * an NC program file. The NcMake, NcMake2, NcMake3D and NcMake3DZ entry points load the start
 * point and environment into the shared NcHfp and NcData and gather lines. List input goes through
 * NcMakeCut and the NcTmp* builders, whose HfpConvert swaps ST/ED tokens for block text. The entry
 * points save temp copies and run every line through convert to get moves, dummy-format lines,
 * pass-through text or blocks. Post-passes merge NCP2/NCTP continuation lines and, in most entry
 * points, fold bare G words. NcHfp.pp, the static GCode and CtFCodeSet carry state from line to
 * line, so lines must be converted in program order.
 */
using System;
using System.Collections;

using TalvaTia.SYS;
using TalvaTia.Fig;
using System.Diagnostics;

namespace TalvaTia.NC
{
    /// <summary>
    /// Several members are static (GCode, DmgOff, DmgOn, DELCODE), so every instance reads and
    /// writes the same last-G-code value; converting with two instances in interleaved order lets
    /// one change which G words the other leaves out.
    /// </summary>
    public class ClsNcMake
    {

        /// <summary>
        /// Flag values compared with the Dmg argument: DmgOff (0) gives normal G-code lines and
        /// allows the % lines, DmgOn (1) adds zero-based numbering through GetDmgNo; convert itself
        /// tests Dmg == 1 directly to choose the dummy writers. These are static fields, not
        /// constants, so assigning them changes every comparison that uses them.
        /// </summary>
        public static int DmgOff = 0;
        public static int DmgOn = 1;
        /// <summary>
        /// Last G word emitted (0 to 3), or -1 for none; GcodeOut compares against it to leave out
        /// a repeated G word when SwGCodeModal is 0. Init and the block branch of convert reset it
        /// to -1, which forces the next move to carry its G word.
        /// </summary>
        public static int GCode = -1;
        public static int DELCODE = 999;
  
        private const int SetNcR = 1;      // 1=NCﾌﾟﾛｸﾞﾗﾑにR=半径を出力する  0:Rを出力しない
        private const int SetNcC = 1;      // 1=内外周の定数指定をNCﾌﾟﾛｸﾞﾗﾑにC=を出力する
        private const int SetFCode = 1;    // 1=NCﾌﾟﾛｸﾞﾗﾑにFを出力する
        /// <summary>
        /// Counts cutting moves for the single F word: convert sets it to 0 on an ST11 line and
        /// increments it on each linear or arc move, and strFCode is appended only while it equals
        /// 1. After ST11 the first cut gets the F word; with no ST11 the count starts at -1, so the
        /// first cut brings it to 0 and the second cut brings it to 1 and carries the F word.
        /// </summary>
        public int CtFCodeSet = -1; // Fの付け方 1:最初だけ付ける
        /// <summary>
        /// Overwritten from NcEnv.SwNcKeta at the start of every entry point and every NcMakeCut*
        /// call, then passed as the first argument of each formatter call, so this default matters
        /// only to direct calls of the writer methods.
        /// </summary>
        public int SwNcKeta = 3;     // 0: 6桁 1: 10桁 2:12桁 3:Auto
        /// <summary>
        /// When 1, convert reads the arc radius from comma field 7 and the centre-taking arc
        /// writers emit R instead of I/J; at 0 the radius stays 0 and the centre offsets are
        /// written.
        /// </summary>
        public int SwNcR = 0;
        /// <summary>
        /// When 1, convert reads comma field 8 as the arc angle and the arc writers add a C word
        /// measured from NcHfp.pAng; at 0 no C word is written.
        /// </summary>
        public int SwNcC = 0;
        /// <summary>
        /// Gate for the F word; at its default of 0, convert never appends strFCode, whatever
        /// CtFCodeSet holds.
        /// </summary>
        public int SwFCode = 0;
        /// <summary>
        /// Passed unchanged as the sixth argument of every ncDataToStrX/ncDataToStrXDmg call; Init
        /// sets it back to 1.
        /// </summary>
        public int Sw0Sapless = 1;
        /// <summary>
        /// When above 0, linear moves also carry an A word from NcHfp.AAng to the angle read from
        /// comma field 4.
        /// </summary>
        public int SwAxisA = 0;
        /// <summary>
        /// Passed as the last argument of most formatter calls; the dummy arc-centre lines pass a
        /// literal 1 instead.
        /// </summary>
        public int SwValDelOFF = 0;
        /// <summary>
        /// 1 puts the G word on every move that goes through GcodeOut; 0 writes it only when it
        /// differs from GCode. Only NcMake refreshes it from NcEnv, so the other entry points use
        /// whatever an earlier NcMake or Init left.
        /// </summary>
        public int SwGCodeModal = 0;
        /// <summary>
        /// Text appended, after a space, to the move selected by CtFCodeSet when SwFCode is 1.
        /// </summary>
        public string strFCode = "F1000";

        /// <summary>
        /// Holds the definition data read here (output and block file names, CutNo as the repeat
        /// count, Offset) and the program origin set from the start point and from ORG lines.
        /// </summary>
        public ClsNcData NcData = new ClsNcData();
        /// <summary>
        /// Shared conversion state: current position pp, the absolute/incremental flags, angles,
        /// the start/end selection read as StNo and EdNo, and the block text used for ST/ED/MS/ME
        /// lines. Every writer method reads it and advances its position.
        /// </summary>
        public ClsNcHfp NcHfp = new ClsNcHfp();
        /// <summary>
        /// Supplies the taper text put in front of moves when its SwTaperCode is 1, and the cancel
        /// text emitted on ED/ME lines.
        /// </summary>
        public ClsNcTaper NcTaper = new ClsNcTaper();
        /// <summary>
        /// Number formatter; the output methods declare a local string that is also named NcStr, so
        /// they reach this field as this.NcStr.
        /// </summary>
        ClsNcStr NcStr = new ClsNcStr();

        //　**********************************
        //  New
        //　**********************************
        public ClsNcMake()
        {
            // Puts the shared and static state into its starting values.
            Init();
        }
        //　**********************************
        //  初期化
        //　**********************************
        private void Init()
        {
            // GCode is static, so constructing a new ClsNcMake forces the next move of any
            // instance to carry its G word.
            GCode = -1;
            NcHfp.Init();
            NcData.Init();
            // Set after NcHfp.Init, so both flags end at 0 (absolute) whatever that call assigned
            // to them.
            NcHfp.AbsInc = 0;
            NcHfp.UvAbsInc = 0;
            SwNcKeta = 3;
            Sw0Sapless = 1;
            SwGCodeModal = 0;
        }

        //　**********************************
        //  各種ﾌﾟﾛｸﾞﾗﾑにおけるｾｯﾄ
        //　**********************************
        //   絶対・相対
        //   AbsInc  0=絶対 1=相対   UvAbsInc  0=絶対 1=相対
        public void Set(int AbsInc, int ChkUvInc)
        {
            // AbsInc is passed to the X/Y/Z/R/C formatting and UvAbsInc to U/V in ncOutG01UV. Call
            // this before converting, since each move is formatted at the moment it is converted.
            NcHfp.AbsInc = AbsInc;
            NcHfp.UvAbsInc = ChkUvInc;
        }
        //　**********************************
        //  NCP作成取り込み制御
        //　**********************************
        public ClsXYZ NcMake(int sw, int swTaper, int Dmg, ArrayList strTmps, ClsNcEnv NcEnv, int Type, ClsXYZ Sp)
        {
            // Only this entry point copies SwGCodeModal from the environment; the digit setting is
            // refreshed by all of them.
            SwNcKeta = NcEnv.SwNcKeta;
            SwGCodeModal = NcEnv.SwGcodeModal;

            // The start point becomes both the origin and the current position, so the first move
            // is measured from Sp until an ST10 or ORG line changes them during conversion.
            NcData.Org.Set(Sp);
            NcHfp.pp.Set(Sp);
            // MovZ is assigned before the single SetNcHfp call here, whereas NcMake3D and
            // NcMake3DZ assign MovZ and CutZ after a first call and then call SetNcHfp again.
            NcHfp.MovZ = NcEnv.MovZ;
            NcHfp.SetNcHfp(NcData, NcEnv);

            string strNcFlnm = ClsSystem.GetFlnmExtOff(NcData.NcDef.strNcFlnm, ".NC");
            string strHfpFlnm = ClsSystem.GetHfpFlnm(NcData.NcDef.strHfpFlnm, NcEnv);
            // The path written at the end is the one from GetNcFlnm with the environment; it
            // replaces the extension-stripped name from two lines above.
            strNcFlnm = ClsSystem.GetNcFlnm(NcData.NcDef.strNcFlnm, NcEnv);

            ClsNcList NcListMain = new ClsNcList();
            ClsNcList NcListCut = new ClsNcList();
        
            // Type 61 generates nothing, so the program holds only the optional % lines; every
            // other type goes through NcMakeCut with start code 0 and StChk 1, and types NcMakeCut
            // does not handle also give an empty list.
            if (Type == 61)
            {
            }
            else
            {
                NcListCut = NcMakeCut(0, strTmps, NcEnv, Type, 1);
                NcListMain.Add(NcListCut);
            }

            // The main part is copied both into AllList and into strList, which is saved alone as
            // TmpTmpMain and then cleared so the next file holds only the last part.
            ArrayList AllList = new ArrayList();
            ArrayList strList = new ArrayList(); ;
            for (int i = 0; i < NcListMain.strListMain.Count; i++)
            {
                AllList.Add(NcListMain.strListMain[i]);
                strList.Add(NcListMain.strListMain[i]);
            }
            string strTmpNo = ClsSystem.GetTmpFlnm("TmpTmpMain", NcEnv);
            ClsSystem.PutStringData(strTmpNo, strList);
            strList.Clear();

            // AllList now holds the main lines followed by the last lines; the last lines alone go
            // to TmpTmpLast.
            for (int i = 0; i < NcListMain.strListLast.Count; i++)
            {
                AllList.Add(NcListMain.strListLast[i]);
                strList.Add(NcListMain.strListLast[i]);
            }
            strTmpNo = ClsSystem.GetTmpFlnm("TmpTmpLast", NcEnv);
            ClsSystem.PutStringData(strTmpNo, strList);

            // TmpTmp is written with the raw combined list and then overwritten with the list
            // NcEnv.TmpFileChange returns, so the file ends up holding the changed lines, and
            // AllList refers to that changed list for both conversion and GetPoint.
            strTmpNo = ClsSystem.GetTmpFlnm("TmpTmp", NcEnv);
            ClsSystem.PutStringData(strTmpNo, AllList);
            AllList = NcEnv.TmpFileChange(AllList);
            ClsSystem.PutStringData(strTmpNo, AllList);

            // Resets the NcHfp start/end selection with zeros before conversion, so the codes
            // chosen while the cut lists were built do not steer ChkNcHfpData inside convert.
            NcHfp.SetHfpStEd(0, 0, 0);

            // Each stored line may give zero, one or several output lines; StChk 1 lets an ST10
            // line reset the current position. The NCP2 pass then folds each "NCP2," line onto the
            // line before it.
            ArrayList NzList = NcConvert(Dmg, AllList, 1);
            NzList = NcConvert(NzList, "NCP2,");

            // With swTaper 0 all NCTP lines are dropped before the merge; otherwise their text is
            // folded into the preceding line in the same way as NCP2.
            if (swTaper == 0) NzList = NcListDelNcTp(NzList, "NCTP");
            NzList = NcConvert(NzList, "NCTP,");

            // Dummy output is numbered from 0, and the % lines below are added only for normal
            // output when PercentStart or PercentEnd is above 0.
            if (Dmg == DmgOn)
            {
                NzList = GetDmgNo(NzList);
            }
            ArrayList NzList_Out = new ArrayList();

            if (Dmg == DmgOff)
            {
                if (NcEnv.PercentStart > 0) NzList_Out.Add("%");
            }
            for (int i = 0; i < NzList.Count; i++)
            {
                NzList_Out.Add((string)NzList[i]);
            }
            if (Dmg == DmgOff)
            {
                if (NcEnv.PercentEnd > 0) NzList_Out.Add("%");
            }
            ClsSystem.PutStringData(strNcFlnm, NzList_Out);
            // sw 1 opens the written file in Notepad; any other value only writes it.
            if (sw == 1) Process.Start("Notepad.Exe", strNcFlnm);

            // The returned end point comes from the changed temp list, not from the converted NC
            // lines; GetPoint decides which line supplies it.
            ClsXYZ EXyz = GetPoint(AllList);
            return EXyz;
        }
        //　**********************************
        //  NCP作成取り込み制御
        //　**********************************
        public ClsXYZ NcMake3D(int sw, int Dmg, string strTmps, ClsNcEnv NcEnv, ClsXYZ Sp)
        {
            // Same flow as NcMake, but the lines come straight from the temp file named by
            // strTmps, taper lines are neither dropped nor merged, bare G words are folded by
            // DeleteGcodeOnly, and SwGCodeModal is not refreshed from NcEnv.
            SwNcKeta = NcEnv.SwNcKeta;

            NcData.Org.Set(Sp);
            NcHfp.pp.Set(Sp);
            NcHfp.SetNcHfp(NcData, NcEnv);

            // MovZ and CutZ are assigned after the first SetNcHfp, and SetNcHfp runs again right
            // after, so the second call sees both values.
            NcHfp.MovZ = NcEnv.MovZ;
            NcHfp.CutZ = NcEnv.CutZ;
            NcHfp.SetNcHfp(NcData, NcEnv);

            string strNcFlnm = ClsSystem.GetFlnmExtOff(NcData.NcDef.strNcFlnm, ".NC");
            string strHfpFlnm = ClsSystem.GetHfpFlnm(NcData.NcDef.strHfpFlnm, NcEnv);
            strNcFlnm = ClsSystem.GetNcFlnm(NcData.NcDef.strNcFlnm, NcEnv);

            ClsNcList NcList = new ClsNcList();

            NcHfp.SetHfpStEd(0, 0, 0);

            // strTmps here is a file path, not a list; its lines are read, saved to TmpTmp,
            // replaced by the result of NcEnv.TmpFileChange and saved again.
            ArrayList allList = ClsSystem.GetStringData(0, strTmps);
            string strTmpNo = ClsSystem.GetTmpFlnm("TmpTmp", NcEnv);
            ClsSystem.PutStringData(strTmpNo, allList);
            allList = NcEnv.TmpFileChange(allList);
            ClsSystem.PutStringData(strTmpNo, allList);

            ArrayList NzList = NcConvert(Dmg, allList, 1);
            NzList = NcConvert(NzList, "NCP2,");

            // Lines that hold only G00 to G03 are folded into the line after them.
            NzList = DeleteGcodeOnly(NzList);
            if (Dmg == DmgOn)
            {
                NzList = GetDmgNo(NzList);
            }
            ArrayList NzList_Out = new ArrayList();

            if (Dmg == DmgOff)
            {
                if (NcEnv.PercentStart > 0) NzList_Out.Add("%");
            }
            for (int i = 0; i < NzList.Count; i++)
            {
                NzList_Out.Add((string)NzList[i]);
            }
            if (Dmg == DmgOff)
            {
                if (NcEnv.PercentEnd > 0) NzList_Out.Add("%");
            }

            ClsSystem.PutStringData(strNcFlnm, NzList_Out);
            if (sw == 1) Process.Start("Notepad.Exe", strNcFlnm);

            // The end point comes from the changed list read from the temp file, as in NcMake.
            ClsXYZ EXyz = GetPoint(allList);

            return EXyz;
        }

        //　**********************************
        //  NCP作成取り込み制御
        //　**********************************
        public ClsXYZ NcMake3DZ(int sw, int Dmg, string strTmps, ClsNcEnv NcEnv, ClsXYZ Sp)
        {
            // Identical to NcMake3D except for the environment change applied to the lines.
            SwNcKeta = NcEnv.SwNcKeta;

            NcData.Org.Set(Sp);
            NcHfp.pp.Set(Sp);
            NcHfp.SetNcHfp(NcData, NcEnv);

            NcHfp.MovZ = NcEnv.MovZ;
            NcHfp.CutZ = NcEnv.CutZ;
            NcHfp.SetNcHfp(NcData, NcEnv);

            string strNcFlnm = ClsSystem.GetFlnmExtOff(NcData.NcDef.strNcFlnm, ".NC");
            string strHfpFlnm = ClsSystem.GetHfpFlnm(NcData.NcDef.strHfpFlnm, NcEnv);
            strNcFlnm = ClsSystem.GetNcFlnm(NcData.NcDef.strNcFlnm, NcEnv);

            ClsNcList NcList = new ClsNcList();

            NcHfp.SetHfpStEd(0, 0, 0);

            ArrayList allList = ClsSystem.GetStringData(0, strTmps);
            string strTmpNo = ClsSystem.GetTmpFlnm("TmpTmp", NcEnv);

            ClsSystem.PutStringData(strTmpNo, allList);
            // TmpFileChangeNoCutZ is used here in place of TmpFileChange.
            allList = NcEnv.TmpFileChangeNoCutZ(allList);
            ClsSystem.PutStringData(strTmpNo, allList);

            ArrayList NzList = NcConvert(Dmg, allList, 1);
            NzList = NcConvert(NzList, "NCP2,");

            NzList = DeleteGcodeOnly(NzList);
            if (Dmg == DmgOn)
            {
                NzList = GetDmgNo(NzList);
            }
            ArrayList NzList_Out = new ArrayList();

            if (Dmg == DmgOff)
            {
                if (NcEnv.PercentStart > 0) NzList_Out.Add("%");
            }
            for (int i = 0; i < NzList.Count; i++)
            {
                NzList_Out.Add((string)NzList[i]);
            }
            if (Dmg == DmgOff)
            {
                if (NcEnv.PercentEnd > 0) NzList_Out.Add("%");
            }

            ClsSystem.PutStringData(strNcFlnm, NzList_Out);
            if (sw == 1) Process.Start("Notepad.Exe", strNcFlnm);

            ClsXYZ EXyz = GetPoint(allList);

            return EXyz;
        }


        //　**********************************
        //  Dmg用のブロック番号を作成
        //　**********************************
        private ArrayList GetDmgNo(ArrayList dList)
        {
            // Prefixes each line with its zero-based index and one space, e.g. ["L  X1.", "C  X2.
            // DR-"] becomes ["0 L  X1.", "1 C  X2. DR-"]; it runs after the NCP2/NCTP merges, so
            // merged-away lines take no number.
            ArrayList UzList = new ArrayList();
            int ct = dList.Count;
            for (int i = 0; i < ct; i++)
            {
                string strA = (string)dList[i];
                int svNo = i;
                string strC = svNo.ToString();
                string strB = strC + " " + strA;
                UzList.Add(strB);
            }
            return UzList;
        }
        //　**********************************
        //  NCP作成取り込み制御
        //　**********************************
        public ClsXYZ NcMake2(
                 int sw,            // 0: 表示しない 1 : notepadで表示する
                 int swTaper,        // 1 : Taperを出力する 0 : 無視する
                 ClsNcList NcList,
                 ClsNcEnv NcEnv,
                 int Type,              // 11 : 通常切削                31 : このプログラムは使用しない 
                                        // 13 : 一発抜き加工            32 : 
                                        // 15 : 2D切削オフセット無し    33 : 
                                        // 21 : Tap加工                 34 :
                                        // 22 : 
                 ClsXYZ Sp)
        {
            // Builds from a ready-made NcList instead of temp files: output is always normal
            // format (DmgOff), the % lines depend only on the environment, and the second part
            // strListScnd is included after the last part.
            SwNcKeta = NcEnv.SwNcKeta;

            NcData.Org.Set(Sp);
            NcHfp.pp.Set(Sp);

            NcHfp.SetNcHfp(NcData, NcEnv);

            string strNcFlnm = ClsSystem.GetFlnmExtOff(NcData.NcDef.strNcFlnm, ".NC");
            string strHfpFlnm = ClsSystem.GetHfpFlnm(NcData.NcDef.strHfpFlnm, NcEnv);
            strNcFlnm = ClsSystem.GetNcFlnm(NcData.NcDef.strNcFlnm, NcEnv);

            ClsNcList NcListMain = new ClsNcList();

            // Adding NcList to an empty ClsNcList carries over its parts; each part is then saved
            // alone to TmpTmpMain, TmpTmpLast and TmpTmpScnd, and AllList gathers them in that
            // order.
            NcListMain.Add(NcList);

            ClsArrayList AllList = new ClsArrayList();
            ClsArrayList strList = new ClsArrayList();

            AllList.AddList(NcListMain.strListMain);
            strList.AddList(NcListMain.strListMain);
            string strTmpNo = ClsSystem.GetTmpFlnm("TmpTmpMain", NcEnv);
            ClsSystem.PutStringData(strTmpNo, strList);
            strList.Clear();

            AllList.AddList(NcListMain.strListLast);
            strList.AddList(NcListMain.strListLast);
            strTmpNo = ClsSystem.GetTmpFlnm("TmpTmpLast", NcEnv);
            ClsSystem.PutStringData(strTmpNo, strList);
            strList.Clear();

            AllList.AddList(NcListMain.strListScnd);
            strList.AddList(NcListMain.strListScnd);
            strTmpNo = ClsSystem.GetTmpFlnm("TmpTmpScnd", NcEnv);
            ClsSystem.PutStringData(strTmpNo, strList);

            // The combined list is handed to a work ClsNcList so that ListMainChangeST10 and
            // ListMainChangeST60 apply to it before AllList is refilled from the result.
            ClsNcList wkList = new ClsNcList();
            wkList.strListMain = AllList;
            // ===============================
            // 第１主軸逃げ位置に移動する
            // ===============================
            wkList.ListMainChangeST10();
            wkList.ListMainChangeST60();
            // ===============================
            AllList.Clear();
            AllList.AddList(wkList.strListMain);

            // Unlike NcMake, no NcEnv.TmpFileChange is applied; TmpTmp receives the rewritten
            // combined list as it stands.
            strTmpNo = ClsSystem.GetTmpFlnm("TmpTmp", NcEnv);
            ClsSystem.PutStringData(strTmpNo, AllList);

            NcHfp.SetHfpStEd(0, 0, 0);

            ArrayList NzList_Out = new ArrayList();

            // The opening % is added before conversion, but it still ends up first in the file, as
            // in NcMake.
            if (NcEnv.PercentStart > 0) NzList_Out.Add("%");

            // Converted with StChk 1, then NCP2 merge, optional NCTP removal, NCTP merge and
            // bare-G folding, in that order; the NCTP removal must come before the NCTP merge, or
            // the taper text would already be folded into other lines.
            ArrayList NzList = NcConvert(DmgOff, AllList, 1);
            NzList = NcConvert(NzList, "NCP2,");

            if (swTaper == 0) NzList = NcListDelNcTp(NzList, "NCTP");

            NzList = NcConvert(NzList, "NCTP,");
            NzList = DeleteGcodeOnly(NzList);

            for (int i = 0; i < NzList.Count; i++)
            {
                NzList_Out.Add((string)NzList[i]);
            }
            if (NcEnv.PercentEnd > 0) NzList_Out.Add("%");

            ClsSystem.PutStringData(strNcFlnm, NzList_Out);
            if (sw == 1) Process.Start("Notepad.Exe", strNcFlnm);


            // The end point is read from the combined rewritten list, not from the NC output.
            ClsXYZ EXyz = GetPoint(AllList);
            return EXyz;
        }
        /// <summary>
        /// Scans from the last line backwards and stops at the first line for which
        /// ClsValue.KakkoExist is above 0, loading the point from GetKakkoData(0, line). The loop
        /// stops before index 0, so the first line is never examined; an empty list, a one-line
        /// list or a list with no matching line returns a freshly constructed ClsXYZ.
        /// </summary>
        private ClsXYZ GetPoint(ArrayList strList)
        {
            ClsXYZ EXyz = new ClsXYZ();
            int ct = strList.Count;
            for (int i = ct - 1; i > 0; i--)
            {
                string strA = (string)strList[i];
                if (ClsValue.KakkoExist(strA) > 0)
                {
                    string strB = ClsValue.GetKakkoData(0, strA);
                    EXyz.Load(strB);
                    break;
                }
            }
            return EXyz;
        }

        //　***********************************
        //　***　　2Dﾃｰﾊﾟｰ      *****************
        //　***  NC作成 *********************
        //　***********************************
        public int NcMakeTaper(ArrayList strTmps, ClsNcEnv NcEnv, int Type)
        {
            // Writes a two-contour XY/UV program; only Type 21 produces moves, and any other type
            // gives a file with just the optional % lines. The file is always opened in Notepad
            // and the return value is always 0.
            SwNcKeta = NcEnv.SwNcKeta;
            NcHfp.HfpStEdInit();
            int TapeNo = 0;

            string strNcFlnm = ClsSystem.GetFlnmExtOff(NcData.NcDef.strNcFlnm, ".NC");
            string strHfpFlnm = ClsSystem.GetHfpFlnm(NcData.NcDef.strHfpFlnm, NcEnv);
            // NcHfp is initialised with the block file name and the extension-stripped NC name,
            // and it receives that name and the definition's Offset, before strNcFlnm is replaced
            // by the path actually written.
            NcHfp.Init(strHfpFlnm, strNcFlnm);
            NcHfp.Set(1, strNcFlnm);
            NcHfp.Set(2, NcData.NcDef.Offset);
            strNcFlnm = ClsSystem.GetNcFlnm(NcData.NcDef.strNcFlnm, NcEnv);
            ArrayList UzList_Out = new ArrayList();
            ArrayList UzList = new ArrayList();

            if (NcEnv.PercentStart > 0) UzList_Out.Add("%");

            if (Type == 21)
            {
                int StNoL = 0;       // 第1主軸
                int StNoU = 0;       // 第2主軸
                // strTmps[0] and strTmps[1] are two temp files read line by line in parallel;
                // NcOutListTp takes its line count from strTmps[1] and indexes strTmps[0] with it,
                // so the first file must have at least as many lines.
                string tmpA = (string)strTmps[0];
                string tmpT = (string)strTmps[1];
                // Both the start and the end selection are 0 for this program.
                NcHfp.SetHfpStEd(0, StNoL, StNoU);
                UzList = NcOutListTp(tmpA, tmpT);
                // NCP2 and NCTP lines are merged but never removed here, whatever the taper
                // setting.
                UzList = NcConvert(UzList, "NCP2,");
                UzList = NcConvert(UzList, "NCTP,");
                for (int i = 0; i < UzList.Count; i++)
                {
                    UzList_Out.Add((string)UzList[i]);
                }
            }
            if (NcEnv.PercentEnd > 0) UzList_Out.Add("%");

            ClsSystem.PutStringData(strNcFlnm, UzList_Out);
            Process.Start("Notepad.Exe", strNcFlnm);
            return TapeNo;
        }
        //　**********************************
        //  NC作成
        //　**********************************
        //　***********************************
        //　***　　2D　　　　　　*****************
        //　***  NC作成 *********************
        //　***********************************
        //  StNo : 最初のST番号
        //  Type : 1 : 通常切削             2 : Tap加工
        //  StChk: 1=STを取得する   0: STを取得しない
        public ClsNcList NcMakeCut(int StNo, ArrayList strTmps, ClsNcEnv NcEnv, int Type, int StChk)
        {
            // Chooses the list builder by Type: 11 converts strTmps[0] once; 31 to 35 repeat
            // NcData.NcDef.CutNo times with the builders below and also fill the last part; any
            // other value, 15 and 21 included, returns an empty list. The result is a fresh
            // ClsNcList to which the builder's list is added.
            SwNcKeta = NcEnv.SwNcKeta;
            ClsNcList NcList = new ClsNcList();
            ClsNcList NcListMain = new ClsNcList();
            if (Type == 11)
            {
                NcList.strListMain = NcTmp2D(StNo, (string)strTmps[0], StChk);
                NcListMain.Add(NcList);
            }
            else if (Type == 31)
            {
                NcList = NcTmp2DRpt1(StNo, NcData.NcDef.CutNo, strTmps, StChk);
                NcListMain.Add(NcList);
            }
            else if(Type == 32)
            {
                NcList = NcTmp2DRpt2(StNo, NcData.NcDef.CutNo, strTmps, StChk);
                NcListMain.Add(NcList);
            }
            else if(Type == 33)
            {
                NcList = NcTmpCtRpt1(StNo, NcData.NcDef.CutNo, strTmps, StChk);
                NcListMain.Add(NcList);
            }
            else if(Type == 34)
            {
                NcList = NcTmpCtRpt2(StNo, NcData.NcDef.CutNo, strTmps, StChk);
                NcListMain.Add(NcList);
            }
            else if(Type == 35)
            {
                NcList = NcTmpCtRpt3(StNo, NcData.NcDef.CutNo, strTmps, StChk);
                NcListMain.Add(NcList);
            }

            return NcListMain;
        }
        /// <summary>
        /// Main-part-only counterpart of NcMakeCut: the *Main builders leave out the closing part,
        /// type 11 runs with StChk 0, and type 15 is handled here through NcTmp2DNoOffset with one
        /// pass. Unknown types give an empty main list.
        /// </summary>
        public ClsNcList NcMakeCutMain(int StNo, ArrayList strTmps, ClsNcEnv NcEnv, int Type)
        {
            SwNcKeta = NcEnv.SwNcKeta;
            ClsNcList NcListMain = new ClsNcList();
            ArrayList UzList = new ArrayList();

            if (Type == 11)
            {
                UzList = NcTmp2D(StNo, (string)strTmps[0], 0);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListMain.strListMain.Add((string)UzList[i]);
                }
            }
            else if (Type == 31)
            {
                UzList = NcTmp2DRpt1Main(StNo, NcData.NcDef.CutNo, strTmps);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListMain.strListMain.Add((string)UzList[i]);
                }
            }
            else if (Type == 32)
            {
                UzList = NcTmp2DRpt2Main(StNo, NcData.NcDef.CutNo, strTmps);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListMain.strListMain.Add((string)UzList[i]);
                }
            }
            else if (Type == 33)
            {
                UzList = NcTmpCtRpt1Main(StNo, NcData.NcDef.CutNo, strTmps);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListMain.strListMain.Add((string)UzList[i]);
                }
            }
            else if (Type == 34)
            {
                UzList = NcTmpCtRpt2Main(StNo, NcData.NcDef.CutNo, strTmps);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListMain.strListMain.Add((string)UzList[i]);
                }
            }
            else if (Type == 35)
            {
                UzList = NcTmpCtRpt3Main(StNo, NcData.NcDef.CutNo, strTmps);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListMain.strListMain.Add((string)UzList[i]);
                }
            }
            else if(Type == 15)
            {
                UzList = NcTmp2DNoOffset(StNo, 1, strTmps);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListMain.strListMain.Add((string)UzList[i]);
                }
            }

            return NcListMain;
        }
        /// <summary>
        /// Builds only the closing part for one file: type 11 converts it once from StNo, types 31,
        /// 33 and 35 use the odd/even start code of NcTmp2DRpt1Last, and 32 and 34 use the fixed
        /// 20/20 of NcTmp2DRpt2Last; other types give an empty list.
        /// </summary>
        public ArrayList NcMakeCutLast(int StNo, string strTmp, ClsNcEnv NcEnv, int Type)
        {
            SwNcKeta = NcEnv.SwNcKeta;
            ArrayList NcListLast = new ArrayList();
            ArrayList UzList = new ArrayList();

            if (Type == 11)
            {
                UzList = NcTmp2D(StNo, strTmp, 0);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListLast.Add((string)UzList[i]);
                }
            }
            else if (Type == 31)
            {
                UzList = NcTmp2DRpt1Last(NcData.NcDef.CutNo,strTmp);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListLast.Add((string)UzList[i]);
                }
            }
            else if (Type == 32)
            {
                UzList = NcTmp2DRpt2Last(StNo,NcData.NcDef.CutNo, strTmp);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListLast.Add((string)UzList[i]);
                }
            }
            else if (Type == 33)
            {
                UzList = NcTmp2DRpt1Last(NcData.NcDef.CutNo, strTmp);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListLast.Add((string)UzList[i]);
                }
            }
            else if (Type == 34)
            {
                UzList = NcTmp2DRpt2Last(StNo, NcData.NcDef.CutNo, strTmp);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListLast.Add((string)UzList[i]);
                }
            }
            else if (Type == 35)
            {
                UzList = NcTmp2DRpt1Last(NcData.NcDef.CutNo, strTmp);
                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListLast.Add((string)UzList[i]);
                }
            }
            return NcListLast;
        }

        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成      **********
        //　***  StartはSt10 *******************
        //　***  EndはEd10  *******************
        //　***  圧入NC用 ***********************
        //　***********************************
        //  Dmg     0 : 通常 1 : ダミー出力
        //  NcTmpList : Hfpを取り込み、すでに一時保管されたﾃﾞｰﾀ
        //   StChk : 1: Stを取得する  0: Stを取得しない
        public ArrayList NcConvert(int Dmg, ArrayList NcTmpList, int StChk)
        {
            // Converts the stored lines in order and joins all their output lines. Lines starting
            // with ST10, ORG, ST20, ST30, ST40 or MS20 first reset NcHfp's condition count. Each
            // line is passed on uppercased, so the prefix tests in convert also match lower-case
            // input.
            ArrayList UzList = new ArrayList();
            for (int i = 0; i < NcTmpList.Count; i++)
            {
                string strList = (string)NcTmpList[i];
                strList = strList.ToUpper();

                ArrayList strNc = new ArrayList();
                if (strList.StartsWith("ST10") || strList.StartsWith("ORG")
                   || strList.StartsWith("ST20") || strList.StartsWith("ST30")
                   || strList.StartsWith("ST40") || strList.StartsWith("MS20"))
                {
                    NcHfp.InitConditionCount();
                }
                strNc = convert(Dmg, strList, StChk);
                for (int j = 0; j < strNc.Count; j++)
                {
                    UzList.Add(strNc[j]);
                }
            }
            return UzList;
        }
        /// <summary>
        /// Folds lines starting with str onto the line before them and drops them from the list.
        /// Only a line right after a non-continuation line is merged; a second continuation in a
        /// row is dropped without merging, e.g. ["G01X1.", "NCP2,F50", "NCP2,M8"] gives
        /// ["G01X1.F50"]. A continuation at the very start is also dropped. Replace removes every
        /// occurrence of str, not only the prefix.
        /// </summary>
        public ArrayList NcConvert(ArrayList strList, string str)
        {
            ArrayList strTmps = new ArrayList();
            int ct = strList.Count;
            for (int i = 0; i < ct; i++)
            {
                string strA = (string)strList[i];
                if (strA.StartsWith(str) == false)
                {
                    int j = i + 1;
                    if (j < ct)
                    {
                        string strB = (string)strList[j];
                        if (strB.StartsWith(str))
                        {
                            strA = strA + strB.Replace(str, "");
                        }
                    }
                    strTmps.Add(strA);
                }
            }
            return strTmps;
        }
        /// <summary>
        /// Keeps the lines that do not start with str, in order; the test is case-sensitive, so it
        /// depends on convert having written the prefix in upper case.
        /// </summary>
        public ArrayList NcListDelNcTp(ArrayList strList, string str)
        {
            ArrayList strTmps = new ArrayList();
            foreach (String s in strList)
            {
                if (s.StartsWith(str) == false)
                {
                    strTmps.Add(s);
                }
            }
            return strTmps;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成      **********
        //　***  StartはSt10 *******************
        //　***  EndはEd10  *******************
        //　***********************************
        private ArrayList NcOutList(int Dmg, string strTmp, int StChk)
        {
            // Reads the temp file and runs each raw line through convert with the given Dmg and
            // StChk, so moves are formatted at once; unlike NcTmpList, no HfpConvert substitution
            // happens first.
            ArrayList Paint = new ArrayList();
            Paint = ClsSystem.GetStringData(strTmp);
            ArrayList NcLin = new ArrayList();
            for (int i = 0; i < Paint.Count; i++)
            {
                string strList = (string)Paint[i];

                ArrayList strNc = new ArrayList();
                strNc = convert(Dmg, strList, StChk);
                for (int j = 0; j < strNc.Count; j++)
                {
                    NcLin.Add(strNc[j]);
                }
            }
            return NcLin;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成      **********
        //　***  StartはSt10 *******************
        //　***  EndはEd10  *******************
        //　***********************************
        //    Dmg     0 : 通常 1 : ダミー出力
        //    strTmp  : 一時保管ﾃﾞｰﾀ
        //    StChk   : 1 : St10を取得する  0 : St10を取得しない
        private ArrayList NcTmpList(string strTmp, int StChk)
        {
            // Reads the temp file and passes each line through HfpConvert, giving exactly one
            // uppercased output line per input line. Moves are left for the later convert pass;
            // only ST10/ST11/ED10/ED11 tokens are swapped, using the current NcHfp start/end
            // selection, so SetHfpStEd must be called first.
            ArrayList Paint = new ArrayList();
            Paint = ClsSystem.GetStringData(strTmp);
            ArrayList NcLin = new ArrayList();
            for (int i = 0; i < Paint.Count; i++)
            {
                string strList = (string)Paint[i];
                string strNc = HfpConvert(NcHfp, strList);
                NcLin.Add(strNc);
            }
            return NcLin;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのTP作成      ***********
        //　***  StartはSt10 *******************
        //　***  EndはEd10  *******************
        //　***********************************
        private ArrayList NcOutListTp(string strB, string strA)
        {
            // The file named by strA sets the loop count and is paired line by line with strB's
            // file; convertTp receives strB's line first, so the XY target comes from strB and the
            // second point from strA.
            ArrayList tmpA = new ArrayList();
            ArrayList tmpB = new ArrayList();
            tmpA = ClsSystem.GetStringData(strA);
            tmpB = ClsSystem.GetStringData(strB);

            ArrayList NcLin = new ArrayList();
            for (int i = 0; i < tmpA.Count; i++)
            {
                string strList_A = (string)tmpA[i];
                string strList_B = (string)tmpB[i];
                ArrayList strNc = new ArrayList();
                strNc = convertTp(NcHfp, strList_B, strList_A);
                for (int j = 0; j < strNc.Count; j++)
                {
                    NcLin.Add(strNc[j]);
                }
            }
            return NcLin;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成      **********
        //　***  StartはSt10 *******************
        //　***  EndはEd10  *******************
        //　***********************************
        //    Dmg     0 : 通常 1 : ダミー出力
        //    strTmp  : 一時保管ﾃﾞｰﾀ
        //    StChk   : 1 : St10を取得する  0 : St10を取得しない
        private ArrayList NcTmpListTp(string strB, string strA)
        {
            // Same pairing and line count as NcOutListTp.
            ArrayList tmpA = new ArrayList();
            ArrayList tmpB = new ArrayList();
            tmpA = ClsSystem.GetStringData(strA);
            tmpB = ClsSystem.GetStringData(strB);
            ArrayList NcLin = new ArrayList();
            for (int i = 0; i < tmpA.Count; i++)
            {
                string strList_A = (string)tmpA[i];
                string strList_B = (string)tmpB[i];
                ArrayList strNc = new ArrayList();
                strNc = convertTp(NcHfp, strList_B, strList_A);
                for (int j = 0; j < strNc.Count; j++)
                {
                    NcLin.Add(strNc[j]);
                }
            }
            return NcLin;
        }

        //　**********************************
        //　***  NCﾃﾞｰﾀの作成部分  **************
        //　***  NCﾃﾞｰﾀのコンバート *************
        //　**********************************
        public ArrayList convert(int Dmg, string strData, int StChk)
        {
            // Converts one stored line into zero or more output lines, reading and updating
            // NcHfp's position, GCode and CtFCodeSet. ChkNcHfpData classifies the line: 0 rapid, 1
            // linear, 2 and 3 arcs, 500/501/510 pass-through text, any other positive code a block
            // from HfpDataOut; negative codes produce nothing.
            ArrayList strAr = new ArrayList();
            // 大文字とする
            string strStr = strData.ToUpper();

            ClsXYZ cp = new ClsXYZ();
            ClsXYZ ep = new ClsXYZ();
            // The end point is always loaded from point field set 0, even for lines that turn out
            // to be blocks; the arc centre is loaded later from set 1.
            ep.Load(0, strData);
            // With StChk 1, an ST10 line moves the current position to its own point, so the
            // following moves are measured from there.
            if (StChk == 1)
            {
                if (strData.StartsWith("ST10"))
                {
                    NcHfp.pp.Set(ep);
                }
            }
            // ST11 restarts the F-word count, so the first cut after it carries strFCode.
            if (strData.StartsWith("ST11"))
            {
                CtFCodeSet = 0;
            }
            // An ORG line replaces the origin in NcData and NcHfp; SetOrgXYZ also receives the
            // output mode and the digit setting.
            if (strData.StartsWith("ORG"))
            {
                ClsXYZ orgXyz = new ClsXYZ();
                orgXyz.Load(0, strData);
                //ＮＣの原点位置取得
                NcData.Org.Set(orgXyz);
                NcHfp.SetOrgP(orgXyz);
                NcHfp.SetOrgXYZ(Dmg, SwNcKeta, orgXyz);
            }

            int UchiCut = 0;
            // The classification uses the start/end selection currently held in NcHfp.StNo and
            // NcHfp.EdNo.
            int ChkData = NcHfp.ChkNcHfpData(NcHfp.StNo, NcHfp.EdNo, strData);
            //-------------------------------------------------
            if (ChkData == 0)
            {
                UchiCut = 1;
                if (Dmg == 1)
                {
                    strStr = ncOutG00Dmg(NcHfp, ep);
                }
                else
                {
                    strStr = ncOutG00(NcHfp, ep);
                }
            }
            else if (ChkData == 1)
            // 一般切削= 2D切削
            {
                UchiCut = 1;
                // Linear moves take comma field 4 as the A-axis angle and field 5 as the taper
                // angle.
                double cTh = ClsValue.GetDoubleCommaPos(strData, 4);
                double th = ClsValue.GetDoubleCommaPos(strData, 5);
                if (Dmg == 1)
                {
                    strStr = ncOutG01Dmg(NcHfp, ep, cTh, th);
                }
                else
                {
                    strStr = ncOutG01(NcHfp, ep, cTh, th);
                }
                CtFCodeSet++;
            }
            else if (ChkData == 2 || ChkData == 3)
            // 円弧補間
            {
                UchiCut = 1;
                // Arcs increment the F count before writing and linear moves after, but both reach
                // the same count by the time the test below runs.
                CtFCodeSet++;
                cp.Load(1, strData);
                double rr = 0; double Cth = 0;
                // The radius and C angle are read only when their switches are on and otherwise
                // stay 0; the taper angle in field 9 is always read.
                if (SwNcR == 1) rr = ClsValue.GetDoubleCommaPos(strData, 7);
                if (SwNcC == 1) Cth = ClsValue.GetDoubleCommaPos(strData, 8);
                double Tth = ClsValue.GetDoubleCommaPos(strData, 9);
                if (ChkData == 2)
                {
                    if (Dmg == 1)
                    {
                        // Dummy arcs return two lines: the CC centre line is added here at once
                        // and the C move line follows through strStr, so the centre always comes
                        // before the move.
                        ArrayList strD = ncOutG02Dmg(NcHfp, cp, ep, rr, Cth, Tth);
                        strAr.Add((string)strD[0]);
                        strStr = (string)strD[1];
                    }
                    else
                    {
                        strStr = ncOutG02(NcHfp, cp, ep, rr, Cth, Tth);
                    }
                }
                if (ChkData == 3)
                {
                    if (Dmg == 1)
                    {
                        ArrayList strD = ncOutG03Dmg(NcHfp, cp, ep, rr, Cth, Tth);
                        strAr.Add((string)strD[0]);
                        strStr = (string)strD[1];
                    }
                    else
                    {
                        strStr = ncOutG03(NcHfp, cp, ep, rr, Cth, Tth);
                    }
                }
            }
            else if (ChkData == 500)      // NCP
            {
                UchiCut = 1;
                // Pass-through lines output comma field 4 as text; NCP2 and NCTP keep their
                // prefixes so the later NcConvert passes can fold them into the line before.
                strStr = ncNcp(strData);
            }
            else if (ChkData == 501)      // NCP2
            {
                UchiCut = 1;
                strStr = "NCP2," + ncNcp(strData);
            }
            else if (ChkData == 510)      // NCTP
            {
                UchiCut = 1;
                strStr = "NCTP," + ncNcp(strData);
            }

            // F-word example: after ST11 (count 0), a G01 makes the count 1 and gets " F1000" with
            // the default strFCode; a rapid or NCP line right after it leaves the count at 1 and
            // so gets the F word as well, while the next cut moves the count to 2. Empty results
            // are not added.
            if (UchiCut == 1)
            {
                if (SwFCode == 1)
                {
                    if (CtFCodeSet == 1) strStr = strStr + " " + strFCode;
                }
                if (strStr.Length > 0) strAr.Add(strStr);
            }
            else
            {
                if (ChkData > 0)
                {
                    // Blocks reset GCode to -1 so that the first move after a block always repeats
                    // its G word.
                    GCode = -1;
                    ArrayList strTmp = new ArrayList();
                    // The offset code defaults to the definition's Offset; ST, ED, MS and ME lines
                    // carry their own in integer comma field 5.
                    NcHfp.OffCod = NcData.NcDef.Offset;
                    if (strData.StartsWith("ST") || strData.StartsWith("ED") || strData.StartsWith("MS") || strData.StartsWith("ME"))
                    {
                        NcHfp.OffCod = ClsValue.GetIntCommaPos(strData, 5);
                    }
                    // The block receives the line's point for both position arguments; when
                    // NcHfp.ChkXYZ is above 0 afterwards, the current position follows that point.
                    strTmp = NcHfp.HfpDataOut(Dmg, SwNcKeta, NcData, ChkData, ep, ep);
                    if (NcHfp.ChkXYZ > 0)
                    {
                        NcHfp.pp.Set(ep);
                    }

                    //　**********************************
                    //　　  ターパ－　終了処理  ***********
                    //　**********************************
                    if (strData.StartsWith("ED") || strData.StartsWith("ME"))
                    {
                        String strNc = NcTaper.TaperCancel();
                        if (strNc.Length > 0) strAr.Add(strNc);
                    }

                    for (int i = 0; i < strTmp.Count; i++)
                    {
                        strAr.Add(strTmp[i]);
                    }
                }
            }
            return strAr;
        }
        //　**********************************
        //　***  NCﾃﾞｰﾀの作成部分  **************
        //　***  NCﾃﾞｰﾀのコンバート *************
        //     CNcHfp : MSﾃﾞｰﾀﾜｰｸ
        //　**********************************
        public string HfpConvert(ClsNcHfp CNcHfp, string strData)
        {
            // 大文字とする
            string strStr = strData.ToUpper();
            // Classifies with start/end selection 0 only to recognise ST10, ST11, ED10 and ED11
            // (codes 10, 11, 110, 111); the replacement is then looked up with this.NcHfp's
            // selection added, e.g. with NcHfp.StNo at 30 an ST10 token becomes GetHfpData(40).
            // Lines with other codes are returned uppercased and otherwise unchanged.
            int Code = CNcHfp.ChkNcHfpData(0, 0, strStr);
            if (Code == 10)
            {
                string Str = CNcHfp.GetHfpData(10 + NcHfp.StNo);
                strStr = strStr.Replace("ST10", Str);
            }
            if (Code == 11)
            {
                string Str = CNcHfp.GetHfpData(11 + NcHfp.StNo);
                strStr = strStr.Replace("ST11", Str);
            }
            if (Code == 110)
            {
                string Str = CNcHfp.GetHfpData(110 + NcHfp.EdNo);
                strStr = strStr.Replace("ED10", Str);
            }
            if (Code == 111)
            {
                string Str = CNcHfp.GetHfpData(111 + NcHfp.EdNo);
                strStr = strStr.Replace("ED11", Str);
            }
            return strStr;
        }
        //　**********************************
        //　***  NCﾃﾞｰﾀの作成部分  **************
        //　***  NCﾃﾞｰﾀのコンバート   ***********
        //     CNcHfp : MSﾃﾞｰﾀﾜｰｸ
        //　**********************************
        private ArrayList convertTp(ClsNcHfp CNcHfp, string strDatA, string strDatB)
        {
            // Converts one line pair of the XY/UV program: strDatA's point is the XY target and
            // strDatB's point the second contour, both from field set 0. Only codes 0 and 1 make
            // moves, the rapid ignoring strDatB; any other positive code goes to HfpDataOut with
            // both points, always in normal format.
            ArrayList strAr = new ArrayList();
            // 大文字とする
            string strStr = strDatA.ToUpper();
            ClsXYZ cp = new ClsXYZ();
            cp.Load(0, strDatA);
            ClsXYZ ep = new ClsXYZ();
            ep.Load(0, strDatB);
            ClsXYZ uv = new ClsXYZ();


            int UchiCut = 0;
            int ChkData = CNcHfp.ChkNcHfpData(NcHfp.StNo, NcHfp.EdNo, strDatA);
            if (ChkData == 0)
            {
                UchiCut = 1;
                strStr = ncOutG00(NcHfp, cp);
            }
            else if (ChkData == 1)
            // 一般切削= 2D切削
            {
                UchiCut = 1;
                // ncOutG01UV's ep parameter receives cp and its uv parameter receives ep, so U/V
                // become the offsets of strDatB's point from strDatA's point.
                strStr = ncOutG01UV(NcHfp, cp, ep);
            }

            if (UchiCut == 1)
            {
                if (strStr.Length > 0) strAr.Add(strStr);
            }
            else
            {
                if (ChkData > 0)
                {
                    ArrayList strTmp = CNcHfp.HfpDataOut(DmgOff, SwNcKeta, NcData, ChkData, cp, ep);
                    for (int i = 0; i < strTmp.Count; i++)
                    {
                        strAr.Add(strTmp[i]);
                    }
                }
            }
            return strAr;
        }
        //　**********************************
        //　***  NCﾃﾞｰﾀの作成部分  **************
        //　***  NCﾃﾞｰﾀのコンバート   ***********
        //     CNcHfp : MSﾃﾞｰﾀﾜｰｸ
        //　**********************************
        public ArrayList convertMes(int Dmg, ClsNcHfp CNcHfp, string strData)
        {
            // Produces block output only: UchiCut is never set to 1 here, so a positive code goes
            // to HfpDataOut with a freshly constructed point for both positions, and code 0 or
            // below gives an empty list.
            ArrayList strAr = new ArrayList();
            // 大文字とする
            string strStr = strData.ToUpper();
            ClsXYZ ep = new ClsXYZ();
            ClsXYZ uv = new ClsXYZ();

            int UchiCut = 0;
            //-------------------------------------------------
            int ChkData = CNcHfp.ChkNcHfpData(NcHfp.StNo, NcHfp.EdNo, strData);
            if (UchiCut == 1)
            {
                if (strStr.Length > 0) strAr.Add(strStr);
            }
            else
            {
                if (ChkData > 0)
                {
                    ArrayList strTmp = CNcHfp.HfpDataOut(Dmg, SwNcKeta, NcData, ChkData, uv, uv);
                    for (int i = 0; i < strTmp.Count; i++)
                    {
                        strAr.Add(strTmp[i]);
                    }

                }
            }
            return strAr;
        }
        //　***********************************
        //　***    電極用NCﾃﾞｰﾀのた作成(G01)******
        //　***********************************
        public string ncOutG00(ClsNcHfp NcHfp, ClsXYZ ep)
        {
            // Rapid move: X, Y and Z words are formatted against the current position under
            // AbsInc, and G00 is put in front only when at least one word was produced and
            // GcodeOut allows it. The position moves to ep whatever was written, and GCode ends at
            // 0.
            string NcStr = "";

            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            NcHfp.pp.Set(ep);
            if (NcStr.Length > 0)
            {
                NcStr = GcodeOut(NcStr, 0);
            }
            GCode = 0;
            return NcStr;
        }
        /// <summary>
        /// Puts Gary[Gcode] in front of str, always when SwGCodeModal is 1 and otherwise only when
        /// Gcode differs from the static GCode, which is then set to Gcode. With GCode at 1, a call
        /// with 1 returns str unchanged and a call with 2 returns "G02" + str. Gcode must lie from
        /// 0 to 3, or the array index throws.
        /// </summary>
        private string GcodeOut(string str, int Gcode)
        {
            string NcStr = str;
            string[] Gary = { "G00", "G01", "G02", "G03" };

            if (SwGCodeModal == 1) // G出力あり
            {
                NcStr = Gary[Gcode] + str;
            }
            else
            {
                if (GCode != Gcode)
                {
                    NcStr = Gary[Gcode] + str;
                }
            }
            GCode = Gcode;
            return NcStr;
        }
        /// <summary>
        /// Dummy rapid: "L " followed by each non-empty X/Y/Z word after a space. The result is
        /// never empty, so convert adds it even when nothing moves; no G word is written, but GCode
        /// is set to 0.
        /// </summary>
        public string ncOutG00Dmg(ClsNcHfp NcHfp, ClsXYZ ep)
        {
            string NcStr = "L ";
            string strData = "";

            strData = this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;

            NcHfp.pp.Set(ep);
            GCode = 0;
            return NcStr;
        }
        // cTh : 角度　　 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時
        public string ncOutG01(ClsNcHfp NcHfp, ClsXYZ ep, double cTh, double th)
        {
            // Linear move: when SwTaperCode is 1 the taper text comes first, and G01 goes only in
            // front of the axis words, giving taper text, G01, words. If no axis word is produced,
            // the taper text alone is returned. The position and NcHfp.AAng advance to ep and cTh
            // even when nothing is written.
            string NcStr = "";
            string tmpStr = "";
            if (NcTaper.SwTaperCode == 1)
            {
                // ﾃｰﾊﾟｰS , T , U , L , E , F
                tmpStr += NcTaper.TaperOut(th);
            }

            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (SwAxisA > 0)
            {
                // The A word is measured from the previous angle in NcHfp.AAng, which is updated
                // just below.
                NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "A", NcHfp.AbsInc, NcHfp.AAng, cTh, Sw0Sapless, SwValDelOFF);
            }
            NcHfp.pp.Set(ep);
            NcHfp.AAng = cTh;
            if (NcStr.Length > 0)
            {
                NcStr = GcodeOut(NcStr, 1);
            }

            tmpStr += NcStr;
            return tmpStr;
        }
        // cTh : 角度　　 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時
        public string ncOutG01Dmg(ClsNcHfp NcHfp, ClsXYZ ep, double cTh, double th)
        {
            // Dummy linear move: X/Y/Z use ncDataToStrXDmg and A uses ncDataToStrX; each non-empty
            // word is added after a space and "L  " goes in front, so the first word follows three
            // spaces. An empty move returns "" and convert skips it; the taper angle th is not
            // written.
            string NcStr = "";
            string str = "";

            str = this.NcStr.ncDataToStrXDmg(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            if (str.Length > 0) NcStr = NcStr + " " + str;

            str = this.NcStr.ncDataToStrXDmg(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            if (str.Length > 0) NcStr = NcStr + " " + str;

            str = this.NcStr.ncDataToStrXDmg(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (str.Length > 0) NcStr = NcStr + " " + str;

            if (SwAxisA > 0)
            {
                str = this.NcStr.ncDataToStrX(SwNcKeta, "A", NcHfp.AbsInc, NcHfp.AAng, cTh, Sw0Sapless, SwValDelOFF);
                if (str.Length > 0) NcStr = NcStr + " " + str;
            }

            NcHfp.pp.Set(ep);
            NcHfp.AAng = cTh;
            if (NcStr.Length > 0)
            {
                NcStr = "L  " + NcStr;
            }
            GCode = 1;
            return NcStr;
        }
        // cTh : 角度　　 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時
        public string ncOutG01UV(ClsNcHfp NcHfp, ClsXYZ ep, ClsXYZ uv)
        {
            // Linear move of the two-contour program: X/Y to ep with no Z word, and U/V as the
            // offsets of uv from ep, measured from NcHfp.up under UvAbsInc. An empty U or V word
            // is replaced by U0 or V0, so the line always has both and always passes through
            // GcodeOut. NcHfp.up is read here but not advanced; only pp follows ep.
            string NcStr = "";

            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);

            // Offset example: ep (10, 5) and uv (12, 4) give the values 2 for U and -1 for V.
            ClsXYZ xyz = new ClsXYZ();
            xyz.Set(uv);
            xyz.minus(ep);

            string nStr = "U0";

            nStr = this.NcStr.ncDataToStrX(SwNcKeta, "U", NcHfp.UvAbsInc, NcHfp.up.x, xyz.x, Sw0Sapless, SwValDelOFF);
            if (nStr.Length == 0) nStr = "U0";
            NcStr += nStr;

            string nSt = "V0";
            nSt = this.NcStr.ncDataToStrX(SwNcKeta, "V", NcHfp.UvAbsInc, NcHfp.up.y, xyz.y, Sw0Sapless, SwValDelOFF);
            if (nSt.Length == 0) nSt = "V0";
            NcStr += nSt;

            NcHfp.pp.Set(ep);
            if (NcStr.Length > 0)
            {
                NcStr = GcodeOut(NcStr, 1);
            }
            GCode = 1;
            return NcStr;
        }
        // cp : 円弧中心点 ep : 終点 rr : 半径　 Cth : 電極角度 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時 外周 ワークの長辺側から取り付けた場合 反時計回り rr+
        // の場合C+が出力される
        public string ncOutG02(ClsNcHfp NcHfp, ClsXYZ cp, ClsXYZ ep, double rr, double Cth, double Tth)
        {
            // Clockwise arc: taper text, then G02 when GCode is not 2, then X/Y/Z to ep, then R
            // from rr or I/J, then an optional C word. GcodeOut runs after the taper text is
            // built, so G02 ends up in front of that text. The outer GCode check means consecutive
            // clockwise arcs carry no G02 even with SwGCodeModal at 1.
            string NcStr = "";
            if (NcTaper.SwTaperCode == 1)
            {
                // ﾃｰﾊﾟｰS , T , U , L , E , F
                NcStr += NcTaper.TaperOut(Tth);
            }

            if (GCode != 2)
            {
                NcStr = GcodeOut(NcStr, 2);
                GCode = 2;
            }
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (SwNcR == 1)
            {
                NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "R", NcHfp.AbsInc, 0, rr, Sw0Sapless, SwValDelOFF);
            }
            else
            {
                NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "I", 1, NcHfp.pp.x, cp.x, Sw0Sapless, SwValDelOFF);
                NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "J", 1, NcHfp.pp.y, cp.y, Sw0Sapless, SwValDelOFF);
            }
            // C is measured from NcHfp.pAng, which SetpAng moves to Cth below.
            if (SwNcC == 1) NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "C", NcHfp.AbsInc, NcHfp.pAng, Cth, Sw0Sapless, SwValDelOFF);

            NcHfp.pp.Set(ep);
            NcHfp.SetpAng(Cth);
            return NcStr;
        }
        // cp : 円弧中心点 ep : 終点 rr : 半径　 Cth : 電極角度 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時 外周 ワークの長辺側から取り付けた場合 反時計回り rr+
        // の場合C+が出力される

        public ArrayList ncOutG02Dmg(ClsNcHfp NcHfp, ClsXYZ cp, ClsXYZ ep, double rr, double Cth, double Tth)
        {
            // Dummy clockwise arc as two lines: "CC " with the centre's X and Y in absolute mode 0
            // and a literal 1 as the last formatter argument, always with both words; then "C  "
            // with the non-empty end-point words and " DR-". GCode becomes 2; rr and Tth are not
            // written.
            ArrayList dList = new ArrayList();
            string NcStr = "";
            string strData = "";

            GCode = 2;
            NcStr = "CC ";
            strData = this.NcStr.ncDataToStrXDmg(SwNcKeta, "X", 0, NcHfp.pp.x, cp.x, Sw0Sapless, 1);
            NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrXDmg(SwNcKeta, "Y", 0, NcHfp.pp.y, cp.y, Sw0Sapless, 1);
            NcStr = NcStr + " " + strData;
            dList.Add(NcStr);

            NcStr = "C  ";
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            NcStr = NcStr + " DR-";
            dList.Add(NcStr);

            NcHfp.pp.Set(ep);
            NcHfp.SetpAng(Cth);

            return dList;
        }
        // cp : 円弧中心点 ep : 終点 rr : 半径　 Cth : 電極角度 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時 外周 ワークの長辺側から取り付けた場合 反時計回り rr+
        // の場合C+が出力される
        public string ncOutG02(ClsNcHfp NcHfp, ClsXYZ ep, double rr, double Cth, double Tth)
        {
            // Variant without a centre: GcodeOut always runs, so G02 follows only the modal rule,
            // and only R (when SwNcR is 1) describes the arc. G02 again ends up in front of any
            // taper text.
            string NcStr = "";
            if (NcTaper.SwTaperCode == 1)
            {
                // ﾃｰﾊﾟｰS , T , U , L , E , F
                NcStr += NcTaper.TaperOut(Tth);
            }
            NcStr = GcodeOut(NcStr, 2);
            GCode = 2;
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (SwNcR == 1) NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "R", NcHfp.AbsInc, 0, rr, Sw0Sapless, SwValDelOFF);
            if (SwNcC == 1) NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "C", NcHfp.AbsInc, NcHfp.pAng, Cth, Sw0Sapless, SwValDelOFF);
            NcHfp.pp.Set(ep);
            NcHfp.SetpAng(Cth);
            return NcStr;
        }
        // cp : 円弧中心点 ep : 終点 rr : 半径　 Cth : 電極角度 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時 外周 ワークの長辺側から取り付けた場合 反時計回り rr+
        // の場合C+が出力される
        public string ncOutG03(ClsNcHfp NcHfp, ClsXYZ cp, ClsXYZ ep, double rr, double Cth, double Tth)
        {
            // Counter-clockwise arc in the same layout as the clockwise one with a centre, except
            // that GcodeOut is called every time, so G03 follows only the modal rule.
            string NcStr = "";
            if (NcTaper.SwTaperCode == 1)
            {
                // ﾃｰﾊﾟｰS , T , U , L , E , F
                NcStr += NcTaper.TaperOut(Tth);
            }
            NcStr = GcodeOut(NcStr, 3);

            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (SwNcR == 1)
            {
                NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "R", NcHfp.AbsInc, 0, rr, Sw0Sapless, SwValDelOFF);
            }
            else
            {
                NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "I", 1, NcHfp.pp.x, cp.x, Sw0Sapless, SwValDelOFF);
                NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "J", 1, NcHfp.pp.y, cp.y, Sw0Sapless, SwValDelOFF);
            }
            if (SwNcC == 1) NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "C", NcHfp.AbsInc, NcHfp.pAng, Cth, Sw0Sapless, SwValDelOFF);

            NcHfp.pp.Set(ep);
            NcHfp.SetpAng(Cth);

            return NcStr;
        }

        // cp : 円弧中心点 ep : 終点 rr : 半径　 Cth : 電極角度 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時 外周 ワークの長辺側から取り付けた場合 反時計回り rr+
        // の場合C+が出力される
        public ArrayList ncOutG03Dmg(ClsNcHfp NcHfp, ClsXYZ cp, ClsXYZ ep, double rr, double Cth, double Tth)
        {
            // Same two-line dummy layout as the clockwise version, with " DR+" at the end of the
            // move line.
            ArrayList dList = new ArrayList();
            string NcStr = "";
            string strData = "";

            GCode = 2;
            NcStr = "CC ";
            strData = this.NcStr.ncDataToStrXDmg(SwNcKeta, "X", 0, NcHfp.pp.x, cp.x, Sw0Sapless, 1);
            NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrXDmg(SwNcKeta, "Y", 0, NcHfp.pp.y, cp.y, Sw0Sapless, 1);
            NcStr = NcStr + " " + strData;
            dList.Add(NcStr);

            NcStr = "C  ";
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            strData = this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (strData.Length > 0) NcStr = NcStr + " " + strData;
            NcStr = NcStr + " DR+";
            dList.Add(NcStr);
            NcHfp.pp.Set(ep);
            NcHfp.SetpAng(Cth);
            return dList;
        }
        // cp : 円弧中心点 ep : 終点 rr : 半径　 Cth : 電極角度 th : ﾃｰﾊﾟｰ角度
        // NcStr + A0 はﾃｰﾊﾟｰ角が変化無い時 外周 ワークの長辺側から取り付けた場合 反時計回り rr+
        // の場合C+が出力される
        public string ncOutG03(ClsNcHfp NcHfp, ClsXYZ ep, double rr, double Cth, double Tth)
        {
            // Counter-clockwise variant without a centre, laid out like the clockwise one without
            // a centre.
            string NcStr = "";
            if (NcTaper.SwTaperCode == 1)
            {
                // ﾃｰﾊﾟｰS , T , U , L , E , F
                NcStr += NcTaper.TaperOut(Tth);
            }
            NcStr = GcodeOut(NcStr, 3);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "X", NcHfp.AbsInc, NcHfp.pp.x, ep.x, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Y", NcHfp.AbsInc, NcHfp.pp.y, ep.y, Sw0Sapless, SwValDelOFF);
            NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "Z", NcHfp.AbsInc, NcHfp.pp.z, ep.z, Sw0Sapless, SwValDelOFF);
            if (SwNcR == 1) NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "R", NcHfp.AbsInc, 0, rr, Sw0Sapless, SwValDelOFF);
            if (SwNcC == 1) NcStr += this.NcStr.ncDataToStrX(SwNcKeta, "C", NcHfp.AbsInc, NcHfp.pAng, Cth, Sw0Sapless, SwValDelOFF);

            NcHfp.pp.Set(ep);
            NcHfp.SetpAng(Cth);
            return NcStr;
        }

        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成      **********
        //　***  StartはSt10 *******************
        //　***  EndはEd10  *******************
        //　***********************************
        public string ncNcp(string str)
        {
            // Returns the text of comma field 4, the payload of an NCP, NCP2 or NCTP line.
            string NcStr = ClsValue.GetStrCommaPos(str, 4);
            return NcStr;
        }

        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成 2D   **********
        //　***  StartはSt10 *******************
        //　***  EndはEd10  *******************
        //　***********************************
        public ArrayList NcTmp2D(int StNo, string strTmp, int StChk)
        {
            // Single pass over one file: selector 0, StNo as start code and 0 as end code, with
            // each line going through HfpConvert.
            ArrayList UzList = new ArrayList();
            int StNoL = StNo;
            int StNoU = 0;
            NcHfp.SetHfpStEd(0, StNoL, StNoU);
            UzList = NcTmpList(strTmp, StChk);
            return UzList;
        }

        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成(G01)繰り返し1 **
        //　***********************************
        public ClsNcList NcTmp2DRpt1(int StNo, int ct, ArrayList strTmps, int StChk)
        {
            // Repeats the cut ct times, using strTmps[0] on even passes and strTmps[1] on odd
            // ones, and passes that index as the SetHfpStEd selector. The first pass starts with
            // StNo and later ones with 50; every pass ends with 30 except the last, which ends
            // with 10. The closing file strTmps[2] goes into strListLast with selector 1, start 40
            // for an even ct or 20 for an odd one, and end 20.
            ArrayList UzList = new ArrayList();
            ClsNcList NcList = new ClsNcList();
            int StNoL = 0;
            int StNoU = 0;
            // Example with ct 3: pass 0 uses file 0 with (StNo, 30), pass 1 file 1 with (50, 30),
            // pass 2 file 0 with (50, 10), and the closing part starts with 20. With ct 0 only the
            // closing part is produced, starting with 40.
            for (int i = 0; i < ct; i++)
            {
                // 片側 StNo : 0 反対側 StNo : 10
                int CrtNo_A = 0;
                if ((i & 1) > 0) CrtNo_A = 1;

                StNoL = StNo;
                if (i != 0) StNoL = 50;
                StNoU = 30;
                if (i == ct - 1) StNoU = 10;
                NcHfp.SetHfpStEd(CrtNo_A, StNoL, StNoU);

                UzList = NcTmpList((string)strTmps[CrtNo_A], StChk);

                for (int j = 0; j < UzList.Count; j++)
                {
                    NcList.strListMain.Add(UzList[j]);
                }
            }
            StNoL = 40;
            if ((ct & 1) > 0) StNoL = 20;
            StNoU = 20;
            NcHfp.SetHfpStEd(1, StNoL, StNoU);
            UzList = NcTmpList((string)strTmps[2], 0);
            for (int j = 0; j < UzList.Count; j++)
            {
                NcList.strListLast.Add(UzList[j]);
            }
            return NcList;
        }
        public ArrayList NcTmp2DRpt1Main(int StNo, int ct, ArrayList strTmps)
        {
            // Main passes of NcTmp2DRpt1 alone, with the same alternation and start/end codes and
            // no closing part.
            ArrayList UzList = new ArrayList();
            ArrayList UzListMain = new ArrayList();
            int StNoL = 0;
            int StNoU = 0;
            for (int i = 0; i < ct; i++)
            {
                // 片側 StNo : 0 反対側 StNo : 10
                int CrtNo_A = 0;
                if ((i & 1) > 0) CrtNo_A = 1;

                StNoL = StNo;
                if (i != 0) StNoL = 50;
                StNoU = 30;
                if (i == ct - 1) StNoU = 10;
                NcHfp.SetHfpStEd(CrtNo_A, StNoL, StNoU);

                UzList = NcTmpList((string)strTmps[CrtNo_A], 0);

                for (int j = 0; j < UzList.Count; j++)
                {
                    UzListMain.Add(UzList[j]);
                }
            }
            return UzListMain;
        }
        public ArrayList NcTmp2DRpt1Last(int ct, string strTmp)
        {
            // Closing part of NcTmp2DRpt1 alone: selector 1, start 40 when ct is even or 20 when
            // odd, end 20.
            ArrayList UzList = new ArrayList();
            ArrayList UzListLast = new ArrayList();
            int StNoL = 0;
            int StNoU = 0;

            StNoL = 40;
            if ((ct & 1) > 0) StNoL = 20;
            StNoU = 20;
            NcHfp.SetHfpStEd(1, StNoL, StNoU);
            UzList = NcTmpList(strTmp, 0);
            for (int j = 0; j < UzList.Count; j++)
            {
                UzListLast.Add(UzList[j]);
            }
            return UzListLast;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成(G01)繰り返し2 **
        //　***********************************
        public ClsNcList NcTmp2DRpt2(int StNo, int ct, ArrayList strTmps, int StChk)
        {
            // Repeats strTmps[0] ct times with selector 0: start StNo on the first pass and 10
            // afterwards, end 10 on every pass. The closing part from strTmps[1] uses selector 1
            // and 20/20 whatever ct is.
            ArrayList UzList = new ArrayList();
            ClsNcList NcList = new ClsNcList();
            int StNoL = 0;
            int StNoU = 0;
            for (int i = 0; i < ct; i++)
            {
                StNoL = StNo;
                if (i != 0) StNoL = 10;
                StNoU = 10;
                NcHfp.SetHfpStEd(0, StNoL, StNoU);
                if (i > 0) StChk = 0;
                UzList = NcTmpList((string)strTmps[0], StChk);

                for (int j = 0; j < UzList.Count; j++)
                {
                    NcList.strListMain.Add(UzList[j]);
                }
            }
            StNoL = 20;
            StNoU = 20;
            NcHfp.SetHfpStEd(1, StNoL, StNoU);
            UzList = NcTmpList((string)strTmps[1], 0);

            for (int j = 0; j < UzList.Count; j++)
            {
                NcList.strListLast.Add(UzList[j]);
            }

            return NcList;
        }
        public ArrayList NcTmp2DRpt2Main(int StNo, int ct, ArrayList strTmps)
        {
            // Main passes of NcTmp2DRpt2; only strTmps[0] is read.
            ArrayList UzList = new ArrayList();
            ArrayList UzListMain = new ArrayList();
            int StNoL = 0;
            int StNoU = 0;
            for (int i = 0; i < ct; i++)
            {
                StNoL = StNo;
                if (i != 0) StNoL = 10;
                StNoU = 10;
                NcHfp.SetHfpStEd(0, StNoL, StNoU);
                UzList = NcTmpList((string)strTmps[0], 0);

                for (int j = 0; j < UzList.Count; j++)
                {
                    UzListMain.Add(UzList[j]);
                }
            }
            return UzListMain;
        }
        public ArrayList NcTmp2DRpt2Last(int StNo, int ct, string strTmp)
        {
            // Closing part of NcTmp2DRpt2 with the fixed selector 1 and codes 20/20; StNo and ct
            // do not change it.
            ArrayList UzList = new ArrayList();
            ArrayList UzListLast = new ArrayList();

            int StNoL = 0;
            int StNoU = 0;
            StNoL = 20;
            StNoU = 20;
            NcHfp.SetHfpStEd(1, StNoL, StNoU);
            UzList = NcTmpList(strTmp, 0);

            for (int j = 0; j < UzList.Count; j++)
            {
                UzListLast.Add(UzList[j]);
            }

            return UzListLast;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成(G01)繰り返し3 **
        //　***********************************
        public ClsNcList NcTmpCtRpt1(int StNo, int ct, ArrayList strTmps, int StChk)
        {
            // Treats each entry of strTmps except the last as a source file: each gets a companion
            // path with .Tmp replaced by .Rvt, written by NcData.NcTmpRptReturnOut, and the pair
            // runs through NcTmp2DRpt1Main, so passes alternate between the file and its
            // companion. The last entry is the closing file for NcTmp2DRpt1Last.
            ClsNcList NcListAll = new ClsNcList();
            ClsNcList NcList = new ClsNcList();
            ArrayList strKk = new ArrayList();
            int Max = strTmps.Count;
            for (int j = 0; j < Max - 1; j++)
            {
                strKk.Clear();
                strKk.Add(strTmps[j]);
                string strA = (string)strTmps[j];
                // Replace is case-sensitive; a path without ".Tmp" gives the same path for both
                // arguments of NcTmpRptReturnOut.
                string strB = strA.Replace(".Tmp", ".Rvt");
                NcData.NcTmpRptReturnOut((string)strTmps[j], strB);
                strKk.Add(strB);
                ArrayList UzList = NcTmp2DRpt1Main(StNo, ct, strKk);

                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListAll.strListMain.Add(UzList[i]);
                }
            }
            // With strTmps empty, Max - 1 is -1 and the ArrayList indexer throws
            // ArgumentOutOfRangeException; with one entry, only the closing part is produced.
            strKk = NcTmp2DRpt1Last(ct, (string)strTmps[Max - 1]);
            for (int i = 0; i < strKk.Count; i++)
            {
                NcListAll.strListLast.Add(strKk[i]);
            }
            return NcListAll;
        }
        public ArrayList NcTmpCtRpt1Main(int StNo, int ct, ArrayList strTmps)
        {
            // Main part of NcTmpCtRpt1 alone: the same companion files are written and alternated,
            // and the last entry of strTmps is left out.
            ArrayList UzList = new ArrayList();
            ArrayList UzListAll = new ArrayList();
            ArrayList strKk = new ArrayList();
            int Max = strTmps.Count;
            for (int j = 0; j < Max - 1; j++)
            {
                strKk.Clear();
                strKk.Add(strTmps[j]);
                string strA = (string)strTmps[j];
                string strB = strA.Replace(".Tmp", ".Rvt");
                NcData.NcTmpRptReturnOut((string)strTmps[j], strB);
                strKk.Add(strB);

                UzList = NcTmp2DRpt1Main(StNo, ct, strKk);

                for (int i = 0; i < UzList.Count; i++)
                {
                    UzListAll.Add(UzList[i]);
                }
            }
            return UzListAll;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成(G01)繰り返し3 **
        //　***********************************
        public ClsNcList NcTmpCtRpt2(int StNo, int ct, ArrayList strTmps, int StChk)
        {
            // Like NcTmpCtRpt1 but with NcTmp2DRpt2Main; the companion file is still written, yet
            // that builder reads only the pair's first entry, so every pass repeats the original
            // file. The closing part uses the fixed 20/20 codes.
            ClsNcList NcListAll = new ClsNcList();
            ClsNcList NcList = new ClsNcList();
            ArrayList strKk = new ArrayList();
            int Max = strTmps.Count;
            for (int j = 0; j < Max - 1; j++)
            {
                strKk.Clear();
                strKk.Add(strTmps[j]);
                string strA = (string)strTmps[j];
                string strB = strA.Replace(".Tmp", ".Rvt");
                NcData.NcTmpRptReturnOut((string)strTmps[j], strB);
                strKk.Add(strB);
                ArrayList UzList = NcTmp2DRpt2Main(StNo, ct, strKk);

                for (int i = 0; i < UzList.Count; i++)
                {
                    NcListAll.strListMain.Add(UzList[i]);
                }
            }

            strKk = NcTmp2DRpt2Last(StNo, ct, (string)strTmps[Max - 1]);
            for (int i = 0; i < strKk.Count; i++)
            {
                NcListAll.strListLast.Add(strKk[i]);
            }
            return NcListAll;
        }
        public ArrayList NcTmpCtRpt2Main(int StNo, int ct, ArrayList strTmps)
        {
            // Runs NcTmp2DRpt2Main over each entry except the last, without writing companion
            // files.
            ArrayList UzList = new ArrayList();
            ArrayList UzListAll = new ArrayList();
            ArrayList strKk = new ArrayList();
            int Max = strTmps.Count;
            for (int j = 0; j < Max - 1; j++)
            {
                strKk.Clear();
                strKk.Add(strTmps[j]);
                UzList = NcTmp2DRpt2Main(StNo, ct, strKk);

                for (int i = 0; i < UzList.Count; i++)
                {
                    UzListAll.Add(UzList[i]);
                }
            }
            return UzListAll;
        }
        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成(G01)繰り返し4 **
        //　***********************************
        public ClsNcList NcTmpCtRpt3(int StNo, int ct, ArrayList strTmps, int StChk)
        {
            // Main part from NcTmpCtRpt3Main, closing part from the last entry of strTmps through
            // NcTmp2DRpt1Last.
            ClsNcList NcListAll = new ClsNcList();
            ClsNcList NcList = new ClsNcList();
            int Max = strTmps.Count;
            ArrayList strReA = new ArrayList();

            strReA = NcTmpCtRpt3Main(StNo, ct, strTmps);
            for (int i = 0; i < strReA.Count; i++)
            {
                NcListAll.strListMain.Add(strReA[i]);
            }

            ArrayList UzList = NcTmp2DRpt1Last(ct, (string)strTmps[Max - 1]);
            for (int i = 0; i < UzList.Count; i++)
            {
                NcListAll.strListLast.Add(UzList[i]);
            }
            return NcListAll;
        }

        //　***********************************
        //　***    NCﾃﾞｰﾀのた作成(G01)繰り返し4 **
        //　***********************************
        // 座標は逃げ座標
        public ArrayList NcTmpCtRpt3Main(int StNo, int ct, ArrayList strTmps)
        {
            // Acts only when strTmps has exactly three entries and otherwise returns an empty
            // list. Each of the first two files is paired with the third and handed to
            // NcTmpCtRpt1Main, which processes only the pair's first entry because it leaves out
            // the last one. The second pass adds 10 to StNo.
            ArrayList UzList = new ArrayList();
            ArrayList NcListAll = new ArrayList();
            ArrayList strKk = new ArrayList();
            int Max = strTmps.Count;
            if (Max == 3)
            {
                for (int j = 0; j < 2; j++)
                {
                    strKk.Clear();
                    if (j == 0)
                    {
                        strKk.Add(strTmps[j]);
                    }
                    else
                    {
                        // The second file is rewritten on disk: NcTmpRptReturnOut writes to the
                        // path with .Tmp replaced by .Tmpp, and that content is copied back over
                        // strTmps[1], so a repeated call works on the already rewritten content.
                        string strA = (string)strTmps[j];
                        string strB = strA.Replace(".Tmp", ".Tmpp");
                        NcData.NcTmpRptReturnOut((string)strTmps[j], strB);
                        ArrayList Ren = ClsSystem.GetStringData(strB);
                        ClsSystem.PutStringData(strA, Ren);
                        strKk.Add(strA);
                    }
                    strKk.Add(strTmps[Max - 1]);
                    int Add = 0;
                    if (j != 0) Add = 10;
                    UzList = NcTmpCtRpt1Main(StNo + Add, ct, strKk);

                    for (int i = 0; i < UzList.Count; i++)
                    {
                        NcListAll.Add(UzList[i]);
                    }
                }
            }
            return NcListAll;
        }

        public ArrayList NcOut2DNoOffset(int StNo, int ct, ArrayList strTmps)
        {
            // Runs strTmps[0] ct times straight through convert in normal format, with selector 0
            // and codes 60/60 on every pass.
            ArrayList UzList = new ArrayList();
            ArrayList AllList = new ArrayList();
            int StNoL = 60;
            int StNoU = 60;
            for (int i = 0; i < ct; i++)
            {
                NcHfp.SetHfpStEd(0, StNoL, StNoU);
                UzList = NcOutList(DmgOff, (string)strTmps[0], 0);
                for (int j = 0; j < UzList.Count; j++)
                {
                    AllList.Add(UzList[j]);
                }
            }
            return AllList;
        }
        public ArrayList NcTmp2DNoOffset(int StNo, int ct, ArrayList strTmps)
        {
            // Token-substitution counterpart: ct passes of strTmps[0] through NcTmpList with
            // selector 0 and codes 60/60, leaving move formatting to the later convert pass.
            ArrayList UzList = new ArrayList();
            ArrayList AllList = new ArrayList();
            int StNoL = 60;
            int StNoU = 60;
            for (int i = 0; i < ct; i++)
            {
                NcHfp.SetHfpStEd(0, StNoL, StNoU);
                UzList = NcTmpList((string)strTmps[0], 0);
                for (int j = 0; j < UzList.Count; j++)
                {
                    AllList.Add(UzList[j]);
                }
            }
            return AllList;
        }
        /// <summary>
        /// Removes lines that are exactly G00, G01, G02 or G03 and puts that word in front of the
        /// next line unless it already starts with one of them. Gc is cleared after each kept line,
        /// so the word applies to one line only; of several bare lines in a row the last wins, and
        /// a bare line at the end is dropped. Example: ["G01", "X10.Y5.", "Y6."] gives
        /// ["G01X10.Y5.", "Y6."].
        /// </summary>
        public ArrayList DeleteGcodeOnly(ArrayList dList)
        {
            ArrayList PList = new ArrayList();

            string Gc = "";
            foreach (string str in dList)
            {
                int iChk = -1;
                // Equals is exact, so a bare word with trailing spaces or in lower case is kept as
                // an ordinary line.
                if (str.Equals("G00"))
                {
                    iChk = 0;
                    Gc = "G00";
                }
                else if (str.Equals("G01"))
                {
                    iChk = 1;
                    Gc = "G01";
                }
                else if (str.Equals("G02"))
                {
                    iChk = 2;
                    Gc = "G02";
                }
                else if (str.Equals("G03"))
                {
                    iChk = 3;
                    Gc = "G03";
                }

                if (iChk == -1)
                {
                    string strWk = str;
                    if (Gc.Length > 0)
                    {
                        if (str.StartsWith("G00")) iChk = 0;
                        if (str.StartsWith("G01")) iChk = 1;
                        if (str.StartsWith("G02")) iChk = 2;
                        if (str.StartsWith("G03")) iChk = 3;
                        // Example: ["G00", "G02", "G03X1."] gives ["G03X1."], since the remembered
                        // G02 is not added to a line that already starts with a G word.
                        if (iChk == -1) strWk = Gc + strWk;
                    }
                    PList.Add(strWk);
                    Gc = "";
                }
            }
            return PList;
        }
    }
}
