/*
 * Keeps the NC conversion environment and stores it as a list of text lines in NcData.INI. It
 * covers directories, percent settings, Z heights, wire taper settings, the ClsNcDef conditions
 * and output format switches. Save writes a "Ver, 1.3 " header followed by the values in a fixed
 * order. Load reads the header number and works out from it where each group of lines starts, so
 * files in older layouts still load. NcFlnm and HfpFlnm build full paths from the stored
 * directories and NcDef's file names, and the TmpFileChange methods pass each temp-file line
 * through ClsNcTmp to rewrite its Z values.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.NC
{
    /// <summary>
    /// NC環境保存 NcData.INI
    /// </summary>
    public class ClsNcEnv
    {
        public const string strNcIni = "NcData.INI";        // NC変換ファイル名
        public string strNcDir;                             // NC出力先ディレクトリ
        public string strHfpDir;                            // HFPデータ入力先ディレクトリ
        public string strTmpDir;                            // 一時ファイル用ディレクトリ
        public int PercentStart;                            // NC前％  
        public int PercentEnd;                              // NC後％
        public double StartZ;                               // スタートZ
        public double CutZ;                                // 切り上げ座標
        /// <summary>
        /// MovZ is not touched by the constructor, Set, Save or Load.
        /// </summary>
        public double MovZ;                                 // 飛び出し座標
        public ClsWireTaper WTaper = new ClsWireTaper();    // ワイヤーテーパー
        public ClsNcDef NcDef = new ClsNcDef();             // NC条件等  入力値 から逆算
        public int NcTaperCode = 1;                         // 1 --> CD[HA] 等
        public int SwNcKeta = 3;                            // 数値小数部 0 = 整数  1 省略可能
        public int SwGcodeModal = 0;                        // 1 --> Gコードのモーダル表現 

        /// <summary>
        /// 初期化
        /// </summary>
        public ClsNcEnv()
        {
            strNcDir = "";
            strHfpDir = "";
            strTmpDir = "";
            PercentStart = 1;
            PercentEnd = 1;
            StartZ = 0;
            CutZ = 0;
            WTaper.Init();
            NcDef.Init();
            NcTaperCode = 1;
            SwNcKeta = 3;
            SwGcodeModal = 0;
        }

        /// <summary>
        /// 値セット
        /// </summary>
        /// <param name="dat"></param>
        public void Set(ClsNcEnv dat)
        {
            // Copies every field except MovZ. WTaper and NcDef are filled through their own Set
            // methods, so this instance keeps its own objects.
            strNcDir = dat.strNcDir;
            strHfpDir = dat.strHfpDir;
            strTmpDir = dat.strTmpDir;
            PercentStart = dat.PercentStart;
            PercentEnd = dat.PercentEnd;
            StartZ = dat.StartZ;
            CutZ = dat.CutZ;
            WTaper.Set(dat.WTaper);
            NcDef.Set(dat.NcDef);
            NcTaperCode = dat.NcTaperCode;
            SwNcKeta = dat.SwNcKeta;

            SwGcodeModal = dat.SwGcodeModal;
        }

        /// <summary>
        /// データファイルの保存
        /// </summary>
        /// <param name="strDir"></param>
        /// <returns></returns>
        public int Save(string strDir)
        {
            // 保存ファイル名
            string flnm = strDir + ClsNcEnv.strNcIni;

            // セーブ内容
            ArrayList strList = new ArrayList();
            // The resulting lines are: 0 the version, 1-7 the directories, percents and Z values,
            // 8-19 the twelve NcDef values, 20-27 the eight WTaper values, then 28 NcTaperCode, 29
            // SwNcKeta, 30 OvCut and 31 SwGcodeModal. Load's index arithmetic depends on this
            // order.
            string strVer = "Ver, 1.3 ";
            strList.Add(strVer);
            strList.Add(strNcDir);
            strList.Add(strHfpDir);
            strList.Add(strTmpDir);
            strList.Add(PercentStart.ToString());
            strList.Add(PercentEnd.ToString());
            strList.Add(StartZ.ToString());
            strList.Add(CutZ.ToString());
            ArrayList  List = NcDef.Save();
            int nn = List.Count;
            // An 11- or 12-value NcDef list is copied. Any other size shows a message, and that
            // block is left out of the file.
            if (nn == 11)
            {
                for (int ii = 0; ii < nn; ii++)
                { strList.Add(List[ii]);}
            } else {
                if (nn == 12)
                { for (int ii = 0; ii < nn; ii++) { strList.Add(List[ii]); } }           // SwNCCirc & OvCut
                else { MessageBox.Show(" Error NcDef Data "); }
            }
            List = WTaper.toString();
            nn = List.Count;
            if (nn == 8)
            {
                for (int ii = 0; ii < nn; ii++)
                { strList.Add(List[ii]); }
            }
            else { MessageBox.Show(" Error WireTaper Data "); }

            strList.Add(this.NcTaperCode.ToString());
            strList.Add(this.SwNcKeta.ToString());

            // OvCut is written a second time after the NcDef block. Load reads this copy last, so
            // when it is present it wins over the one inside the block.
            strList.Add(NcDef.OvCut.ToString());                      // オーバーカット長
            strList.Add(SwGcodeModal.ToString());

            // 保存
            return ClsSystem.PutStringData(flnm, strList);
        }


        /// <summary>
        /// 保存用ファイルの呼び出し
        /// </summary>
        /// <param name="strDir"></param> DataFile置き場
        /// <returns></returns>
        public int Load(string strDir)
        {
            // 保存ファイル名
            string flnm = strDir + ClsNcEnv.strNcIni;
            ArrayList strList = new ArrayList();
            strList = ClsSystem.GetStringData(flnm);

            string wks = (string)strList[0];
            double ver = 0;
            if (wks.StartsWith("Ver")) { ver = ClsValue.StrToDouble( wks.Substring(4) ); }   

            int num = strList.Count;
            if (ver >= 1.1)
            {
                for (int ii = 1; ii < 8; ii++)                         // ver = 1.1 は 8個のデータ
                {
                    string st1 = (string)strList[ii];
                    switch (ii)
                    {
                        case 1: strNcDir = st1; break;
                        case 2: strHfpDir = st1; break;
                        case 3: strTmpDir = st1; break;
                        case 4: PercentStart = ClsValue.StrToInt(st1); break;
                        case 5: PercentEnd = ClsValue.StrToInt(st1); break;
                        case 6: StartZ = ClsValue.StrToDouble(st1); break;
                        case 7: CutZ = ClsValue.StrToDouble(st1); break;
                     }
                }
            }
            else
            {
                for (int ii = 0; ii < 7; ii++)
                {
                    string st1 = (string)strList[ii];
                    switch (ii)
                    {
                        case 0: strNcDir = st1; break;
                        case 1: strHfpDir = st1; break;
                        case 2: strTmpDir = st1; break;
                        case 3: PercentStart = ClsValue.StrToInt(st1); break;
                        case 4: PercentEnd = ClsValue.StrToInt(st1); break;
                        case 5: StartZ = ClsValue.StrToDouble(st1); break;
                        case 6: CutZ = ClsValue.StrToDouble(st1); break;
                    }
                }
            }
            ArrayList wkList = new ArrayList();
            int SwCount = 7;
            int StopCount = 17;
            if (ver >= 1.1) { SwCount = 8; StopCount = 19;  }
            if (ver >= 1.3) { SwCount = 8; StopCount = 20; }

            // A block is read only when the file holds all of its lines; otherwise that object
            // keeps its current values.
            if (StopCount > strList.Count) { ; } else {
            for (int kk = SwCount; kk < StopCount; kk++)             // ver = 1.1 で 19個のデータ
            {
                string st2 = (string)strList[kk];
                wkList.Add(st2);
            }
            NcDef.Load(wkList); }

            wkList = new ArrayList();
            int SwCount2 = StopCount;                                 // ver=1.1 で 19 　以前は 17 
            int StopCount2 = StopCount + 8;
            if (StopCount2 > strList.Count) { ; } else{
            for (int kk = SwCount2; kk < StopCount2; kk++)
            {
                string st2 = (string)strList[kk];
                wkList.Add(st2);
            }
            WTaper.Load(wkList); }

            // Each trailing value is read only when its line exists, so an older, shorter file
            // leaves these fields at their current values.
            if (strList.Count > StopCount2)
            { string tmp1 = (string)strList[StopCount2];  NcTaperCode = ClsValue.StrToInt(tmp1); }
            if (strList.Count > StopCount2 + 1)
            { string tmp1 = (string)strList[StopCount2 + 1]; SwNcKeta = ClsValue.StrToInt(tmp1); }

            if (strList.Count > StopCount2 + 2)
            { string tmp1 = (string)strList[StopCount2 + 2]; NcDef.OvCut = ClsValue.StrToDouble(tmp1); }

            if (strList.Count > StopCount2 + 3)
            {
                string tmp1 = (string)strList[StopCount2 + 3]; SwGcodeModal = ClsValue.StrToInt(tmp1);
            }
            // Returns 0 on every path that reaches here.
            return 0;
        }

        /// <summary>
        /// DirとFlnmに分ける
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string GetDir(string str)
        {
            // Splits at the last backslash: "C:\NC\O2000.NC" gives the directory "C:\NC" here and
            // the file name "O2000.NC" from GetFlnm.
            int wkCt = str.Length;
            int lpCt = 0;
            for (int ii = 0; ii < wkCt; ii++)
            { if (str[ii] == '\\') lpCt = ii; }

            string wk = str.Substring(0, lpCt);
            return wk;
        }
        /// <summary>
        /// DirとFlnmに分ける
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public string GetFlnm(string str)
        {
            int wkCt = str.Length;
            int lpCt = 0;
            for (int ii = 0; ii < wkCt; ii++)
            { if (str[ii] == '\\') lpCt = ii; }

            string wk = str.Substring(lpCt+1);
            return wk;
        }

        /// <summary>
        /// 出力NCファイル GetFullPath
        /// </summary>
        /// <returns></returns>
        public string NcFlnm()
        {
            // The whole joined path is uppercased, and ".NC" is appended unless it is already the
            // ending, so "o2000" ends as "O2000.NC".
            string wk = ClsSystem.MakeDirFlnm(strNcDir, this.NcDef.strNcFlnm);
            string str = wk.ToUpper();
            if (!str.EndsWith(".NC")) { str += ".NC"; }
            return str;
        }

        /// <summary>
        ///  読込みHFPファイル
        /// </summary>
        /// <returns></returns>
        public string HfpFlnm()
        {
            string wk = ClsSystem.MakeDirFlnm(strHfpDir, this.NcDef.strHfpFlnm);
            string str = wk.ToUpper();
            // AbsInc 1 requires ".PAI" and any other value ".PAA". A wrong extension is removed
            // before the right one is appended, so "A.PAA" with AbsInc 1 becomes "A.PAI".
            if (NcDef.AbsInc == 1)
            {
                if (!str.EndsWith(".PAI")) { str = str.Replace(".PAA", ""); str += ".PAI"; }
            }
            else
            {
                if (!str.EndsWith(".PAA")) { str = str.Replace(".PAI", ""); str += ".PAA"; }
            }
            return str;
        }

        /// <summary>
        /// 一時ファイルのZ値を切り上げ以上を切り上げ値で計算のみ
        /// </summary>
        /// <param name="strList"></param>
        /// <returns></returns>
        public ArrayList TmpFileChange(ArrayList strList)
        {
            // Builds a new list in which each line has passed through ClsNcTmp.ChangPosZ with
            // StartZ and CutZ; the input list itself is not modified.
            ClsNcTmp NT = new ClsNcTmp();
            ArrayList alList = new ArrayList();
            foreach (string wk in strList)
            {
                string str = NT.ChangPosZ(wk, StartZ, CutZ);
                alList.Add(str);
            }
            return alList;
        }
        /// <summary>
        /// CutZ を使わずに変換
        /// </summary>
        /// <param name="strList"></param>
        /// <returns></returns>
        public ArrayList TmpFileChangeNoCutZ(ArrayList strList)
        {
            // Same as TmpFileChange, but it calls the ChangPosZ overload that takes only StartZ.
            ClsNcTmp NT = new ClsNcTmp();
            ArrayList alList = new ArrayList();
            foreach (string wk in strList)
            {
                string str = NT.ChangPosZ(wk, StartZ);
                alList.Add(str);
            }
            return alList;
        }
    }


}
