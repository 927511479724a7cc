/*
 * Returns the file name's extension with its dot, for example ".csv", via FileInfo.
 */
using System.IO;

namespace NorriTra.File
{
    public class ClsFlieExtension
    {
        public static string GetExtension(string strFlnm)
        {
            FileInfo fi = new FileInfo(strFlnm);
            return fi.Extension;
        }
    }
}
