/*
 * Wraps the shared settings reader with static path helpers. The config file and XML files resolve
 * under AppDataPath, which defaults to the executable's folder and can be reassigned; ConfigPath
 * and GetXmlPath then follow the new folder.
 */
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
        /// 設定ファイルの置き場所（実行ファイルのフォルダ。読んだ設定ファイルのフォルダになる）
        /// </summary>
        public static string AppDataPath { get; set; } = Application.StartupPath;

        /// <summary>
        /// 設定ファイル名
        /// </summary>
        public static string ConfigPath
        {
            get { return Path.Combine(AppDataPath, "Sp.config"); }
        }

        /// <summary>
        /// XMLファイル名
        /// </summary>
        public static string GetXmlPath(string FileName)
        {
            // Example: "Syokuin" becomes AppDataPath\Syokuin.xml.
            return Path.Combine(AppDataPath, FileName + ".xml");
        }
    }

    /// <summary>
    /// DBのパス。値は001のConverter.Ini.StaticDBが持つ
    /// </summary>
    public class StaticDB : Converter.Ini.StaticDB
    {
    }
}
