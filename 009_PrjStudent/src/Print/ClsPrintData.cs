/*
 * Carries the values a print run needs from the calling screen to the report classes, which read
 * selected properties in CreateGlobalScopeAdd. The class has no behavior of its own. Date strings
 * such as HakkoYMD, SiyoYMD and SotugyoYMD are kept as text and parsed by those classes with the
 * yyyy/MM/dd pattern. The Prt flags decide whether a report adds the real value or null under the
 * same key.
 */
using System;

namespace PrjStudent.Print
{
    /// <summary>
    /// 印刷用のデータDTO
    /// </summary>
    public class ClsPrintData
    {
        public string StudentCD { get; set; }

        public string Gakka { get; set; }

        public string Gakunen { get; set; }

        public string Name { get; set; }

        public string Birthday { get; set; }

        public string Kumi { get; set; }

        public string Katei { get; set; }

        /// <summary>
        /// Unlike the string date fields, Nendo is already a DateTime, and reports put it into the
        /// scope as Nen without any parsing.
        /// </summary>
        public DateTime Nendo { get; set; }

        public long Ninzu { get; set; }

        public string Tannin { get; set; }

        public string Fukutannin { get; set; }

        public string ChikuName { get; set; }

        public long ReportNo { get; set; }

        public long ReportSubNo { get; set; }

        /// <summary>
        /// Report classes call Trim on this value with no null check, so it must be non-null when
        /// those reports run. A blank value makes them store null instead.
        /// </summary>
        public string HakkoNo { get; set; }

        public string SiyoYMD { get; set; }

        public string HakkoYMD { get; set; }

        public bool PrtHakko { get; set; }

        public bool PrtSiyo { get; set; }

        public bool PrtHakkoYMD { get; set; }

        public bool Prtkoucyo { get; set; }

        public string GengoDay { get; set; }

        public string SotugyoYMD { get; set; }

        public string TeisyutuYMD { get; set; }

        public string Teisyutu { get; set; }

        public string SotugyoKaisu { get; set; }

        public bool PrnGakunenTsu { get; set; }

        public bool GakunenKanri { get; set; }

        public bool ClassSepa { get; set; }

        public string G_name { get; set; }

        public string G_jyuusyo { get; set; }

        public string G_daihyo { get; set; }

        public string G_Tel { get; set; }

        /// <summary>
        /// Held as a long, so it reaches the report scope as a numeric value.
        /// </summary>
        public long G_BarCD { get; set; }

        public string G_Postno { get; set; }

        public string G_schoolname { get; set; }

        public string G_address { get; set; }

        public string G_headmasterName { get; set; }

        public string G_course { get; set; }

        public string G_gakka { get; set; }

        public string G_citizenship { get; set; }

        public long G_Kubun { get; set; }

        public long G_Print { get; set; }

        public string G_Sotugyokou { get; set; }

        public long DbChkFlg { get; set; }

        public int IsParentNamePrint { get; set; } = 0;//保護者名印刷フラグ

    }
}
