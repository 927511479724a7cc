/*
 * Holds a list of strings, filled from a DAT file read through ClsSystem.GetStringData or copied
 * from an existing list, and searched by prefix. GetArray splits the first matching entry on
 * commas.
 */
using System;
using System.Windows.Forms;
using System.Collections;
using TalvaTia.SYS;

namespace PrjStudent.Lib
{
    public class ClsDataList:ArrayList
    {
        //DATファイルからデータリスト作成
        public void Load(string strFlnm)
        {
            ArrayList arr = ClsSystem.GetStringData(0, strFlnm);
            foreach (string s in arr)
            {
                Add(s);
            }
        }

        //項目配列(*.ColoumnList)からデータリスト作成
        public void Load(ArrayList coloumnsList)
        {
            foreach (string s in coloumnsList)
            {
                Add(s);
            }
        }

        //特定データの取得
        public string GetData(string str)
        {
            foreach (string s in this)
            {
                // The first entry that begins with the key wins, so a key "A" also matches "AB,1"
                // if that entry comes first; null means no entry matched.
                if (s.StartsWith(str)) { return s; }
            }
            return null;
        }

        public string[] GetArray(string str)
        {
            string strData = GetData(str);

            if (strData != null)
            {
                // The matched entry, prefix included, is split whole, so the key text ends up in
                // element 0 of the array.
                string[] sData = strData.Split(',');
                return sData;
            }
            else return null;
        }
    }
}
