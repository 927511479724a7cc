using System.IO;
using System.Windows.Forms;

namespace PrjStaff2.Ini
{
    /// <summary>
    /// 設定ファイル（Sp.config）の読込み。読込みは001のConverter.Ini.ClsIniが行う
    /// </summary>
    public class ClsIni : Converter.Ini.ClsIni
    {
        public ClsIni(string _fileName) : base(_fileName)
        {
        }

        /// <summary>
        /// 設定ファイルの置き場所（実行ファイルのフォルダ）
        /// </summary>
        public static string AppDataPath
        {
            get { return Application.StartupPath; }
        }

        /// <summary>
        /// 設定ファイル名。起動引数があれば Sp[引数].config
        /// </summary>
        public static string ConfigPath
        {
            get { return Path.Combine(AppDataPath, "Sp" + Suffix() + ".config"); }
        }

        /// <summary>
        /// XMLファイル名。起動引数があれば FileName[引数].xml
        /// </summary>
        public static string GetXmlPath(string FileName)
        {
            return Path.Combine(AppDataPath, FileName + Suffix() + ".xml");
        }

        private static string Suffix()
        {
            string[] aryPa = System.Environment.GetCommandLineArgs();
            return aryPa.Length == 1 ? "" : aryPa[1];
        }
    }

    /// <summary>
    /// DBのパス。値は001のConverter.Ini.StaticDBが持つ
    /// </summary>
    public class StaticDB : Converter.Ini.StaticDB
    {
    }
}
