/*
 * Keeps a list of ClsDataBase02 groups and rebuilds it from comma lines of the form parent code,
 * parent name, child data, merging lines that share a parent code into one group. GetData produces
 * exactly these lines, so Save followed by Load restores the groups. strFlnm must be set before
 * either, since it names the file under the given path. Lookups by code go through ChkCompany and
 * the private SetData helpers, while the product-list getters match by parent name.
 */
using System;
using System.Collections;
using System.Windows.Forms;

using TalvaTia.SYS;
using TalvaTia.ClsFile;

namespace TalvaTia.DB {
    public class ClsDataBase02List : ArrayList {
        public  string  strFlnm = "";   // 保存時のファイル名

        public  void  Init() {
            Clear();
        }

        //設定
        public  void  SetCsv( ArrayList strList ) {
            foreach( string str in strList ) {
                AddChkCsv(str);
            }
        }
        //追加
        public void AddChkCsv( string str ) {
            // Needs at least three pieces and has no length check; field 2 is taken as a child
            // name and given an automatic code by ClsDataBase02.SetDB.
            string[] strData = str.Split(',');
            int  pos = ChkCompany( strData[0] );
            if( pos == -1 ) {
                ClsDataBase02   obj = new ClsDataBase02();
                obj.Set(strData[0],strData[1]);
                obj.SetDB(strData[2]);
                Add(obj);
            } else {
                // For a parent code already present, the parent name in this line is ignored and
                // only the child is added.
                SetDataCsv( strData[0],strData[2] );
            }
        }

        //設定
        public  void  Set( ArrayList strList ) {
            // Clears first, so Set replaces the whole list, whereas SetCsv appends to it.
            Init();
            foreach( string str in strList ) {
                AddChk(str);
            }
        }
        //追加
        public void AddChk( string str ) {
            string[]    strData = str.Split(',');
            // Lines with fewer than four pieces are skipped; a GetData line such as
            // "K,Shop,K0000,Bolt," splits into five pieces and passes.
            if(strData.Length > 3 ) {
                int  pos = ChkCompany( strData[0] );
                if( pos == -1 ) {
                    ClsDataBase02   obj = new ClsDataBase02();
                    obj.Set(strData[0],strData[1]);
                    obj.SetDB(strData[2],strData[3]);
                    Add(obj);
                } else {
                    SetData( strData[0],strData[2],strData[3] );
                }
            }
        }


        //    検索
        private  int  ChkCompany( string strCode ) {
            // Returns the zero-based index of the first group with that code, or -1 when none
            // matches.
            int     pos = -1;
            int     n;

            n = 0;
            foreach( ClsDataBase02 obj in this ) {
                if( obj.Code.Equals(strCode) ) {
                    pos = n;
                    break;
                }
                n++;
            }
            return pos;
        }

        //    見つけて供給元を加える
        private  void  SetDataCsv( string strCode,string strSeihin ) {
            foreach( ClsDataBase02 obj in this ) {
                if( obj.Code.Equals(strCode) ) {
                    obj.SetDB(strSeihin);
                    break;
                }
            }
        }

        //    見つけて供給元を加える
        private  void  SetData( string strCode, string strSeihinCode,string strSeihin ) {
            foreach( ClsDataBase02 obj in this ) {
                if( obj.Code.Equals(strCode) ) {
                    obj.SetDB(strSeihinCode,strSeihin);
                    break;
                }
            }
        }


        //    指定供給元の商品リスト
        public  ArrayList  GetSeihinList( string strName) {
            // Matches by parent name, not code, and returns the first matching group's names; an
            // unknown name yields an empty list.
            ArrayList   list = new ArrayList();

            foreach( ClsDataBase02 obj in this ) {
                if( obj.Name.Equals( strName ) ) {
                    list = obj.dList.GetNameList();
                    break;
                }
            }
            return list;
        }

        //    指定得意先の商品リスト２
        public  ArrayList  GetPrjSubList( string strName ) {
            ArrayList   list = new ArrayList();

            foreach (ClsDataBase02 obj in this) {
                if( obj.Name.Equals(strName) ) {
                    list = obj.dList.GetNameList();
                    break;
                }
            }
            return list;
        }

        //    保存
        public  ArrayList  GetData() {
            ArrayList   list = new ArrayList();
        
            foreach( ClsDataBase02 objData in this ) {
                ArrayList list2 = objData.GetData();
                foreach( string strC in list2 ) {
                    list.Add(strC);
                }
            }

            return   list;
        }

        //    保存
        public  void  Save(string strPath) {
            string  strFile  = ClsFlnmData.MakeFlnm(strPath, strFlnm);
            ArrayList   strList = GetData();
            ClsSystem.PutStringData(strFile, strList);
        }

        //復帰
        public  void  Load(string strPath) {
            // Loading replaces the current contents, because Set clears the list before adding.
            string  strFile  = ClsFlnmData.MakeFlnm(strPath, strFlnm);
            ArrayList   strList = ClsSystem.GetStringData(0,strFile);
            Set(strList);
        }
    }
}
