using System.Data;

namespace PrjDoc.Csv
{
    /// <summary>
    /// 009_PrjStudent's CSV import dialog, under the name this program uses.
    /// </summary>
    public class csv_read : PrjStudent.Csv.csv_read
    {
        public csv_read(DataTable dt = null, params string[] field_names) : base(dt, field_names)
        {
        }
    }
}
