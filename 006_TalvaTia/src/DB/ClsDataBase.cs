/*
 * Holds one code and name pair plus a ClsSeisanNo, and converts the pair to a comma line and to
 * and from ListView rows.
 */
using System;
using System.Windows.Forms;

using TalvaTia.SYS;

//データベースを扱う。現在は使用途中
//供給元該
//制品
//得意先等
namespace TalvaTia.DB {
    public class ClsDataBase {
        public  string          Code="";        //コード
        public  string          Name="";
        public  ClsSeisanNo     SeisanNo=new ClsSeisanNo();  //最後につけた制品管理番号格納

        public ClsDataBase() {
         }

        public void Init() {
            Code = "";
            Name = "";
            SeisanNo.Init();
         }
        /// <summary>
        /// Resets only SeisanNo, leaving Code and Name as they are.
        /// </summary>
        public void InitCt() {
            SeisanNo.Init();
        }

        //制品
        public bool Set(string str) {
            bool stsFnd = false;
            // Needs at least two pieces: "A1,Bolt" sets both fields and returns true, while "A1"
            // changes nothing and returns false.
            string[] data = str.Split(',');
            if(data.Length > 1) {
            Code = data[0];
            Name = data[1];
            stsFnd = true;
            }
            return stsFnd;
        }
        //制品
        public void Set(string strA,string strB) {
            Code = strA;
            Name = strB;
         }

        public string GetData() {
            string strData = Code + ",";
            strData = strData + Name + ",";
            return strData;
        }

       public ListViewItem GetListViewItemData(int no) {
            // Only slots 0 to 2 are filled (number, Code, Name); the other seven array entries
            // stay null. Set(ListViewItem) reads back columns 1 and 2.
            string[] Dat = new string[10];
           Dat[0] = no.ToString();
            Dat[1] = Code;
            Dat[2] = Name;
            ListViewItem    Itm = new ListViewItem();
           Itm = new ListViewItem(Dat);
            return Itm;
        }

       public void Set(ListViewItem dat) {
            Code = dat.SubItems[1].Text;
            Name = dat.SubItems[2].Text;
        }

  }
}
