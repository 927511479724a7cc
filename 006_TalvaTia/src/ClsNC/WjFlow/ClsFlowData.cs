/*
 * Keeps one wire flow program as a header line, a version line and two ClsFlowFig record lists:
 * InList in inches and MmList in millimetres. The Set methods fill one list from text lines. The
 * non-B variants take the first two lines as header and version. The Cvt methods rebuild the other
 * list from it record by record. The Get methods turn a list back into lines in the same header,
 * version, records order. Only GetInchList rewrites the two counts at the end of the header from
 * the current InList.
 */
using System;
using System.Collections;

using TalvaTia.FigList;
using TalvaTia.SYS;

namespace TalvaTia.ClsNC.WjFlow
{
    //=========================================================================
    /// <summary>
    /// ワイヤーフローデータクラス
    /// </summary>
    //=========================================================================
    public class ClsFlowData
    {

        //'-------------------------------------------------------------------------
        public string Header ="// This file was created by FlowMaster(R), which is proprietary to Flow International Corporation. ";
        /// <summary>
        /// Header and Version are replaced by the first and second input lines in the non-B Set
        /// methods. Both are shared by the inch and mm sides.
        /// </summary>
        public string Version ="VER 6.00";
        //
        public ClsFlowFigList InList = new ClsFlowFigList();
        /// <summary>
        /// The two lists are independent and neither follows changes to the other, so after loading
        /// one side call the matching Cvt method before reading the other.
        /// </summary>
        public ClsFlowFigList MmList = new ClsFlowFigList();

