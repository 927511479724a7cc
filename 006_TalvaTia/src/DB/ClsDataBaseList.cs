/*
 * Holds ClsDataBase entries, each parsed from one text line, and turns them back into lines for
 * saving, sorting and lookup. Load passes file lines to Set, Save and StrSort go back through
 * GetList, and GetName and ChkAdd search by Code.
 */
using System;
using System.Collections;
using TalvaTia;
using TalvaTia.SYS;

namespace TalvaTia.DB
{
    public class ClsDataBaseList : ArrayList
    {
        public void Init()
        {
            this.Clear();
        }

        /// <summary>
        /// Appends to the entries already held, and keeps a line only when ClsDataBase.Set returns
        /// true.
        /// </summary>
        public void Set(ArrayList strList)
        {
            foreach (string Str in strList)
            {
                ClsDataBase wUinf = new ClsDataBase();
                bool rCod = wUinf.Set(Str);
                if (rCod == true) this.Add(wUinf);
            }
        }

        public ArrayList GetList()
        {
            ArrayList wListA = new ArrayList();
            foreach (ClsDataBase wUinf in this)
            {
                string wStr = wUinf.GetData();
                wListA.Add(wStr);
            }
            return wListA;
        }

        public ArrayList GetNameList()
        {
            ArrayList wListA = new ArrayList();
            foreach (ClsDataBase wUinf in this)
            {
                string wStr = wUinf.Name;
                wListA.Add(wStr);
            }
            return wListA;
        }

        /// <summary>
        /// Returns whether the file already existed before the write, not whether the write worked.
        /// </summary>
        public bool Save(string strFlnm)
        {
            ArrayList wListA = GetList();
            bool rCod = System.IO.File.Exists(strFlnm);
            ClsSystem.PutStringData(strFlnm, wListA);
            return rCod;
        }

        public bool Load(string strFlnm)
        {
            ArrayList wListA = new ArrayList();
            bool rCod = System.IO.File.Exists( strFlnm);
            if (rCod == true)
            {
                wListA = ClsSystem.GetStringData(0, strFlnm);
                Set(wListA);
            }
            return rCod;
        }

        /// <summary>
        /// Sorts by each entry's full GetData text, then rebuilds; any line that Set rejects is
        /// lost in the rebuild.
        /// </summary>
        public void StrSort()
        {
            ArrayList wStrList = GetList();
            wStrList.Sort();
            Init();
            Set(wStrList);
        }

        /// <summary>
        /// Returns the first matching entry's Name, or an empty string when no entry has that Code.
        /// </summary>
        public string GetName(string str)
        {
            string rName = "";

            foreach (ClsDataBase wUinf in this)
            {
                if (wUinf.Code.Equals(str))
                {
                    rName = wUinf.Name;
                    break;
                }
            }
            return rName;
        }

        /// <summary>
        /// Adds only when strB differs from the name found. An unknown code yields an empty name,
        /// so an empty strB adds nothing. An older entry with the same code stays and still wins in
        /// GetName.
        /// </summary>
        public void ChkAdd(string strA, string strB)
        {
            string wName = GetName(strA);
            if (strB.Equals(wName) == false)
            {
                //追加
                System.Windows.Forms.DialogResult wrs;
                wrs = System.Windows.Forms.MessageBox.Show("データを登録します", "警告",
                                        System.Windows.Forms.MessageBoxButtons.OK);
                if (wrs == System.Windows.Forms.DialogResult.OK)
                {
                    ClsDataBase ws = new ClsDataBase();
                    ws.Set(strA, strB);
                    this.Add(ws);
                }
            }
        }
    }
}
