namespace StudentEldeniaToDotNetConvert.Ini
{
    /// <summary>
    /// 変換先DBのパス。001 の StaticDB に置くので、009 の ClsTblReCal / ClsKihonDB も同じ DB を読む。
    /// </summary>
    public class ClsStaticDB
    {
        public static string StaticDB
        {
            get { return global::Converter.Ini.StaticDB.DBPathName; }
            set { global::Converter.Ini.StaticDB.DBPathName = value; }
        }

        public static string StaticKihonDB
        {
            get { return global::Converter.Ini.StaticDB.KihonDBPathName; }
            set { global::Converter.Ini.StaticDB.KihonDBPathName = value; }
        }
    }
}
