using System.Windows.Forms;

namespace StudentEldeniaToDotNetConvert.Cls
{
    /// <summary>
    /// 変換パラメータクラス
    /// </summary>
    public class ClsParameter
    {
        public string CsvPathAndFileName { get; set; }

        public string TableName { get; set; }

        public string TableNameAlias { get; set; }

        public Form ParentForm { get; set; }

        public int Index { get; set; }
    }
}
