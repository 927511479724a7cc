/*
 * Finds files matching a name pattern in a folder and all its subfolders, after ending the folder
 * path with a backslash.
 */
namespace NorriTra.File
{
    public class ClsFileSearch
    {
        public static string[] FileSearch(string path, string flnm)
        {
            string backslashPath = path;
            backslashPath = ClsFileWrite.MakeBackSlash(backslashPath);

            return System.IO.Directory.GetFiles(backslashPath, flnm, System.IO.SearchOption.AllDirectories);
        }
    }
}
