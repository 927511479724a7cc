/*
 * Fills in and prints a certificate from a Word template through Word automation. GakkoBlank opens
 * the template in a new Word instance and sets the page margins. It then looks up each placeholder
 * word in the main text in turn and sets a font size chosen from the length of the matching value;
 * only the date placeholder is replaced with text, converted to a Japanese era date. After the
 * last placeholder the document is previewed and sent to the printer. The GetFont methods map a
 * length to a point size, and DateWareki with ChkYMD turn an era or Western date string into the
 * era form.
 */
using System;
using System.Windows.Forms;
using System.Windows;
using System.Globalization;

using TalvaTia.SYS;


namespace RenvaRel.Word
{
    using Word = Microsoft.Office.Interop.Word;

    /// <summary>
    /// ClsWord の概要の説明です。
    /// </summary>
    public class ClsWord
    {
        /// <summary>Wordアプリケーション</summary>
        public Word.Application wrd;
        /// <summary>Wordドキュメント</summary>
        public Word.Document wrdDoc;
        /// <summary>差し込み印刷</summary>
        public Word.MailMerge wrdMailMerge;

        /// <summary>
        /// 学校名等の通知書を作成します
        /// </summary>
        public void GakkoBlank( string fPath , string fDest , string hyodai , string Class,
                                              string uketori, string honbun, string date,
                                              string gakkomei , string sasidasi , string satu )
        {
            string str;
            bool bRet;

            Word.Application wApp = new Word.Application();
			
            // This local wrdDoc hides the field of the same name, so the fields wrd and wrdDoc are
            // not set by this method.
            Word.Document wrdDoc = wApp.Documents.Open( fPath , null );
            Word.PageSetup ps = wrdDoc.PageSetup;
            // Word takes PageSetup margins in points.
            ps.TopMargin    = (float)(35.5) ;
            ps.BottomMargin = (float)(35.5) ;
            ps.RightMargin  = (float)(18.5) ;
            ps.LeftMargin   = (float)(18.5) ;
			
            // Every placeholder search reuses this one Find object. Each block clears the
            // formatting filters first so that an earlier search leaves no format condition
            // behind, and wdFindContinue lets a search wrap past the end.
            Word.Find myFind = wrdDoc.Content.Find;
			
            ///"表題"のｻｲｽﾞとﾌｫﾝﾄを選択
            myFind.ClearFormatting();
            myFind.Replacement.ClearFormatting();
            myFind.Text        = "表題";
            myFind.Wrap        = Word.WdFindWrap.wdFindContinue;
            str = wrdDoc.Content.Text;
            bRet = myFind.Execute();
            if( bRet )
            {
                // After a successful Execute, the Range that owns the Find is moved onto the found
                // text. WholeStory then widens it to the whole story holding that text, and the
                // font size is set on that whole range.
                Word.Range myRange = myFind.Parent as Word.Range;
                if( myRange != null )
                {
                    myRange.WholeStory();
                    // Only the Length of hyodai is used here; a null argument throws
                    // NullReferenceException.
                    myRange.Font.Size = GetFontHyodai( hyodai.Length ); 
                }
            }
            ///"クラス名"のｻｲｽﾞとﾌｫﾝﾄを選択
            myFind.ClearFormatting();
            myFind.Replacement.ClearFormatting();
            myFind.Text        = "クラス名";
            myFind.Wrap        = Word.WdFindWrap.wdFindContinue;
            str = wrdDoc.Content.Text;
            bRet = myFind.Execute();
            if( bRet )
            {
                Word.Range myRange = myFind.Parent as Word.Range;
                if( myRange != null )
                {
                    myRange.WholeStory();
                    myRange.Font.Size = GetFontClass( Class.Length );
                }
            }
            ///"受取人名"のｻｲｽﾞとﾌｫﾝﾄを選択
            myFind.ClearFormatting();
            myFind.Replacement.ClearFormatting();
            myFind.Text        = "受取人名";
            myFind.Wrap        = Word.WdFindWrap.wdFindContinue;
            str = wrdDoc.Content.Text;
            bRet = myFind.Execute();
            if( bRet )
            {
                Word.Range myRange = myFind.Parent as Word.Range;
                if( myRange != null )
                {
                    myRange.WholeStory();
                    myRange.Font.Size = GetFontUketori( uketori.Length );
                }
            }
            ///"本文"のｻｲｽﾞとﾌｫﾝﾄを選択
            myFind.ClearFormatting();
            myFind.Replacement.ClearFormatting();
            myFind.Text        = "本文";
            myFind.Wrap        = Word.WdFindWrap.wdFindContinue;
            str = wrdDoc.Content.Text;
            bRet = myFind.Execute();
            if( bRet )
            {
                Word.Range myRange = myFind.Parent as Word.Range;
                if( myRange != null )
                {
                    myRange.WholeStory();
                    myRange.Font.Size = GetFontHonbun( honbun.Length );
                }
            }
            ///"日付"のｻｲｽﾞとﾌｫﾝﾄを選択
            myFind.ClearFormatting();
            myFind.Replacement.ClearFormatting();
            myFind.Text        = "日付";
            myFind.Wrap        = Word.WdFindWrap.wdFindContinue;
            str = wrdDoc.Content.Text;
            // DateWareki runs before the search, so a date it cannot parse throws even when the
            // template has no date placeholder.
            string YYY = DateWareki(date);		// "平成16年10月10日"
            bRet = myFind.Execute();
            if( bRet )
            {
                Word.Range myRange = myFind.Parent as Word.Range;
                if( myRange != null )
                {
                    myRange.WholeStory();
                    myRange.Font.Size    = 20;

                    // A second Find on the widened range replaces every occurrence of the
                    // placeholder with the era date. Passing Type.Missing for the first ten
                    // Execute arguments makes Word use the Text, Replacement.Text and Wrap already
                    // set on find1, and the eleventh argument requests wdReplaceAll.
                    Microsoft.Office.Interop.Word.Find find1;
                    find1 = myRange.Find;
                    find1.Replacement.ClearFormatting();
                    find1.ClearFormatting();
                    find1.Text = "日付";
                    find1.Wrap = Microsoft.Office.Interop.Word.WdFindWrap.wdFindContinue;
                    object replace = Microsoft.Office.Interop.Word.WdReplace.wdReplaceAll;
                    find1.Replacement.Text = YYY;
                    find1.Execute(
                          Type.Missing    , Type.Missing  , Type.Missing ,
                          Type.Missing    , Type.Missing  , Type.Missing ,
                          Type.Missing    , Type.Missing  , Type.Missing ,
                          Type.Missing    , ref replace );
                }
            }
            ///学校名等"のｻｲｽﾞとﾌｫﾝﾄを選択
            myFind.ClearFormatting();
            myFind.Replacement.ClearFormatting();
            myFind.Text        = "学校名等";
            myFind.Wrap        = Word.WdFindWrap.wdFindContinue;
            str = wrdDoc.Content.Text;
            bRet = myFind.Execute();
            if( bRet )
            {
                Word.Range myRange = myFind.Parent as Word.Range;
                if( myRange != null )
                {
                    myRange.WholeStory();
                    myRange.Font.Size = GetFontSchool( gakkomei.Length );
                }
            }
            ///"差出人名"のｻｲｽﾞとﾌｫﾝﾄを選択
            myFind.ClearFormatting();
            myFind.Replacement.ClearFormatting();
            myFind.Text        = "差出人名";
            myFind.Wrap        = Word.WdFindWrap.wdFindContinue;
            str = wrdDoc.Content.Text;
            bRet = myFind.Execute();
            if( bRet )
            {
                Word.Range myRange = myFind.Parent as Word.Range;
                if( myRange != null )
                {
                    myRange.WholeStory();
                    myRange.Font.Size = GetFontSasidasi( sasidasi.Length );
                }
            }

            //印刷
            object objPrinterName   = wApp.ActivePrinter;
            wrdDoc.PrintPreview();
            //サプレスでダイアログが出ないので改造しました
            object Copyings = Type.Missing; 
            object Pages = Type.Missing; 
            object PageType = Word.WdPrintOutPages.wdPrintAllPages;
            object Collate = Type.Missing;
            object ActivePrinterMacGX = Type.Missing;
            object ManualDuplexPrint = Type.Missing; 
            wrdDoc.PrintOut( ref Copyings , ref Pages, ref PageType , ref Collate , ref  objPrinterName , ref ActivePrinterMacGX ,ref ManualDuplexPrint);
        }
        /// <summary>
        /// Picks the title's point size from its character count: under 14 gives 26, 14 gives 24,
        /// 15 gives 22, 16 or 17 gives 20, 18 gives 18, and 19 or more gives 16. Every branch
        /// assigns a size, so the starting value 11 is never returned.
        /// </summary>
        private int GetFontHyodai( int len )
        {
            int fontSize = 11;
            if( len < 14 )
                fontSize = 26;
            else if( len < 15 )
                fontSize = 24;
            else if( len < 16 )
                fontSize = 22;
            else if( len < 18 )
                fontSize = 20;
            else if( len < 19 )
                fontSize = 18;
            else
                fontSize = 16;
            return fontSize;
        }
        /// <summary>
        /// Class name: under 22 characters gives 16 points, 22 to 24 gives 14, and anything longer
        /// gives 12.
        /// </summary>
        private int GetFontClass( int len )
        {
            int fontSize = 11;
            if( len < 22 )
                fontSize = 16;
            else if( len < 25 )
                fontSize = 14;
            else
                fontSize = 12;
            return fontSize;
        }
        /// <summary>
        /// Recipient name: under 17 gives 20, 17 or 18 gives 18, 19 to 21 gives 16, 22 or 23 gives
        /// 14, and longer gives 12.
        /// </summary>
        private int GetFontUketori( int len )
        {
            int fontSize = 11;
            if( len < 17 )
                fontSize = 20;
            else if( len < 19 )
                fontSize = 18;
            else if( len < 22 )
                fontSize = 16;
            else if( len < 24 )
                fontSize = 14;
            else
                fontSize = 12;
            return fontSize;
        }
        /// <summary>
        /// Body text allows much longer values: under 120 characters gives 20 points, 120 to 133
        /// gives 18, 134 to 154 gives 16, 155 to 175 gives 14, and 176 or more gives 12. For
        /// example, a 140-character body is set at 16.
        /// </summary>
        private int GetFontHonbun( int len )
        {
            int fontSize = 11;
            if( len < 120 )
                fontSize = 20;
            else if( len < 134 )
                fontSize = 18;
            else if( len < 155 )
                fontSize = 16;
            else if( len < 176 )
                fontSize = 14;
            else
                fontSize = 12;
            return fontSize;
        }
        /// <summary>
        /// School name: under 16 gives 20, 16 or 17 gives 18, 18 or 19 gives 16, 20 to 22 gives 14,
        /// and 23 or more gives 12.
        /// </summary>
        private int GetFontSchool( int len )
        {
            int fontSize = 11;
            if( len < 16 )
            fontSize        = 20;
            else if( len < 18 )
                fontSize    = 18;
            else if( len < 20 )
                fontSize    = 16;
            else if( len < 23 )
                fontSize    = 14;
            else
                fontSize    = 12;
            return fontSize;
        }
        /// <summary>
        /// Uses the same thresholds as GetFontSchool, applied to the sender name.
        /// </summary>
        private int GetFontSasidasi( int len )
        {
            int fontSize = 11;
            if( len < 16 )
                fontSize        = 20;
            else if( len < 18 )
                fontSize    = 18;
            else if( len < 20 )
                fontSize    = 16;
            else if( len < 23 )
                fontSize    = 14;
            else
                fontSize    = 12;
            return fontSize;
        }
        /// <summary>
        /// 和暦な文字列を返す
        /// </summary>
        /// <param name="strDate">2004/01/02</param>
        /// <returns>"平成16年1月2日"</returns>
        private string DateWareki(string strDate)
        {
            string rStr = "";
            // A ja-JP culture with JapaneseCalendar makes the g specifier print the era name and y
            // the year within the era, with no leading zero.
            CultureInfo myCi = new CultureInfo("ja-JP");
            myCi.DateTimeFormat.Calendar = new JapaneseCalendar();
            // ChkYMD first normalises the input to yyyy/MM/dd, so both an era string and a Western
            // string can reach DateTime.Parse, which then reads it with the current culture.
            strDate = ChkYMD(strDate);
            rStr = DateTime.Parse(strDate).ToString("gy年M月d日", myCi);
            return rStr;
        }
        //====================================================
        //    年月日をﾁｪｯｸして”/”試合ｾﾊﾟﾚｰﾀを入れて返す
        //====================================================
        private string ChkYMD( string strYMD )
        {
            int iWago = 0;
            int iWago2= 0;
            // Only a leading 平成 or 昭和 sets a flag. The name is then removed, so that only digits
            // and the 年月日 separators remain.
            if( strYMD.StartsWith( "平成" ) )       // 平成
            {
                iWago = 1;												// 元号を西暦での加算用に数値化
                strYMD = strYMD.Replace( "平成" , "");	// 元号抜きの文字列だけにする
            }
        if( strYMD.StartsWith( "昭和" ) )     // 昭和
        {
            iWago2 = 1;												// 元号を西暦での加算用に数値化
            strYMD = strYMD.Replace( "昭和", "");	// 元号抜きの文字列だけにする
        }
            strYMD = strYMD.Replace( "年" , "/" );						// Excel2002 での文字列抜き取り用に変更
            strYMD = strYMD.Replace( "月" , "/" );						// ﾚｺｰﾄﾞｾｯﾄのﾌｨｰﾙﾄﾞを読み込んだときは普通はありえない
            strYMD = strYMD.Replace( "日" , "" );
            // 全角で入力されていることがあるので半角に変換
            strYMD = Microsoft.VisualBasic.Strings.StrConv( strYMD , Microsoft.VisualBasic.VbStrConv.Narrow , 0);
            // 整形した文字列からあり得ない文字列で扱われることを防ぐ
            string[] wstrYMD = strYMD.Split( new char[] { '/' } );
            // The string must now hold three slash-separated numbers. Fewer parts throw
            // IndexOutOfRangeException, and any other character makes int.Parse throw
            // FormatException.
            int wYear = int.Parse( wstrYMD[0] );
            int wMonth = int.Parse( wstrYMD[1] );
            int wDay = int.Parse( wstrYMD[2] );
            // An era year becomes a Western year by adding the year just before the era's first
            // year. For example, 平成16年1月2日 gives 16/1/2, then 16 + 1988 = 2004, returned as
            // 2004/01/02; 昭和50 gives 50 + 1925 = 1975. A string with no era name is taken as
            // Western and is only zero-padded.
            if( 1 == iWago )
                wYear = (wYear + 1988);
            if( 1 == iWago2 )
                wYear = (wYear + 1925);
            return( wYear.ToString( "0000" ) + "/" + wMonth.ToString( "00" ) + "/" + wDay.ToString( "00" ) );
        }
        /// <summary>
        /// 西暦和暦区分
        /// </summary>
        public int SwWareki = 0;
    }
}
