/*
 * Holds name-to-file pairs taken from "name,file" strings and looks them up by name. Names are
 * matched with string.Equals, which is case-sensitive, and each lookup stops at the first matching
 * entry.
 */
using System;
using System.Collections;
using TalvaTia.SYS;

namespace TalvaTia.ClsListView
{
    public class ClsPict
    {
        public string strName = "";
        public string strFlnm = "";
        public void Set(string strA, string strPict)
        {
            strName = strA;
            strFlnm = strPict;
        }
        public void Set(string str)
        {
            string[] div = str.Split(',');
            strName = div[0];
            strFlnm = div[1];
        }
    }
    public class ClsPictList : ArrayList 
    {
        public void Init()
        {
            this.Clear();
        }
        public void CreateList(System.Collections.ArrayList pList)
        {
            foreach (string str in pList)
            {
                ClsPict Obj = new ClsPict();
                string[] div = str.Split(',');
                // Strings with fewer than two comma fields throw IndexOutOfRangeException; extra
                // fields are ignored.
                Obj.Set(div[0], div[1]);
                Add(Obj);
            }
        }

        public void Load(string strFlnm)
        {
            // The loaded pairs are added after the current entries rather than replacing them.
            ArrayList strList = ClsSystem.GetStringData(0, strFlnm);
            foreach (string strD in strList)
            {
                ClsPict Obj = new ClsPict();
                Obj.Set(strD);
                Add(Obj);
            }
        }

        public ClsPict GetData(string str)
        {
            foreach (ClsPict Obj in this)
            {
                if (Obj.strName.Equals(str))
                {
                    return Obj;
                }
            }
            // No match gives null rather than an empty object; GetFlnm does the same.
            return null;
        }

        public string GetFlnm(string str)
        {
            foreach (ClsPict Obj in this)
            {
                if (Obj.strName.Equals(str))
                {
                    return Obj.strFlnm;
                }
            }
            return null;
        }

        public int GetNo(string str)
        {
            int ii = 0;
            foreach (ClsPict Obj in this)
            {
                if (Obj.strName.Equals(str))
                {
                    return ii;
                }
                ii++;
            }
            // Gives the 0-based position of the first match, or -1 when none matches.
            return -1;
        }

        public void Delete(string str)
        {
            foreach (ClsPict Obj in this)
            {
                if (Obj.strName.Equals(str))
                {
                    Remove(Obj);
                    // Returning at once stops the foreach from advancing over the changed list,
                    // which the ArrayList enumerator would reject with InvalidOperationException;
                    // so only the first match is removed.
                    return;
                }
            }
        }
    }
}
