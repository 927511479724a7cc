/*
 * Builds the text files for a two-step registration exchange and opens each file in Notepad. The
 * three step-one methods fill a fixed request form in which only the ID is pre-filled, leaving the
 * user's name, address and contact lines for the user to complete; they differ only in the send-to
 * lines. The step-two method builds a reply from a user record and a list of code parts. Every
 * method collects its lines in an ArrayList, passes the list to ClsSystem.PutStringData under a
 * relative file name, then starts Notepad with that same name.
 */
using System;
using TalvaTia.SYS;
using System.Diagnostics;
using System.Windows.Forms;
using TalvaTia.Licence.WellaNor.PersonList;
using System.Collections;

namespace TalvaTia.Licence.WellaNor.PersonList
{
    /// <summary>
    /// Holds no state; the empty constructor and the independent methods can be called in any
    /// order.
    /// </summary>
    public class ClsTouroku
    {
        public ClsTouroku()
        {

        }

        /// <summary>
        /// 使用登録依頼STEP1   WellaNor団体登録 
        /// </summary>
        public void TourokuListWellaNor(string strID)
        {
            // The list order is the line order handed to ClsSystem.PutStringData, and
            // Process.Start returns without waiting for Notepad to close.
            ArrayList aTouroku = new ArrayList();

            aTouroku.Add(" お手数ですが、以下の内容をご記入の上、");
            aTouroku.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            aTouroku.Add(" 後ほど、登録コードをお送りいたします。");
            aTouroku.Add(" ");
            aTouroku.Add(" ");
            aTouroku.Add(" 送付先 : ");
            aTouroku.Add(" FAX : 0000-00-0001 ");
            aTouroku.Add(" TEL : 0000-00-0001 ");
            aTouroku.Add(" 　WellaNor ");
            aTouroku.Add(" ");
            aTouroku.Add(" ");
            aTouroku.Add(" データベース　使用登録コードの請求");
            aTouroku.Add(" ");
            // The ID is the only value filled in; the name, address and contact lines end at their
            // labels so the user can complete them.
            aTouroku.Add(" ID No : " + strID);
            aTouroku.Add(" 使用者");
            aTouroku.Add(" 御名前 : ");
            aTouroku.Add(" 御住所 : ");
            aTouroku.Add(" 御連絡先 ");
            aTouroku.Add(" TEL : ");
            aTouroku.Add(" FAX : ");
            aTouroku.Add(" E-Mail : ");

            // 書き込み
            ClsSystem.PutStringData(@"Touroku.TXT", aTouroku);

            // ノートパット起動
            System.Diagnostics.Process.Start("Notepad.EXE", @"Touroku.TXT");
        }

        /// <summary>
        /// 使用登録依頼STEP1 K-FIXソフト団体登録
        /// </summary>
        public void TourokuListValdaDex(string strID)
        {
            // Same form as TourokuListWellaNor except for the send-to lines.
            ArrayList aTouroku = new ArrayList();

            // Only the send-to block differs from TourokuListWellaNor: it gives an e-mail address
            // instead of a FAX number, plus a different phone number and sender name.
            aTouroku.Add(" お手数ですが、以下の内容をご記入の上、");
            aTouroku.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            aTouroku.Add(" 後ほど、登録コードをお送りいたします。");
            aTouroku.Add(" ");
            aTouroku.Add(" ");
            aTouroku.Add(" 送付先 : ");
            aTouroku.Add(" E-mail : registration@contact.example");
            aTouroku.Add(" TEL : 0000-00-0002 ");
            aTouroku.Add(" 　K-Fix ");
            aTouroku.Add(" ");
            aTouroku.Add(" ");
            aTouroku.Add(" データベース　使用登録コードの請求");
            aTouroku.Add(" ");
            aTouroku.Add(" ID No : " + strID);
            aTouroku.Add(" 使用者");
            aTouroku.Add(" 御名前 : ");
            aTouroku.Add(" 御住所 : ");
            aTouroku.Add(" 御連絡先 ");
            aTouroku.Add(" TEL : ");
            aTouroku.Add(" FAX : ");
            aTouroku.Add(" E-Mail : ");

            // 書き込み
            ClsSystem.PutStringData(@"Touroku.TXT", aTouroku);

            // ノートパット起動
            System.Diagnostics.Process.Start("Notepad.EXE", @"Touroku.TXT");
        }

