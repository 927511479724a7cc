/*
 * Maps HFP header code numbers to their header names. The constructor calls Init, which registers
 * the ST and ED codes in alHfp, and GetNcHfpHead searches that list. ED12 and the G, CA to CC, SB
 * and NCP codes are defined but never registered, so looking any of them up returns a
 * default-constructed header.
 */
using System.Collections;
using TalvaTia.SYS;

namespace TalvaTia.NC
{
    /// <summary>
    /// NCヘッダーの整理
    /// 
    /// </summary>
    public class ClsNcHeadList
    {
        /// <summary>
        /// A lookup table of header codes and their names, filled by Init from the constructor.
        /// </summary>
        public ArrayList alHfp = new ArrayList();

        /// <summary>
        /// ST codes lie in 10-61, ED codes in 110-121 and the G codes in 0-8, so each number in the
        /// table names one header.
        /// </summary>
        public const int HFP_ST10 = 10;
        public const int HFP_ST11 = 11;
        public const int HFP_ST20 = 20;
        public const int HFP_ST21 = 21;
        public const int HFP_ST30 = 30;
        public const int HFP_ST31 = 31;
        public const int HFP_ST40 = 40;
        public const int HFP_ST41 = 41;
        public const int HFP_ST50 = 50;
        public const int HFP_ST51 = 51;
        public const int HFP_ST60 = 60;
        public const int HFP_ST61 = 61;

        public const int HFP_ED10 = 110;
        public const int HFP_ED11 = 111;
        public const int HFP_ED12 = 112;
        public const int HFP_ED20 = 120;
        public const int HFP_ED21 = 121;

        public const int HFP_G00 = 0;
        public const int HFP_G01 = 1;
        public const int HFP_G02 = 2;
        public const int HFP_G03 = 3;
        public const int HFP_G04 = 4;
        public const int HFP_G92 = 5;
        public const int HFP_G54 = 6;
        public const int HFP_G55 = 7;
        public const int HFP_G56 = 8;

        public const int HFP_CA = 201;
        public const int HFP_CB = 202;
        public const int HFP_CC = 203;

        public const int HFP_SB10 = 310;
        public const int HFP_SB11 = 311;
        public const int HFP_SB12 = 312;
        public const int HFP_SB13 = 313;
        public const int HFP_SB14 = 314;
        public const int HFP_SB15 = 315;

        public const int HFP_NCP = 500;
        public const int HFP_NCP2 = 501;
        public const int HFP_NCTp = 510;

        private void Init()
        {
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST10, "ST10"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST11, "ST11"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST20, "ST20"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST21, "ST21"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST30, "ST30"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST31, "ST31"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST40, "ST40"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST41, "ST41"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST50, "ST50"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST51, "ST51"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST60, "ST60"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ST61, "ST61"));

            this.alHfp.Add(new ClsNcHfpHeader(HFP_ED10, "ED10"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ED11, "ED11"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ED20, "ED20"));
            this.alHfp.Add(new ClsNcHfpHeader(HFP_ED21, "ED21"));


        }

        /// <summary>
        /// Returns a new ClsNcHfpHeader filled from the first entry whose number matches, so
        /// changing the result leaves the table unchanged. When nothing matches, the
        /// default-constructed hh comes back.
        /// </summary>
        public ClsNcHfpHeader GetNcHfpHead(int no)
        {
            ClsNcHfpHeader hh = new ClsNcHfpHeader();
            for (int ii = 0; ii < alHfp.Count; ii++)
            {
                ClsNcHfpHeader wk = new ClsNcHfpHeader();
                wk = (ClsNcHfpHeader)alHfp[ii];
                if (no == wk.no)
                {
                    hh.Set( wk.no, wk.NcHead );
                    break;
                }
            }
            return hh;
        }

        public ClsNcHeadList()
        {
            Init();
        }

    }
}
