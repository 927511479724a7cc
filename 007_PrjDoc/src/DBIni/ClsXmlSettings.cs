/*
 * Holds two database locations, the main one and the Kihon one, each as a folder and file name
 * that ClsXmlReadWrite persists. The getters build paths from these values and return null when
 * they are unset.
 */
using PrjDoc.DBIni;

namespace PrjDoc.DBIni
{
    public class ClsXmlSettings
    {
        public string xmlDBName { get; set; }
        public string xmlDBPath { get; set; }
        public string xmlKihonDBName { get; set; }
        public string xmlKihonDBPath { get; set; }

        public string GetDBFileName()
        {
            // Only the name is checked, so a null folder gives "\" plus the name; folder C:\Data
            // with name doc.mdb gives C:\Data\doc.mdb.
            if (xmlDBName != null)
            {
                return this.xmlDBPath + @"\" + this.xmlDBName;
            }
            return null;
        }
        public string GetDBFolderName()
        {
            if (xmlDBPath != null)
            {
                return this.xmlDBPath;
            }
            return null;
        }
        public string GetKihonDBFileName()
        {
            if (xmlKihonDBName != null)
            {
                return this.xmlKihonDBPath + @"\" + this.xmlKihonDBName;
            }
            return null;
        }
        public string GetKihonDBFolderName()
        {
            if (xmlKihonDBPath != null)
            {
                return this.xmlKihonDBPath;
            }
            return null;
        }
    }
}
