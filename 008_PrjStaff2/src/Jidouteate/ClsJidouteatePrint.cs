/*
 * Supplies the empty, typed column layout that each report type expects, so report data can be
 * filled into columns with fixed names and types. Get_Report_Tablelayout picks a column set by
 * ReportName, builds fresh DataColumn objects for it and adds them to a new DataTable. Report
 * names outside the handled cases give null instead of a table. The returned table has columns but
 * no rows.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.Windows.Forms;
using PrjStaff2.DB;

namespace PrjStaff2.Jidouteate
{
    /// <summary>
    /// Holds no state; each call returns a new table that shares nothing with tables returned
    /// earlier.
    /// </summary>
    static class ClsJidouteatePrint
    {

        /// <summary>
        /// 帳票タイプに合わせて、返却するDataTableレイアウトを調整
        /// </summary>
        /// 
        /// <param name="reportName"></param>
        public static DataTable Get_Report_Tablelayout(ReportName reportName)
        {
            //返却用DataTable
            DataTable dataTable = new DataTable();

            //オプション項目
            DataColumn[] dataColumns =null;

            // dataColumns is left null only in the default branch, and that branch also sets
            // dataTable to null, so AddRange below never receives a null array.
            switch (reportName)
            {
                // Staff-level fields only. BirthdayYMDCast is typed DateTime while the postal code
                // and phone are strings, so codes with leading zeros keep their exact text.
                case ReportName.受給台帳表_職員:

                    // A DataColumn rejects a value that cannot be converted to its DataType with
                    // an ArgumentException. Date and Int32 columns in these layouts therefore only
                    // take values that convert to a date or number, or DBNull.
                    dataColumns = new DataColumn[]
                    {
                        new DataColumn() { ColumnName = "SyokuinNo", DataType = typeof(String) },  //証券番号

                        new DataColumn() { ColumnName = "SyokuinName", DataType = typeof(String) }, //職員名

                        new DataColumn() { ColumnName = "SyokuinKana", DataType = typeof(String) }, //職員名カナ

                        new DataColumn() { ColumnName = "BirthdayYMDCast", DataType = typeof(DateTime) }, //生年月日

                        new DataColumn() { ColumnName = "PostCD", DataType = typeof(String) }, //郵便番号

                        new DataColumn() { ColumnName = "Address", DataType = typeof(String) }, //住所

                        new DataColumn() { ColumnName = "Tel", DataType = typeof(String) },  //電話
                    };


                    break;

                // Child-level fields. SyokuinNo is the one column this layout has in common with
                // 受給台帳表_職員.
                case ReportName.受給台帳表_児童:

                    // Jido_Pcount is Int32, so amounts placed in it must be whole numbers.
                    dataColumns = new DataColumn[]
                    {
                        new DataColumn() { ColumnName = "SyokuinNo", DataType = typeof(String) },  //証券番号

                        new DataColumn() { ColumnName = "Jido_Name", DataType = typeof(String) }, //児童名

                        new DataColumn() { ColumnName = "Zokugara", DataType = typeof(String) }, //続柄

                        new DataColumn() { ColumnName = "Jido_BirthdayCast", DataType = typeof(DateTime) }, //生年月日

                        new DataColumn() { ColumnName = "Jido_Pcount", DataType = typeof(Int32) }, //単価
                    };


                    break;

                // This layout has the single column SyokuinNo; a table returned for it holds
                // nothing else unless the caller adds columns.
                case ReportName.受給台帳_裏:

                    dataColumns = new DataColumn[]
                    {
                        new DataColumn() { ColumnName = "SyokuinNo", DataType = typeof(String) },  //証券番号
                    };


                    break;

                // This is the widest layout. The month columns run Month02 through Month12 and
                // then Month01, February to January, in that column order. The three payment
                // amounts SikyuM06, SikyuM10 and SikyuM02 have matching date columns M06Ymd,
                // M10Ymd and M02Ymd. Code that reads columns by position depends on this order;
                // lookups by name do not.
                case ReportName.計算書:

                    // No and ZokugaraCD are strings rather than numbers, so codes keep any leading
                    // zeros. Birthday and BirthdayCast are both DateTime columns.
                    dataColumns = new DataColumn[]
                    {
                        new DataColumn() { ColumnName = "NendoWa", DataType = typeof(Int32) }, //年度(和暦)
                        new DataColumn() { ColumnName = "Nendo", DataType = typeof(Int32) }, //年度
                        new DataColumn() { ColumnName = "SyokuinNo", DataType = typeof(String) }, //証券番号
                        new DataColumn() { ColumnName = "SyokuinName", DataType = typeof(String) }, //職員氏名
                        new DataColumn() { ColumnName = "SyokunenKubun", DataType = typeof(Int32) }, //職年区分
                        new DataColumn() { ColumnName = "No", DataType = typeof(String) }, //被扶養者Noh
                        new DataColumn() { ColumnName = "HifuyousyaName", DataType = typeof(String) }, //児童名
                        new DataColumn() { ColumnName = "Birthday", DataType = typeof(DateTime) }, //生年月日
                        new DataColumn() { ColumnName = "ZokugaraCD", DataType = typeof(String) }, //続柄CD
                        new DataColumn() { ColumnName = "Zokugara", DataType = typeof(String) },//続柄
                        new DataColumn() { ColumnName = "Nenrei", DataType = typeof(Int32) }, //年齢階層
                        new DataColumn() { ColumnName = "NenreiInfo", DataType = typeof(Int32) }, //年齢判定対象
                        new DataColumn() { ColumnName = "Etc", DataType = typeof(String) },//備考
                        new DataColumn() { ColumnName = "FuyouTeateUM", DataType = typeof(String) },//教育課程別単価○×
                        new DataColumn() { ColumnName = "TokureiKyufuUM", DataType = typeof(String) },//特例給付所得確認○×
                        new DataColumn() { ColumnName = "Month02", DataType = typeof(Int32) }, //2月
                        new DataColumn() { ColumnName = "Month03", DataType = typeof(Int32) }, //3月
                        new DataColumn() { ColumnName = "Month04", DataType = typeof(Int32) }, //4月
                        new DataColumn() { ColumnName = "Month05", DataType = typeof(Int32) }, //5月
                        new DataColumn() { ColumnName = "Month06", DataType = typeof(Int32) }, //6月
                        new DataColumn() { ColumnName = "Month07", DataType = typeof(Int32) }, //7月
                        new DataColumn() { ColumnName = "Month08", DataType = typeof(Int32) }, //8月
                        new DataColumn() { ColumnName = "Month09", DataType = typeof(Int32) }, //9月
                        new DataColumn() { ColumnName = "Month10", DataType = typeof(Int32) }, //10月
                        new DataColumn() { ColumnName = "Month11", DataType = typeof(Int32) }, //11月
                        new DataColumn() { ColumnName = "Month12", DataType = typeof(Int32) }, //12月
                        new DataColumn() { ColumnName = "Month01", DataType = typeof(Int32) }, //1月
                        new DataColumn() { ColumnName = "SikyuM06", DataType = typeof(Int32) }, //6月交付
                        new DataColumn() { ColumnName = "SikyuM10", DataType = typeof(Int32) }, //10月交付
                        new DataColumn() { ColumnName = "SikyuM02", DataType = typeof(Int32) }, //2月交付
                        new DataColumn() { ColumnName = "SikyuYear", DataType = typeof(Int32) }, //職年交付
                        new DataColumn() { ColumnName = "Ninsu", DataType = typeof(Int32) }, //交付金人数
                        new DataColumn() { ColumnName = "M06Ymd", DataType = typeof(DateTime) }, //交付月(6月）
                        new DataColumn() { ColumnName = "M10Ymd", DataType = typeof(DateTime) }, //交付月(10月）
                        new DataColumn() { ColumnName = "M02Ymd", DataType = typeof(DateTime) }, //交付月(2月）
                        new DataColumn() { ColumnName = "BirthdayCast", DataType = typeof(DateTime) }, //生年月日
                        new DataColumn() { ColumnName = "JidosuSum", DataType = typeof(Int32) }, //児童数計
                        new DataColumn() { ColumnName = "SikyuSum", DataType = typeof(Int32) }, //交付金額計
                    };

                    break;

                // Both report names fall through to one layout, so the regular and 臨時 versions
                // produce identical column sets.
                case ReportName.内訳書:
                case ReportName.内訳書_臨時:
                    // Only Month01 to Month04 are present, with a single SikyuM amount instead of
                    // the three per-payment columns that 計算書 has.
                    dataColumns = new DataColumn[]
                    {
                        new DataColumn() { ColumnName = "SyokuinNo", DataType = typeof(String) }, //証券番号
                        new DataColumn() { ColumnName = "SyokuinName", DataType = typeof(String) }, //職員氏名
                        new DataColumn() { ColumnName = "HifuyousyaName", DataType = typeof(String) }, //児童名
                        new DataColumn() { ColumnName = "Etc", DataType = typeof(String) },//備考
                        new DataColumn() { ColumnName = "Month01", DataType = typeof(Int32) }, //1月
                        new DataColumn() { ColumnName = "Month02", DataType = typeof(Int32) }, //2月
                        new DataColumn() { ColumnName = "Month03", DataType = typeof(Int32) }, //3月
                        new DataColumn() { ColumnName = "Month04", DataType = typeof(Int32) }, //4月
                        new DataColumn() { ColumnName = "SikyuM", DataType = typeof(Int32) }, //交付(金額)
                        new DataColumn() { ColumnName = "BirthdayCast", DataType = typeof(DateTime) }, //生年月日
                        new DataColumn() { ColumnName = "SikyuSum", DataType = typeof(Int32) }, //交付金額計
                    };
                    break;

                // As with the 内訳書 pair, both names share one layout.
                case ReportName.支払通知書:
                case ReportName.支払通知書_臨時:
                    // The layout carries the three payment amounts by month plus BunsyoNo, which
                    // is a String so any document number keeps its exact text.
                    dataColumns = new DataColumn[]
                    {
                        new DataColumn() { ColumnName = "Nendo", DataType = typeof(Int32) }, //年度
                        new DataColumn() { ColumnName = "SyokuinNo", DataType = typeof(String) }, //証券番号
                        new DataColumn() { ColumnName = "SyokuinName", DataType = typeof(String) }, //職員氏名
                        new DataColumn() { ColumnName = "SikyuM06", DataType = typeof(Int32) }, //6月交付
                        new DataColumn() { ColumnName = "SikyuM10", DataType = typeof(Int32) }, //10月交付
                        new DataColumn() { ColumnName = "SikyuM02", DataType = typeof(Int32) }, //2月交付
                        new DataColumn() { ColumnName = "BunsyoNo", DataType = typeof(String) }, //文書番号
                    };
                    break;

                // Any other ReportName value ends here, and the method returns null instead of a
                // table with no columns.
                default:

                    dataTable = null;
                    break;
            }

            // Columns are attached only after the switch. A DataColumn can belong to one table at
            // a time and AddRange throws for a column already owned by another table, so each call
            // builds its arrays anew instead of sharing them.
            if (dataTable != null)
                dataTable.Columns.AddRange(dataColumns);



            // Callers get either a table whose columns match the chosen report or null, and must
            // check for null before adding rows.
            return dataTable;
        }
    }
}
