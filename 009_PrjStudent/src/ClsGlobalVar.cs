// ClsGlobalVar.cs
namespace PrjStudent
{
    /// <summary>
    /// Static values shared by the whole program. ClsKihonDB fills the school and English fields
    /// from the kihon table, the graduation and grade values from Kanri, and _sortSqlKey from
    /// Narabikae. Until those loads run, strings are null and numbers 0.
    /// </summary>
    public class ClsGlobalVar
    {
        /// <summary>
        /// 学校情報
        /// </summary>
        public static string _schoolName;      // 学校名
        public static string _abbreviation;        // 略称名
        public static string _headmasterName;      // 校長名
        public static string _purserName;      // 事務長名
        public static string _schoolNo;            // 学校No
        public static string _course;              // 課程
        public static string _postNo;              // 郵便番号
        public static string _address;             // 住所
        public static string _tel;             // TEL
        public static string _fax;             // FAX番号
        public static string _email;       // E-Mail
        public static long _sotuMonth_Zenki;       //卒業年月日
        public static long _sotuDay_Zenki;
        /// <summary>
        /// The Kouki month and day are set to 0 when their Kanri columns are NULL.
        /// </summary>
        public static long _sotuMonth_Kouki;       //卒業年月日
        public static long _sotuDay_Kouki;
        public static long _maxGakunen;            //最高学年

        //並び替え
        public static string _sortSqlKey;
        //英語表記
        public static string _e_schoolName;
        public static string _e_address;
        public static string _e_headmasterName;
    }
}
