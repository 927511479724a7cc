/*
 * Builds the text of two registration documents line by line in an ArrayList, writes each to a
 * fixed file name through ClsSystem.PutStringData, and then opens that same name in Notepad for
 * the user to edit or send. TourokuList makes the request form around an installation ID.
 * TourokuReturn makes the reply from a ClsUserTable record and the code parts in strDat.
 */
using System;
using System.Collections; 
using System.Diagnostics;

using TalvaTia.SYS;  

namespace TalvaTia.Licence.Keyence.KikiKanri
{
    public class ClsTouroku
    {
        public ClsTouroku( )
        {

        }

        public void TourokuList( string strID )
        {
            // The order of the Add calls is the order of the lines in the written file.
            ArrayList Dat = new ArrayList();
            Dat.Add(" お手数ですが、以下の内容をご記入の上、");
            Dat.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            Dat.Add(" 後ほど、登録コードをお送りいたします。");
            Dat.Add(" ");
            Dat.Add(" ");
            Dat.Add(" 送付先 : ");
            Dat.Add(" E-mail: registration@licence-desk.example");
            Dat.Add(" Registration Desk ");
            Dat.Add(" ");
            Dat.Add(" ");
            Dat.Add(" ㈱KEYENCE 機器管理ソフト使用登録コードの請求");
            Dat.Add(" ");
            Dat.Add(" ID No : " + strID );
            Dat.Add(" 使用者");
            Dat.Add(" 御名前 : ");
            Dat.Add(" 御住所 : ");
            Dat.Add(" 御連絡先 ");
            Dat.Add(" TEL : ");
            Dat.Add(" FAX : ");
            Dat.Add(" E-Mail : ");
 
            // The file is written before Notepad starts, and the same relative name is passed to
            // both calls, so the editor opens the content just written.
            ClsSystem.PutStringData("Touroku.TXT", Dat);

            Process.Start("Notepad.EXE", "Touroku.TXT");
        }

        /// <summary>
        /// strDat needs at least seven elements (indices 0 to 6), or indexing throws. Elements 2 to
        /// 5 are cast to String, so a non-string there throws InvalidCastException.
        /// </summary>
        public void TourokuReturn( ArrayList strDat, ClsUserTable DBUser )
        {
            ArrayList Dat = new ArrayList();

            Dat.Add(" TEL : " + DBUser.Tel );
            Dat.Add(" FAX : " + DBUser.Fax);
            Dat.Add(" E-Mail : " + DBUser.Email);

            String Str = (String)strDat[0];
            Dat.Add(DBUser.Company);
            Dat.Add(DBUser.UserName + " 様へ ");
            Dat.Add(" ");
            Dat.Add(" KEYENCE 危機管理ソフトをご利用いただき誠にありがとうございます。");
            Dat.Add(" 登録を完了いたしました。");
            Dat.Add(" 登録コードは以下のとおりです。");
            Dat.Add(" ");
            // Elements 1 and 6 are joined with string concatenation and are not cast, so any
            // object type works here.
            Dat.Add(" ID No : " + strDat[1]);
            Dat.Add(" 使用期限 : " + strDat[6]);
            Dat.Add(" ");
            // Joins the four code parts with hyphens. For example, "12", "34", "56" and "78" give
            // "12-34-56-78".
            Str = (String)strDat[2] + "-";
            Str += (String)strDat[3] + "-";
            Str += (String)strDat[4] + "-";
            Str += (String)strDat[5];
            Dat.Add(" 設定コード: " + Str );
            Dat.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
            Dat.Add(" ");
            Dat.Add(" ");


            // Today has a midnight time part, and ToString() uses the current culture's format, so
            // the printed text varies by machine settings.
            String Now  = DateTime.Today.ToString( );
            Dat.Add(" コード発行日時　" + Now );
            Dat.Add(" E-mail: registration@licence-desk.example");
            Dat.Add(" Registration Desk ");
 

            ClsSystem.PutStringData("Return.TXT", Dat);

            Process.Start("Notepad.EXE", "Return.TXT");
        }

    }
}
