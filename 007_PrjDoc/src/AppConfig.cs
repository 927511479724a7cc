/*
 * Holds app-wide static settings and builds file paths in the common application data folder,
 * adding any first command-line argument to the file names so that each argument value gets its
 * own files.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace PrjDoc
{
    class AppConfig
    {
        public static bool EnterKeyFlag = false;
        static public string SchoolName;
        static public string schoolno;        //登錄代號
        static public string AppDataPath
        {
            get
            {
                return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) + @"\PrjDoc";
            }
        }
        static public string ConfigPath { 
            get {
                // Index 0 is the program itself, so a length of 1 means no arguments; argument "2"
                // gives Sp2.config.
                string[] aryPa = Environment.GetCommandLineArgs();
                if (aryPa.Length == 1)
                    return Path.Combine(AppDataPath, "Sp.config");
                else
                    return Path.Combine(AppDataPath, "Sp" + aryPa[1] + ".config");
            } 
        }

        /// <summary>
        /// FileName "Doc" with argument "2" gives Doc2.xml.
        /// </summary>
        public static string GetXmlPath(string FileName)
        {
            string[] aryPa = Environment.GetCommandLineArgs();
            if (aryPa.Length == 1)
                return Path.Combine(AppDataPath, FileName + ".xml");
            else
                return Path.Combine(AppDataPath, FileName + aryPa[1] + ".xml");
        }
    }
}
