/*
 * Passes the table and field names straight to PrjStudent.Csv.csv_read and adds nothing of its
 * own.
 */
using System.Data;

namespace PrjStaff2.Csv
{
    /// <summary>
    /// CSV取込み画面（009のPrjStudent.Csv.csv_readを使う）
    /// </summary>
    public class csv_read : PrjStudent.Csv.csv_read
    {
        public csv_read(DataTable dt = null, params string[] field_names) : base(dt, field_names)
        {
        }
    }
}
