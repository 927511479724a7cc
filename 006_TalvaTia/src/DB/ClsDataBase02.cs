/*
 * Groups a parent code and name with a ClsDataBaseList of ClsDataBase children, where each child
 * name is kept at most once. SetDB adds children, and GetData flattens the group into one comma
 * line per child with the parent columns repeated in front.
 */
using System;
using System.Collections;
using System.Windows.Forms;

using TalvaTia.ClsFile;
using TalvaTia.SYS;

namespace TalvaTia.DB {

    public class ClsDataBase02 {
        public  string  Code="";        //コード
        public  string  Name="";

        public  ClsDataBaseList dList = new ClsDataBaseList();

        public ClsDataBase02() {
         }

        public void Init() {
            Code = "";
            Name = "";
            dList.Init();
         }

        public void Set(string strA,string strB) {
            Code = strA;
            Name = strB;
         }

        //登録 名称のみ
        public void SetDB(string strA) {
            // Duplicates are detected by name only; a name already present is silently ignored.
            int    stsFnd = 0;

            foreach (ClsDataBase obj in dList) {
                if(obj.Name.Equals(strA)) {
                    stsFnd = 1;
                    break;
                }
            }
            if(stsFnd == 0) {
                int     n= dList.Count;
                ClsDataBase     obj = new ClsDataBase();
                // The child code is the parent code plus the current child count as four digits,
                // e.g. Code "K" with three children gives "K0003".
                string  s = Code + n.ToString("0000");    // 自動でつくる

                obj.Set(s,strA);
                dList.Add(obj);
            }
        }
        //登録 コードと名称
        public void SetDB(string strCode,string strName) {
            // The same name-only duplicate check applies here; a new code with an existing name is
            // not added.
            int    stsFnd = 0;

            foreach (ClsDataBase obj in dList) {
                if(obj.Name.Equals(strName)) {
                    stsFnd = 1;
                    break;
                }
            }
            if(stsFnd == 0) {
                int     n= dList.Count;
                ClsDataBase     obj = new ClsDataBase();

                obj.Set(strCode,strName);
                dList.Add(obj);
            }
        }

        public ArrayList GetData() {
            ArrayList   list = new ArrayList();
            // Each line is parent then child, e.g. "K,Shop,K0000,Bolt,"; a parent with no children
            // produces no lines at all.
            string      strA = Code + ",";
                        strA = strA + Name + ",";

            foreach( ClsDataBase obj in dList ) {
                string   strB = obj.GetData();
                list.Add(strA+strB);
            }
            return   list;
        }

        public ListViewItem GetListViewItemData(int no) {
            // Only slots 0 to 2 are set; the rest of the ten stay null.
            string[] strData = new string[10];
        
            strData[0] = no.ToString();
            strData[1] = Code;
            strData[2] = Name;

           ListViewItem    strItm = new ListViewItem(strData);
            return strItm;
        }

        public void Set(ListViewItem dat) {
            Code = dat.SubItems[1].Text;
            Name = dat.SubItems[2].Text;
        }

  }
}
