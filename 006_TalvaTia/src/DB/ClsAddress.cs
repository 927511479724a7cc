/*
 * Holds one set of address and contact strings and moves them between delimited text, comma lines,
 * a ListViewItem row and a ClsCompany. Set and SetCsv read eight consecutive fields starting at
 * StNo and leave a field unchanged when the input runs out before it. GetCSV writes the same eight
 * fields in the same order, each followed by a comma.
 */
using System;
using System.Collections;
using System.Windows.Forms;


using TalvaTia.ClsStr;
using TalvaTia.SYS;

namespace TalvaTia.DB {
    //コンパニーデータベース
    //
    public class ClsAddress {

        //データベース　Company,Seihin
        public string Post = "";
        public string AdrA = "";
        public string AdrB = "";
        public string Phon = "";
        public string Faxx = "";
        public string Urll = "";
        public string Emai = "";
        public string Mobl = "";

        /// <summary>
        /// Resets all eight fields to empty strings; the guarded readers below only overwrite
        /// fields that are present, so call this first for a clean record.
        /// </summary>
        public void Init() {
            Post = "";
            AdrA = "";
            AdrB = "";
            Phon = "";
            Faxx = "";
            Urll = "";
            Emai = "";
            Mobl = "";
        }

        //設定　区切り文字 cc　ｉｎｔにしている理由はmdbからのデータを
        //読み込むのに使用しているから
        public void Set(string str,char cc,int StNo) {
            // The Count checks make short input safe: with StNo 2 and five pieces, only Post, AdrA
            // and AdrB are assigned and the rest keep their old values.
            ArrayList strData = ClsStr.ClsString.DivideChar(str, cc);
            if(strData.Count > StNo) Post = (string)strData[StNo];   
            if(strData.Count > StNo+1) AdrA = (string)strData[StNo+1];   
            if(strData.Count > StNo+2) AdrB = (string)strData[StNo+2];
            if (strData.Count > StNo + 3) Phon = (string)strData[StNo + 3];
            if (strData.Count > StNo + 4) Faxx = (string)strData[StNo + 4];
            if (strData.Count > StNo + 5) Urll = (string)strData[StNo + 5];
            if (strData.Count > StNo + 6) Emai = (string)strData[StNo + 6];
            if (strData.Count > StNo + 7) Mobl = (string)strData[StNo + 7];
        }

        //読み込み
        public void SetCsv(int   StNo, string str) {
            // Split keeps empty pieces, so with StNo 0 the line "a,,b" sets Post to "a", AdrA to
            // an empty string and AdrB to "b"; a comma inside a value shifts every later field.
            string[]    strData = str.Split(',');

            if (strData.Length > StNo) Post = strData[StNo];
            if (strData.Length > StNo + 1) AdrA = strData[StNo + 1];
            if (strData.Length > StNo + 2) AdrB = strData[StNo + 2];
            if (strData.Length > StNo + 3) Phon = strData[StNo + 3];
            if (strData.Length > StNo + 4) Faxx = strData[StNo + 4];
            if (strData.Length > StNo + 5) Urll = strData[StNo + 5];
            if (strData.Length > StNo + 6) Emai = strData[StNo + 6];
            if (strData.Length > StNo + 7) Mobl = strData[StNo + 7];
        }

        // コピー
        public void Set(ClsCompany obj) {
            // ClsCompany has no Mobl field, so Mobl keeps whatever it held before this copy.
            Post = obj.Post;
            AdrA = obj.AdrA;
            AdrB = obj.AdrB;
            Phon = obj.Phon;
            Faxx = obj.Faxx;
            Urll = obj.Urll;
            Emai = obj.Emai;
        }

        public void Set(ListViewItem dat) {
            // Reads subitems 3 to 10, the columns ClsCompany.GetListViewItem uses for Post through
            // Emai; on such a row subitem 10 is the empty piece after the trailing comma, so Mobl
            // becomes empty. An item with fewer than 11 subitems throws.
            Post = dat.SubItems[3].Text;
            AdrA = dat.SubItems[4].Text;
            AdrB = dat.SubItems[5].Text;
            Phon = dat.SubItems[6].Text;
            Faxx = dat.SubItems[7].Text;
            Urll = dat.SubItems[8].Text;
            Emai = dat.SubItems[9].Text;
            Mobl = dat.SubItems[10].Text;
        }

        //経理ソフトのcsv用
        public string GetCSV() {
            // Every field, the last included, ends with a comma, so the line splits back into nine
            // pieces with an empty last one, and SetCsv(0, line) restores all eight fields.
            string strData = "";

            strData = strData + Post + ",";
            strData = strData + AdrA + ",";
            strData = strData + AdrB + ",";
            strData = strData + Phon + ",";
            strData = strData + Faxx + ",";
            strData = strData + Urll + ",";
            strData = strData + Emai + ",";
            strData = strData + Mobl + ",";
            return strData;
        }

    }
}
