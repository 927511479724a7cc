/*
 * Builds an image map that gives every row index of a table the same seal image, read from a Pic
 * folder beside the database file; when that file is absent the map stays empty.
 */
using System.Data;
using System.Drawing;
using System.IO;
using jp.co.systembase.report.renderer;

namespace PrjStudent.Print
{
    /// <summary>
    /// 校印の画像：DB と同じフォルダの Pic\Kouin.jpg を、帳票の各行（行番号がキー）に割り当てる。
    /// 画像が無ければ空のマップを返す。
    /// </summary>
    public class ClsImageMap
    {
        public ImageMap GetKouinImageMap(DataTable table)
        {
            ImageMap map = new ImageMap();
            string filePath = Path.GetDirectoryName(Ini.StaticDB.DBPathName) + "\\Pic\\Kouin.jpg";
            if (File.Exists(filePath))
            {
                Image image = new Bitmap(filePath);
                for (int i = 0; i < table.Rows.Count; i++)
                {
                    // Keys run from 0 to Rows.Count - 1, and one Bitmap instance is shared by all
                    // of them.
                    map.Add(i, image);
                }
            }
            return map;
        }
    }
}
