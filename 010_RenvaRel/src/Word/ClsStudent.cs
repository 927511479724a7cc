/*
 * Holds the text fields of one printed notice and turns them to and from one comma-separated line.
 * Set reads columns 1 to 8, and GetData writes a blank column 0 followed by the eight values, so a
 * line from GetData goes back through Set into the same fields.
 */
using System;

namespace RenvaRel.Word
{
    public class ClsStudent
    {
        public string strHyodai		= "";		// 表題に印刷する文字列
        public string strClass		= "";		// クラス
        public string strUketor     = "";       // 受取人名
        public string strHonbun     = "";       // 本文
        public string strDate       = "";       // 本文日付
        public string strSchool     = "";       // 学校名等
        public string strSasdas		= "";	    // 差出人名
        public string strSatusu		= "";		// 冊数
        CSV.ClsCSV cCSV = new CSV.ClsCSV();
        public void Set(string str)
        {
			// Index 0 is skipped because every line starts with the blank column. A line with
			// fewer than nine fields throws IndexOutOfRangeException.
			string[] strList = cCSV.GetCsvNonQuaut(str);
			strHyodai = strList[ 1 ];
			strClass  = strList[ 2 ];
			strUketor = strList[ 3 ];
			strHonbun = strList[ 4 ];
			strDate   = strList[ 5 ];
			strSchool = strList[ 6 ];
			strSasdas = strList[ 7 ];
			strSatusu = strList[ 8 ];
        }
		public string GetData()
        {
			// Text holding a comma is quoted, so Set reads it back as one field.
			string strStr = " ,";				// ﾌｧｲﾙから読み込んだときはここがいつも空白
			strStr += cCSV.GetStr(strHyodai) + ",";
			strStr += cCSV.GetStr(strClass) + ",";
			strStr += cCSV.GetStr(strUketor) + ",";
			strStr += cCSV.GetStr(strHonbun) + ",";
			strStr += cCSV.GetStr(strDate) + ",";
			strStr += cCSV.GetStr(strSchool) + ",";
			strStr += cCSV.GetStr(strSasdas) + ",";
			strStr += cCSV.GetStr(strSatusu) + ",";
			return strStr;
        }
    }
}