        /// <summary>
        /// 使用登録依頼STEP1   不許可
        /// </summary>
        public void TourokuList(string strID)
        {
            // The text is identical to TourokuListWellaNor.
            ArrayList aTouroku = new ArrayList();

            // The output is identical to TourokuListWellaNor, including the send-to lines.
            aTouroku.Add(" お手数ですが、以下の内容をご記入の上、");
            aTouroku.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            aTouroku.Add(" 後ほど、登録コードをお送りいたします。");
            aTouroku.Add(" ");
            aTouroku.Add(" ");
            aTouroku.Add(" 送付先 : ");
            aTouroku.Add(" FAX : 0000-00-0001 ");
            aTouroku.Add(" TEL : 0000-00-0001 ");
            aTouroku.Add(" 　WellaNor ");
            aTouroku.Add(" ");
            aTouroku.Add(" ");
            aTouroku.Add(" データベース　使用登録コードの請求");
            aTouroku.Add(" ");
            aTouroku.Add(" ID No : " + strID);
            aTouroku.Add(" 使用者");
            aTouroku.Add(" 御名前 : ");
            aTouroku.Add(" 御住所 : ");
            aTouroku.Add(" 御連絡先 ");
            aTouroku.Add(" TEL : ");
            aTouroku.Add(" FAX : ");
            aTouroku.Add(" E-Mail : ");

            // 書き込み
            ClsSystem.PutStringData(@"Touroku.TXT", aTouroku);

            // ノートパット起動
            System.Diagnostics.Process.Start("Notepad.EXE", @"Touroku.TXT");
        }

        /// <summary>
        /// 使用登録依頼STEP2    メール返信用
        /// </summary>
        public void TourokuReturn(ArrayList strDat, ClsPersonListUserTable DBUser)
        {
            // The reply begins with the user's TEL, FAX and E-Mail lines, followed by the company
            // name and the greeting.
            ArrayList aRtn = new ArrayList();


            aRtn.Add(" TEL : " + DBUser.Tel);
            aRtn.Add(" FAX : " + DBUser.Fax);
            aRtn.Add(" E-Mail : " + DBUser.Email);

            // strDat must hold at least seven entries, indices 0 to 6, or indexing throws
            // ArgumentOutOfRangeException; entries 0 and 2 to 5 are cast to string and throw
            // InvalidCastException if they hold anything else, while entries 1 and 6 are joined
            // through string concatenation.
            string sPw = (string)strDat[0];

            aRtn.Add(DBUser.Company);
            aRtn.Add(DBUser.UserName + " 様へ ");
            aRtn.Add(" ");
            aRtn.Add(" 本ソフト をご利用いただき誠にありがとうございます。");
            aRtn.Add(" 登録を完了いたしました。");
            aRtn.Add(" 登録コードは以下のとおりです。");
            aRtn.Add(" ");
            aRtn.Add(" ID No : " + strDat[1]);
            aRtn.Add(" 使用期限 : " + strDat[6]);
            aRtn.Add(" ");

            // The four code parts are joined with hyphens; for example, parts "A1", "B2", "C3" and
            // "D4" give "A1-B2-C3-D4".
            sPw = (string)strDat[2] + "-";
            sPw = sPw + (string)strDat[3] + "-";
            sPw = sPw + (string)strDat[4] + "-";
            sPw = sPw + (string)strDat[5];

            aRtn.Add(" 設定コード: " + sPw);
            aRtn.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
            aRtn.Add(" ");
            aRtn.Add(" ");
            // DateTime.Today carries a midnight time, so this text shows the date with a zero time
            // in the current culture's format, not the actual time the code was issued.
            string strD = DateTime.Today.ToString();
            aRtn.Add(" コード発行日時　" + strD);
            aRtn.Add(" 　Example Support　");

            // 書き込み
            ClsSystem.PutStringData(@"Return.TXT", aRtn);

            // ノートパット起動
            System.Diagnostics.Process.Start("Notepad.EXE", @"Return.TXT");
        }

    }
}
