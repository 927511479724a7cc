/*
 * Holds database folder and file paths as shared, mutable static fields.
 */
namespace PrjDoc.DBIni
{
    public static class StaticDB
    {
        public static string DBFolderPath = null;
        public static string DBPathName = null;
        public static string KihonDBFolderPath;
        public static string KihonDBPathName;
    }
}
