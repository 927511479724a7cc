/*
 * Loads and saves a ClsXmlSettings object as XML at AppConfig.ConfigPath using XmlSerializer.
 * ReadFromXml deserializes the existing file. When the file is missing, it creates the app data
 * folder if needed and writes a settings file whose four values are all null. WriteToXml
 * overwrites the file with the given object and needs its folder to exist already, since
 * XmlWriter.Create does not create directories.
 */
using System.Linq;
using System.Xml.Serialization;
using System.Xml;
using System.IO;
using PrjDoc.DBIni;
using PrjDoc.Common;

namespace PrjDoc.DBIni
{
    static class ClsXmlReadWrite
    {
        private static string AppDataPath = AppConfig.AppDataPath;

        /// <summary>
        /// Load the settings from the XML file, creating the file if it does not exist
        /// </summary>
        /// <returns>Settings object deserialized from XML</returns>
        public static ClsXmlSettings ReadFromXml()
        {
            ClsXmlSettings a;

            if (File.Exists(AppConfig.ConfigPath))
            {

                using (XmlReader reader = XmlReader.Create(AppConfig.ConfigPath))
                {
                    XmlSerializer readSerializer = new XmlSerializer(typeof(ClsXmlSettings));
                    // Malformed XML makes Deserialize throw; the as-cast gives null rather than
                    // throwing if the result is not a ClsXmlSettings.
                    a = readSerializer.Deserialize(reader) as ClsXmlSettings;
                }
            }

            else
            {

                // Access control is applied only when the folder is newly created here, not to a
                // folder that already existed.
                if (!Directory.Exists(AppDataPath))
                {
                    Directory.CreateDirectory(AppDataPath);
                    ClsCommon.SetAccessControl(AppDataPath);
                }


                using (XmlWriter wl = XmlWriter.Create(AppConfig.ConfigPath))
                {
                    XmlSerializer writeSerializer = new XmlSerializer(typeof(ClsXmlSettings));
                    // XmlSerializer omits null string properties, so the new file holds just the
                    // root element; the returned object matches what a later read of it yields.
                    writeSerializer.Serialize(wl, new ClsXmlSettings()
                    { xmlDBPath = null, xmlDBName = null ,xmlKihonDBPath = null, xmlKihonDBName = null});

                    //ファイル作成時にはnullで作る
                    a = new ClsXmlSettings()
                    { xmlDBPath = null, xmlDBName = null,xmlKihonDBPath = null, xmlKihonDBName = null };
                }
            }

            return a;
        }

        /// <summary>
        /// Write the settings object to the XML file serialized
        /// </summary>
        /// <param name="settings">Settings object to be serialized</param>
        public static void WriteToXml(ClsXmlSettings settings)
        {
            using (XmlWriter writer = XmlWriter.Create(AppConfig.ConfigPath))
            {
                XmlSerializer writeSerializer = new XmlSerializer(settings.GetType());
                writeSerializer.Serialize(writer, settings);
            }
        }
    }
}
