/*
 * Builds two plain-text documents line by line, saves each under a fixed file name through
 * ClsSystem.PutStringData and opens it in Notepad. TourokuList makes the blank registration
 * request that carries the installation ID. TourokuReturn makes the reply, taking contact details
 * from a ClsUserTable and the code parts from a positional list. The methods share no state.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Licence.WellaNor.LorlaNo
{
    public class ClsTouroku
    {
        public ClsTouroku()
        {
        }

        public void TourokuList(string strID)
        {
            ArrayList arrSt = new ArrayList();

            // Each Add becomes one line of the file, so the order of the calls is the order of the
            // lines.
            arrSt.Add(" お手数ですが、以下の内容をご記入の上、");
            arrSt.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            arrSt.Add(" 後ほど、登録コードをお送りいたします。");
            arrSt.Add(" ");
            arrSt.Add(" ");
            arrSt.Add(" 送付先 : ");
            arrSt.Add(" FAX : 000-0000-0000 ");
            arrSt.Add(" TEL : 000-0000-0000 ");
            arrSt.Add(" WellaNor ");
            arrSt.Add(" ");
            arrSt.Add(" ");
            arrSt.Add(" 使用登録コードの請求");
            arrSt.Add(" ");
            arrSt.Add(" ID No : " + strID);
            arrSt.Add(" 使用者");
            arrSt.Add(" 御名前 : ");
            arrSt.Add(" 御住所 : ");
            arrSt.Add(" 御連絡先 ");
            arrSt.Add(" TEL : ");
            arrSt.Add(" FAX : ");
            arrSt.Add(" E-Mail : ");


            ClsSystem.PutStringData("Touroku.TXT", arrSt);

            // The relative file name resolves against the current working directory, the same as
            // in the write above. Process.Start returns without waiting for Notepad to close.
            System.Diagnostics.Process.Start("Notepad.EXE", "Touroku.TXT");

        }

        /// <summary>
        /// strDat is read by position and needs at least seven items: [1] is the ID, [6] is the
        /// expiry, and [0] and [2] to [5] are cast to string.
        /// </summary>
        public void TourokuReturn(
              ArrayList strDat
            , ClsUserTable DBUser
            )
        {
            ArrayList arrSt = new ArrayList();

            arrSt.Add(" TEL : " + DBUser.Tel);
            arrSt.Add(" FAX : " + DBUser.Fax);
            arrSt.Add(" E-Mail : " + DBUser.Email);

            string strC= (string)strDat[0];
            arrSt.Add(DBUser.Company);
            arrSt.Add(DBUser.UserName +" 様へ ");
            arrSt.Add(" ");
            arrSt.Add(" 登録を完了いたしました。");
            arrSt.Add(" 登録コードは以下のとおりです。");
            arrSt.Add(" ");
            arrSt.Add(" ID No : " + strDat[1]);
            arrSt.Add(" 使用期限 : " + strDat[6]);
            arrSt.Add(" ");
            // The four parts are joined with hyphens, so "12", "34", "56" and "78" give
            // "12-34-56-78".
            strC = (string)strDat[2] + "-";
            strC = strC + (string)strDat[3] + "-";
            strC = strC + (string)strDat[4] + "-";
            strC = strC + (string)strDat[5];

            arrSt.Add(" 設定コード: " + strC);
            arrSt.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
            arrSt.Add(" ");
            arrSt.Add(" ");
            // Today has a midnight time part, and ToString uses the current culture, so this line
            // shows a culture-formatted date with a zero time.
            string dt = System.DateTime.Today.ToString();
            arrSt.Add(" コード発行日時　" + dt);
            arrSt.Add(" FAX : 000-0000-0000 ");
            arrSt.Add(" TEL : 000-0000-0000 ");
            arrSt.Add(" WellaNor ");

            ClsSystem.PutStringData("Return.TXT", arrSt);

            System.Diagnostics.Process.Start("Notepad.EXE", "Return.TXT");

        }


    }
}
