using System;
using System.Windows;
using System.Windows.Forms;

using TalvaTia.SYS;


namespace RenvaRel.ZipCode
{
    /// <summary>
	/// ClsZipCode の概要の説明です。
	/// </summary>
	public class ClsZipCode
	{
		public int Code;					// ｺｰﾄﾞ
		public string  strCode1 ;	 		// 7桁郵便ｺｰﾄﾞ
		public string  strCode2 ;	 		// 7桁郵便ｺｰﾄﾞ
		public string  strPrefKana ;		// 都道府県ｶﾅ名
		public string  strCityKana ;		// 市区町村ｶﾅ名
		public string  strTownKana ;		// 町域ｶﾅ名
		public string  strPref ;			// 都道府県名
		public string  strCity ;			// 市区町村名
		public string  strTown ;			// 小区分名
		public int[] val = new int[6] ;		// 0... 1... 2...
											// ⅰ		０…改行あり  ０…改行なし    ９…変更なし
											// ⅱ		０…集合住宅無し    １…集合住宅（番地なし）    ２…集合住宅（番地あり）    ９…変更なし
											// ⅲ		０…１町域が複数の郵便番号で表される  １…１町域が１郵便番号
											// ⅳ 		０…一部の町域で郵便番号が異なる  １…郵便番号同一
											
											// ⅴ 		０…１郵便番号で複数の町域を表　１… １郵便番号で１町域
											// ⅵ 		０…改行　１…改行なし　２…変更なし
		public void Inti()
        {
			Code = 0;					// ｺｰﾄﾞ
			strCode1	= "" ;	 		// 7桁郵便ｺｰﾄﾞ
			strCode2	= "" ;	 		// 7桁郵便ｺｰﾄﾞ
			strPrefKana	= "" ;			// 都道府県ｶﾅ名
			strCityKana	= "" ;			// 市区町村ｶﾅ名
			strTownKana	= "" ;			// 町域ｶﾅ名
			strPref		= "" ;			// 都道府県名
			strCity		= "" ;			// 市区町村名
			strTown		= "" ;			// 小区分名
			for( int nn=0 ; nn<6 ; nn++ ) val[nn] = 0 ;		// 0... 1... 2...
        }
		public void Set( string str )
        {
			// Each line is split on bare commas, so a quoted field that itself holds a comma
			// shifts every later field; at least 15 fields (indexes 0 to 14) are expected or this
			// throws.
			string[] strList = str.Split(',');

			Code		= ClsValue.StrToInt( strList[0] );
			strCode1	= DeleteQuatation( strList[1] );
			strCode2	= DeleteQuatation( strList[2] );
			strPrefKana	= DeleteQuatation( strList[3] );
			strCityKana	= DeleteQuatation( strList[4] );
			strTownKana	= DeleteQuatation( strList[5] );
			strPref		= DeleteQuatation( strList[6] );
			strCity		= DeleteQuatation( strList[7] );
			strTown		= DeleteQuatation( strList[8] );
			val[0]		= ClsValue.StrToInt( strList[ 9] );
			val[1]		= ClsValue.StrToInt( strList[10] );
			val[2]		= ClsValue.StrToInt( strList[11] );
			val[3]		= ClsValue.StrToInt( strList[12] );
			val[4]		= ClsValue.StrToInt( strList[13] );
			val[5]		= ClsValue.StrToInt( strList[14] );
        }
        public ListViewItem GetListViewItem()
        {
            string [] strList = new string [5];

            strList[0]      = Code.ToString();
            // The list shows strCode2, the column ChkCode searches.
            strList[1]      = strCode2 ;
            strList[2]      = strPref;
            strList[3]      = strCity;
            strList[4]      = strTown;

            ListViewItem wLvItem = new ListViewItem(strList);
            return (wLvItem);
        }
		/// <summary>
		/// 文字列の前後の'"'と','を削除
		/// </summary>
		/// <param name="str">処理文字列</param>
		/// <returns>処理後文字列</returns>
		private string DeleteQuatation(string str)
		{
			string strRet = str ;
			// Quotes are removed only when the field starts with one, and then every quote in it
			// goes, not just the outer pair.
			if( strRet.StartsWith( "\"" ) )
			{
				strRet = strRet.Replace( "\"" , "" );
			}
			return strRet;
		}
		public bool ChkCode( string strC )
        {
			bool flg = false;
			int len = strC.Length;
			// Prefix match on the postal code: "123" matches every strCode2 that starts with
			// "123". A search string longer than strCode2 does not match.
			if( len > strCode2.Length ) return flg;
			string str2 = strCode2.Substring( 0 , len );
			if( str2.Equals( strC ) )
            {
				flg = true;
            }
			return flg;
        }
		// 郵便番号に-を入れる処理
		public static string CvtHifnAdd( string str )
        {
			string strRet = str;
			// Inserts the hyphen after the third character, e.g. "1234567" becomes "123-4567";
			// three characters or fewer come back unchanged.
			if( str.Length > 3 )
            {
				strRet = str.Substring( 0 , 3 );
				string str1 = str.Substring( 3 );
				strRet = strRet + "-" + str1;
            }
			return strRet;
		}
		// 郵便番号の-を外す処理
		public static string CvtHifnRemove( string str )
        {
			string strRet = str.Replace( "-" , "" );
			return strRet;
		}
	}
}
