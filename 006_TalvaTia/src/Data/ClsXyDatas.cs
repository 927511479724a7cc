/*
 * Keeps a list of ClsXYList entries and stores them in a file, one string per entry, through
 * ClsSystem's string-data read and write.
 */
using System.Collections;
using TalvaTia.SYS;

namespace TalvaTia.Data
{
    public class ClsXyDatas : ArrayList
    {
        public void Init()
        {
            this.Clear();
        }

        public void Save(string strFlnm)
        {
            ArrayList arrayList = new ArrayList();

            // The foreach cast throws if any element is not a ClsXYList.
            foreach (ClsXYList clsXyList in this)
            {
                string strData = clsXyList.Save();
                arrayList.Add(strData);
            }

            ClsSystem.PutStringData(strFlnm, arrayList);
        }

        /// <summary>
        /// Appends to the current entries without clearing them, so call Init first to avoid
        /// duplicates.
        /// </summary>
        public void Load(string strFlnm)
        {
            ArrayList arrayList = ClsSystem.GetStringData(strFlnm);

            foreach (string str in arrayList)
            {
                ClsXYList clsXyList = new ClsXYList();

                clsXyList.Set(str);

                this.Add(clsXyList);
            }
        }
    }
}
