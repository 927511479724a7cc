/*
 * Holds the lines of the settings file DataPath.SET, which is read from and written to a given
 * folder, and uses the first line as the data path.
 */
using System.Collections;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.ClsFile;

namespace TalvaTia.DB
{
    public class ClsDataFlnm
    {
        public string strFlnm = "DataPath.SET";
        public ArrayList dList = new ArrayList();

        public string GetDataPath()
        {
            string wPath = "";
            // Returns an empty string when the list has no lines; otherwise the first line.
            if (dList.Count > 0)
            {
                wPath = (string)dList[0];
            }
            return wPath;
        }

        /// <summary>
        /// dList is cleared first, so passing in the list returned by GetData() empties it, because
        /// it is the same list.
        /// </summary>
        public void Set(ArrayList strList)
        {
            dList.Clear();
            foreach (string Str in strList)
            {
                dList.Add(Str);
            }
        }

        /// <summary>
        /// Returns the live list, so a caller's edits change what Save writes.
        /// </summary>
        public ArrayList GetData()
        {
            return dList;
        }

        /// <summary>
        /// Out-of-range indexes, negatives included, give an empty string instead of throwing.
        /// </summary>
        public string GetData(int no)
        {
            string rStr = "";
            int nn = dList.Count;
            if (0 <= no && no < nn)
            {
                rStr = (string)dList[no];
            }
            return rStr;
        }

        public void Load(string strPath)
        {
            string wPath = ClsFlnmData.MakeFlnm(strPath, strFlnm);
            dList = ClsSystem.GetStringData( 0, wPath);
        }

        public void Save(string strPath)
        {
            string wPath = ClsFlnmData.MakeFlnm(strPath, strFlnm);
            ClsSystem.PutStringData(wPath, dList);
        }

    }
}