        /// <summary>
        /// 単位系変換(inch=>mm)
        /// </summary>
        public void CvtInchMm()
        {
            // Cleared first so that repeated conversions replace MmList instead of appending to
            // it; InList itself is left as it is.
            MmList.Clear();
            foreach (ClsFlowFig data in InList)
            {
                // Each record becomes a new ClsFlowFig with pa and pb multiplied by 25.4, so 2
                // inches becomes 50.8 mm.
                ClsFlowFig c = data.CvtInchMm();
                MmList.Add(c);
            }

        }
        //'-------------------------------------------------------------------------
        /// <summary>
        /// 単位系変換(mm=>inch)
        /// </summary>
        public void CvtMmInch()
        {

            // Mirror of CvtInchMm: InList is discarded and rebuilt from MmList, with coordinates
            // divided by 25.4.
            InList.Clear();
            foreach (ClsFlowFig data in MmList)
            {
                ClsFlowFig c = data.CvtMmInch();
                InList.Add(c);
            }
        }
        //'-------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(inch)を文字列で取得
        /// </summary>
        /// <returns></returns>
        public ArrayList GetInchList()
        {
            ArrayList strList = new ArrayList();


            // DataCount must run first so cta and ctb match the current InList. For example, 6
            // records with 2 where ca is 1 give cta 3 and ctb 2, and an empty list gives cta -1.
            InList.DataCount();
            // Any two old trailing counts are dropped from the stored header and the new ones are
            // appended, so "X 3 2" with cta 4 and ctb 1 becomes "X 4 1".
            strList.Add(HeaderWithoutCounts(Header) + InList.cta.ToString() + " " + InList.ctb.ToString());
            strList.Add(Version);
            foreach (ClsFlowFig data in InList)
            {
                string str = data.toString();
                strList.Add(str);
            }
            return strList;
        }
        //'-------------------------------------------------------------------------
        /// <summary>
        /// Returns the header text without two trailing count values, if it has them.
        /// </summary>
        private static string HeaderWithoutCounts(string h)
        {
            // Trailing blanks are trimmed so that the last token is the final count and not an
            // empty string.
            string t = h.TrimEnd();
            for (int k = 0; k < 2; k++)
            {
                int p = t.LastIndexOf(' ');
                int n;
                // Both of the last two space-separated tokens must parse as integers. If either
                // does not, the untouched original, trailing blanks included, is returned and the
                // new counts are appended after it; "ABC 7" stays "ABC 7".
                if (p < 0 || !int.TryParse(t.Substring(p + 1), out n)) return h;
                t = t.Substring(0, p);
            }
            // One separating blank is added back so the counts can be appended directly: "ABC 12
            // 3" becomes "ABC ".
            return t + " ";
        }
        //'-------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(Mm)を文字列で取得
        /// </summary>
        /// <returns></returns>
        public ArrayList GetMmList()
        {
            ArrayList strList = new ArrayList();


            // Unlike GetInchList, the header is written exactly as stored, with no recount of the
            // records.
            strList.Add(Header);
            strList.Add(Version);
            foreach (ClsFlowFig data in MmList)
            {
                string str = data.toString();
                strList.Add(str);
            }
            return strList;
        }
        //'-------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(inch)をファイルから設定
        /// </summary>
        /// <param name="strFlnm"></param>
        public void SetInchData(string strFlnm)
        {
            ArrayList wList;
            int i1 = 0;

            // Index 0 of the returned lines is the header, index 1 the version, and every later
            // line is one record.
            wList = ClsSystem.GetStringData(0, strFlnm);
            i1 = 0;
            InList.Clear();
            foreach (string s1 in wList)
            {
                // Header and Version change only when the source has that many lines, so an empty
                // source clears InList but keeps both.
                if (i1 == 0) Header = s1;
                if (i1 == 1) Version = s1;
                if (i1 > 1)
                {
                    ClsFlowFig tout = new ClsFlowFig();
                    // Each record line needs exactly seven comma-separated fields, or at least ten
                    // with pb, as ClsFlowFig.Set reads them.
                    tout.Set(s1);
                    InList.Add(tout);
                }
                i1 += 1;
            }

        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(inch)を文字列データから設定
        /// </summary>
        /// <param name="dList"></param>
        public void SetInchData(ArrayList dList)
        {
            int i1 = 0;

            i1 = 0;
            InList.Clear();
            // Same layout as the file overload. The first two entries are the header and version,
            // and every entry must be a string.
            foreach (string s1 in dList)
            {
                if (i1 == 0) Header = s1;
                if (i1 == 1) Version = s1;
                if (i1 > 1)
                {
                    ClsFlowFig tout = new ClsFlowFig();
                    tout.Set(s1);
                    InList.Add(tout);
                }
                i1 += 1;
            }

        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(inch)を文字列データから設定(Ver.B用)
        /// </summary>
        /// <param name="dList"></param>
        public void SetInchDataB(ArrayList dList)
        {
            // B variant: the input holds records only, so every entry is parsed and Header and
            // Version stay unchanged.
            InList.Clear();
            foreach (string s1 in dList)
            {
                ClsFlowFig tout = new ClsFlowFig();
                tout.Set(s1);
                InList.Add(tout);
            }
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(mm)をファイルから設定
        /// </summary>
        /// <param name="strFlnm"></param>
        public void SetMmData(string strFlnm)
        {
            ArrayList wList = null;
            int i1 = 0;

            // Read the same way as SetInchData, but records go to MmList. InList is not touched
            // and keeps its old content until CvtMmInch runs.
            wList = ClsSystem.GetStringData(0, strFlnm);
            i1 = 0;
            MmList.Clear();
            foreach (string s1 in wList)
            {
                if (i1 == 0) Header = s1;
                if (i1 == 1) Version = s1;
                if (i1 > 1)
                {
                    ClsFlowFig tout = new ClsFlowFig();
                    tout.Set(s1);
                    MmList.Add(tout);
                }
                i1 += 1;
            }

        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(mm)を文字列データから設定
        /// </summary>
        /// <param name="dList"></param>
        public void SetMmData(ArrayList dList)
        {
            int i1 = 0;

            i1 = 0;
            // The first two entries overwrite Header and Version, which the inch side also uses.
            MmList.Clear();
            foreach (string s1 in dList)
            {
                if (i1 == 0) Header = s1;
                if (i1 == 1) Version = s1;
                if (i1 > 1)
                {
                    ClsFlowFig tout = new ClsFlowFig();
                    tout.Set(s1);
                    MmList.Add(tout);
                }
                i1 += 1;
            }

        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータ(mm)を文字列データから設定(VerB用)
        /// </summary>
        /// <param name="dList"></param>
        public void SetMmDataB(ArrayList dList)
        {
            // Records only, as in SetInchDataB; Header and Version are kept.
            MmList.Clear();
            foreach (string s1 in dList)
            {
                ClsFlowFig tout = new ClsFlowFig();
                tout.Set(s1);
                MmList.Add(tout);
            }
        }
    }
}
