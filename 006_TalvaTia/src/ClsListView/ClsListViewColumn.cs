/*
 * Stores list view columns as name and width pairs and moves them to and from a text file, one
 * "name,width," line per column. Load goes through Set, which only adds, so call Init first to
 * replace the existing columns rather than add to them.
 */
using System;
using TalvaTia.SYS;
using System.Collections;

namespace TalvaTia.ClsListView
{
    public class ClsListViewColumn
    {
        public string strName = "";
        public int Width = 0;
       
        public void Set(string str)
        {
            // Expects at least "name,width"; the empty part after the trailing comma that Get
            // writes is ignored.
            string[] WK = str.Split(',');
            strName = WK[0];
            Width = ClsValue.StrToInt(WK[1]);
        }
        public void SetName(string str)
        {
            strName = str;
            // A column set by name alone gets the fixed width 60.
            Width = 60;
        }
        public string Get()
        {
            string strW = "";
                strW = strName + ",";
                strW = strW + Width.ToString() + ",";
             return strW;
        }
    }
    public class ClsListViewColumns : ArrayList
    {
        public void Init()
        {
            this.Clear();
        }

        public void Load(string strFlnm)
        {
            ArrayList arrayData = ClsSystem.GetStringData(0, strFlnm);
            Set(arrayData);
        }
        public void Save(string strFlnm)
        {
            ArrayList arrayData = Get();
            ClsSystem.PutStringData(strFlnm, arrayData);
        }

        public void Set(ArrayList strList)
        {
             foreach (string str in strList)
            {
                ClsListViewColumn Obj = new ClsListViewColumn();
                Obj.Set(str);
                Add(Obj);
            }
        }
        public ArrayList Get()
        {
            ArrayList ii = new ArrayList();
            foreach (ClsListViewColumn Obj in this)
            {
                ii.Add(Obj.Get());
            }
            return ii;
        }
        public ClsListViewColumn Get(int no)
        {
            // ArrayList accepts any object, so an entry at no that is not a ClsListViewColumn
            // makes this cast throw InvalidCastException.
            return (ClsListViewColumn)this[no];
        }
    }

}
