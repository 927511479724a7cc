/*
 * Holds one record of a code, prefecture, city and town parsed from a comma-separated line, and
 * turns it into a ListView row or a joined address string; static helpers add or remove the hyphen
 * in a postal code.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.ZipCode
{
    public class ClsZipCode
    {
        public string strCode2;
        public string strPref;
        public string strCity;
        public string strTown;
        // 初期化
        public void Inti()
        {
            strCode2="";
            strPref="";
            strCity="";
            strTown="";
        }
        // ｺｰﾄﾞ及び地名取得
        public void Set(string str)
        {
            string [] strData;
            // Needs at least four fields, or the indexing below throws IndexOutOfRangeException;
            // any fields after the fourth are ignored.
            strData=str.Split(',');
            strCode2= DeleteQuatation(strData[0]);
            strPref = DeleteQuatation(strData[1]);
            strCity = DeleteQuatation(strData[2]);
            strTown = DeleteQuatation(strData[3]);
        }
        // ListView表示用データ取得
        public ListViewItem GetListViewItem(int Code)
        {
            // Column 0 is the caller's Code and columns 1–4 are the stored fields.
            string [] str =new string[5];
            str[0] =Code.ToString();
            str[1] =strCode2;
            str[2] =strPref;
            str[3] =strCity;
            str[4] =strTown;
            ListViewItem lvItem=new ListViewItem (str);
            return lvItem;
        }
        // 引用符の削除
        private string  DeleteQuatation(string str)
        {
            string strRet = str;
            // Only a field that starts with a quote is changed, and then every quote in it is
            // removed, so "13" becomes 13.
            if (strRet.StartsWith("\""))
            {
                strRet = strRet.Replace("\"", "");
            }
            return strRet;
        }
        // ２桁郵便番号の一致
        public bool ChkCode(string strC)
        {
            bool bSts=false;
            // Throws if neither Set nor Inti has run, since strCode2 is still null.
            if (this.strCode2.Equals(strC))
            {
                bSts= true;
            }
            return bSts;
        }
        // 郵便番号を"-"付きに変換
        public static string CvtHifnAdd(string str)
        {
            string strRet = str;
            // A string of four or more characters gets a hyphen after its third, so 1234567
            // becomes 123-4567; shorter strings are returned unchanged.
            if (str.Length > 3)
            {
                strRet = str.Substring(0, 3);
                string str2 = str.Substring(3);
                strRet = strRet + "-" + str2;
            }
            return strRet;
        }
        // 郵便番号の"-"を削除
        public static string CvtHifnRemove(string str)
        {
            string strRet;
            strRet = str.Replace("-", "");
            return strRet;
        }
        // データの整形
        public string GetData()
        {
            string str="";
            // 住所
            str += strPref;
            // 郡名
            str += strCity;
            // 町名
            str += strTown;
            return str;
        }
        
    }
}
