/*
 * Holds one company record of nine text fields and converts it to and from comma lines,
 * delimiter-split strings, ListView rows and other instances. GetCSV, GetCSV(no) and
 * GetCodeNameCSV write fields in a fixed column order with a trailing comma, and the readers
 * expect that same order: Code, Name, then the address and contact fields. GetListViewItem builds
 * its row from the numbered GetCSV(no) line, which fixes the column positions that
 * Set(ListViewItem) reads back.
 */
using System;
using System.Collections;
using System.Windows.Forms;

using TalvaTia.ClsStr;

namespace TalvaTia.DB {
    //コンパニーデータベース
    //
    public class ClsCompany {

       //データベース　Company
        public string Code = "";
        public string Name = "";
        public string Post = "";
        public string AdrA = "";
        public string AdrB = "";
        public string Phon = "";
        public string Faxx = "";
        public string Urll = "";
        public string Emai = "";

        /// <summary>
        /// Resets every field to empty; the guarded readers leave fields untouched when input is
        /// short, so call this before reusing an instance.
        /// </summary>
        public void Init() {
            Code = "";
            Name = "";
            Post = "";
            AdrA = "";
            AdrB = "";
            Phon = "";
            Faxx = "";
            Urll = "";
            Emai = "";
        }

        //読み込み
        public  void SetCsv( string str ) {
            // Indexes columns 0 to 8 directly, so a line with fewer than nine pieces throws
            // IndexOutOfRangeException; extra pieces, such as the empty one after a trailing
            // comma, are ignored.
            string[]    strData = str.Split(',');
            Code = strData[0];
            Name = strData[1];
            Post = strData[2];
            AdrA = strData[3];
            AdrB = strData[4];
            Phon = strData[5];
            Faxx = strData[6];
            Urll = strData[7];
            Emai = strData[8];
        }

        //読み込み
        public void SetCsv(int   StNo, string str) {
            string[]   strData = str.Split(',');

            // The offset lets a line carry leading columns: a GetCSV(no) line has the row number
            // at 0, so SetCsv(1, line) reads Code from column 1. Missing columns keep their old
            // values.
            if (strData.Length > StNo) Code = strData[StNo];
            if (strData.Length > StNo + 1) Name = strData[StNo + 1];
            if (strData.Length > StNo + 2) Post = strData[StNo + 2];
            if (strData.Length > StNo + 3) AdrA = strData[StNo + 3];
            if (strData.Length > StNo + 4) AdrB = strData[StNo + 4];
            if (strData.Length > StNo + 5) Phon = strData[StNo + 5];
            if (strData.Length > StNo + 6) Faxx = strData[StNo + 6];
            if (strData.Length > StNo + 7) Urll = strData[StNo + 7];
            if (strData.Length > StNo + 8) Emai = strData[StNo + 8];
        }

        //設定　区切り文字 cc　ｉｎｔにしている理由はmdbからのデータを
        //読み込むのに使用しているから
        public void Set(string str,char cc) {
            ArrayList strData = ClsStr.ClsString.DivideChar(str, cc);
            // Code and Name are read without a Count check, so the divided input needs at least
            // two pieces; the later fields are optional.
            Code = (string)strData[0];
            Name = (string)strData[1];
            if(strData.Count > 2) Post = (string)strData[2];   
            if(strData.Count > 3) AdrA = (string)strData[3];   
            if(strData.Count > 4) AdrB = (string)strData[4];
            if (strData.Count > 5) Phon = (string)strData[5];
            if (strData.Count > 6) Faxx = (string)strData[6];
            if (strData.Count > 7) Urll = (string)strData[7];
            if (strData.Count > 8) Emai = (string)strData[8];
        }

        //設定　区切り文字 cc　ｉｎｔにしている理由はmdbからのデータを
        //制品だけを読み込むのに使用しているから。先に以下で使用
        public void SetCodeName(string str,char cc) {
            ArrayList strData = ClsStr.ClsString.DivideChar(str, cc);
            // Joins a third piece onto Name with a space, e.g. pieces "P01", "Bolt", "M6" give
            // Code P01 and Name "Bolt M6"; any pieces after the third are dropped.
            Code = (string)strData[0];
            Name = (string)strData[1];
            if(strData.Count > 2)  Name = Name + " " + (string)strData[2];   
         }

        // コピー
        public void Set(ClsCompany obj) {
            Code = obj.Code;
            Name = obj.Name;
            Post = obj.Post;
            AdrA = obj.AdrA;
            AdrB = obj.AdrB;
            Phon = obj.Phon;
            Faxx = obj.Faxx;
            Urll = obj.Urll;
            Emai = obj.Emai;
        }

        public void Set(ListViewItem dat) {
            // Subitem 0 holds the row number written by GetListViewItem, so reading starts at 1;
            // the row needs at least ten subitems.
            Code = dat.SubItems[1].Text;
            Name = dat.SubItems[2].Text;
            Post = dat.SubItems[3].Text;
            AdrA = dat.SubItems[4].Text;
            AdrB = dat.SubItems[5].Text;
            Phon = dat.SubItems[6].Text;
            Faxx = dat.SubItems[7].Text;
            Urll = dat.SubItems[8].Text;
            Emai = dat.SubItems[9].Text;
        }

        //経理ソフトのcsv用
        public string GetCSV() {
            string strData = "";
            strData = strData + Code + ",";
            strData = strData + Name + ",";
            strData = strData + Post + ",";
            strData = strData + AdrA + ",";
            strData = strData + AdrB + ",";
            strData = strData + Phon + ",";
            strData = strData + Faxx + ",";
            strData = strData + Urll + ",";
            strData = strData + Emai + ",";
            return strData;
        }

        //経理ソフトのcsv用
        public string GetCSV(int no) {
            string strData = "";
            // The number column comes before Code, e.g. no 3 and Code A1 give "3,A1,..." with the
            // same trailing comma as GetCSV.
            strData = strData + no.ToString() + ",";
            strData = strData + Code + ",";
            strData = strData + Name + ",";
            strData = strData + Post + ",";
            strData = strData + AdrA + ",";
            strData = strData + AdrB + ",";
            strData = strData + Phon + ",";
            strData = strData + Faxx + ",";
            strData = strData + Urll + ",";
            strData = strData + Emai + ",";
            return strData;
        }

        //商品保存
        public string GetCodeNameCSV() {
            // Only Code and Name are written, matching what SetCodeName reads back.
            string strData = "";
            strData = strData + Code + ",";
            strData = strData + Name + ",";
            return strData;
        }


        public ListViewItem  GetListViewItem( int no) {
            string strData = GetCSV(no);

            // Splitting the trailing-comma line gives eleven pieces, the last one empty, and each
            // becomes a column of the item; a comma inside any field would push later values into
            // the wrong columns.
            String[] data = strData.Split(',');

            ListViewItem    Itm;
            Itm = new ListViewItem(data);
            return Itm;
        }
     }
}
