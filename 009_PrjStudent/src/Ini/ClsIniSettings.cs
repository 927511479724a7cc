namespace PrjStudent.Ini
{
    /// <summary>
    /// 設定ファイルの内容（001 の Converter.Ini に卒業台帳（共有）DB の場所を加えたもの）
    /// </summary>
    [System.Xml.Serialization.XmlRoot("ClsIniSettings")]
    [System.Xml.Serialization.XmlType("PrjStudentIniSettings")]
    public class ClsIniSettings : Converter.Ini.ClsIniSettings
    {
        public string xmlSotugyouDBName { get; set; }

        public string xmlSotugyouDBPath { get; set; }

        public string GetSotugyouDataSource()
        {
            if (string.IsNullOrEmpty(xmlSotugyouDBName))
            {
                return null;
            }
            return xmlSotugyouDBPath + "\\" + xmlSotugyouDBName;
        }
    }

    /// <summary>
    /// DB の場所（生徒台帳 DB・基本 DB は Converter.Ini.StaticDB と共有）
    /// </summary>
    public class StaticDB : Converter.Ini.StaticDB
    {
        public static string DBSotugyouPathName;
    }
}
