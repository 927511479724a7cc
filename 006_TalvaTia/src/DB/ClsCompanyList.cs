/*
 * Keeps a list of ClsCompany records, bulk-loads them from delimited text, looks one up by code
 * and writes them back out. Load and Set parse full records with a separator chosen by the caller,
 * while SetCodeName and LoadCodeName parse only code and name. Save and SaveCodeName always write
 * comma lines, so reading a saved file back needs ',' as the separator. The loaders append to
 * existing contents; call Init to start empty.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using System.IO;

using TalvaTia.ClsStr;
using TalvaTia.SYS;

namespace TalvaTia.DB {
    public class ClsCompanyList : ArrayList {
        public void Init() {
            Clear();
        }

        //区切り文字をつけて入れる
        public  void  Set( ArrayList strList, char cc ) {
            foreach( string str in strList ) {
                ClsCompany  obj = new ClsCompany();
                obj.Set(str,cc);
                Add(obj);
            }
        }

        //List用
        public  void  Set( ClsCompanyList dList ) {
            foreach( ClsCompany obj in dList ) {
                // Adds the same object references rather than copies, so edits made through either
                // list affect both.
                Add(obj);
            }
        }


        //制品だけを入れる　区切り文字をつけて入れる
        public  void  SetCodeName( ArrayList strList, char cc ) {
            foreach( string str in strList ) {
                ClsCompany  obj = new ClsCompany();
                obj.SetCodeName(str,cc);
                Add(obj);
            }
        }

        //供給元該 
        public  ClsCompany  GetCompany( string strCode ) {
            // Returns a new object: on a match the fields are copied, so changing the result
            // leaves the list entry as it was; with no match every field is empty. Only the first
            // entry with an equal code is used.
            ClsCompany  crCompany = new ClsCompany();

            foreach( ClsCompany cCompany in this ) {
                if( cCompany.Code.Equals(strCode) ) {
                    crCompany.Set(cCompany);
                    break;
                }
            }
            return crCompany;
        }

        //ファイルの書式は以下で保存している。区切りは　，　 
        //供給元コード（基準）　供給元名称　　供給元住所　供給元電話　供給元ＦＡＸ　供給元メール　供給元商品コード
        public ArrayList    GetCSV() {
            ArrayList   strList = new ArrayList();
            
            foreach( ClsCompany objData in this ) {
                string data = objData.GetCSV();
                strList.Add(data);
            }
            return strList;
        }

        //外部ファイルから供給元をセットする
        public void Load(string strFlnm,char cc) {
            // A missing file leaves the list unchanged instead of failing.
            if(File.Exists(strFlnm) == true) {
                ArrayList strList = ClsSystem.GetStringData(0,strFlnm);
                foreach(string str in strList) {
                    ClsCompany obj = new ClsCompany();
                    obj.Set(str,cc);
                    Add(obj);
                }
            }
        }

        //供給元該 csv出力
        public void Save(string strFlnm) {
            ArrayList   strList = new ArrayList();

            foreach( ClsCompany objData in this ) {
                string data = objData.GetCSV();
                strList.Add(data);
            }
            ClsSystem.PutStringData(strFlnm, strList);
        }

        //外部ファイルから商品をセットする
        public void LoadCodeName(string strFlnm,char cc) {
            // Unlike Load, this reads without checking File.Exists first.
            ArrayList strList = ClsSystem.GetStringData(0,strFlnm);
                foreach(string str in strList) {
                    ClsCompany obj = new ClsCompany();
                    obj.SetCodeName(str,cc);
                    Add(obj);
                }
        }

        //供給元該 csv出力
        public void SaveCodeName(string strFlnm) {
            ArrayList   strList = new ArrayList();

            foreach( ClsCompany objData in this ) {
                string data = objData.GetCodeNameCSV();
                strList.Add(data);
            }
            ClsSystem.PutStringData(strFlnm, strList);
        }
    }
}
