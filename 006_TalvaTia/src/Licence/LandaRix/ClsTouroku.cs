/*
 * Builds two plain-text Japanese letters for the licence registration exchange and writes each one
 * to a fixed file name through ClsSystem.PutStringData. Each letter is then opened in Notepad.
 * TourokuList makes the request form that the user fills in around a given ID. TourokuReturn makes
 * the reply that carries the registration code, built from a caller-supplied list of strings and a
 * ClsUserTable record. The write and the Notepad call use the same bare file name, so both must
 * resolve to the same folder for Notepad to show the file just written.
 */
namespace TalvaTia.Licence.LandaRix
{
    //===============================================================
    //  ̓o^ CLASS
    //===============================================================
    public class ClsTouroku
    {
        // R X g N^
        public ClsTouroku()
        {
        }
        //==============================================================
        // ID l̐ݒɕKvȏ𑗂mFt@Cpӏ܂
        //==============================================================
        public void TourokuList(string strID)
        {
            // ݒ
            System.Collections.ArrayList strDat = new System.Collections.ArrayList();
            // The form gives instructions, then the sender block, then the blank fields the user
            // completes.
            strDat.Add(" お手数ですが、以下の内容をご記入の上、");
            strDat.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            strDat.Add(" 後ほど、登録コードをお送りいたします。");
            strDat.Add(" ");
            strDat.Add(" 送付先 : ");
            strDat.Add(" FAX : 000-000-0001 ");
            strDat.Add(" TEL : 000-000-0002 ");
            strDat.Add(" 〒000-0000 見本市見本町1-1 ");
            strDat.Add(" 株式会社\u3000サンプル商事 ");
            strDat.Add(" ");
            strDat.Add(" 出勤退勤状況整理ソフト\u3000登録コードの請求");
            strDat.Add(" ");
            // strID is the only caller value in the form and is appended as is, so an empty ID
            // leaves a blank ID line.
            strDat.Add(" ID No : " + strID);
            strDat.Add(" 使用者");
            strDat.Add(" 御名前 : ");
            strDat.Add(" 御住所 : ");
            strDat.Add(" 御連絡先 ");
            strDat.Add(" TEL : ");
            strDat.Add(" FAX : ");
            strDat.Add(" E-Mail : ");
            // t@Ct@C
            TalvaTia.SYS.ClsSystem.PutStringData("Touroku.TXT", strDat);
            // m[gpbhŊJ
            System.Diagnostics.Process.Start("Notepad.EXE", "Touroku.TXT");
        }
        //==============================================================
        // ݒo^tɕKȃt@C𑗾B(ID̈ȊO͎)
        //==============================================================
        public void TourokuReturn(System.Collections.ArrayList strDat, ClsUserTable DBUser)
        {
            System.Collections.ArrayList strRtn = new System.Collections.ArrayList();
            // The reply opens with the user's own contact lines, taken straight from the
            // ClsUserTable record.
            strRtn.Add(" TEL : " + DBUser.Tel);
            strRtn.Add(" FAX : " + DBUser.Fax);
            strRtn.Add(" E-Mail : " + DBUser.Email);
            string strSum = (string)strDat[0];
            strRtn.Add(DBUser.Company);
            strRtn.Add(DBUser.UserName + " 様へ ");
            strRtn.Add(" ");
            strRtn.Add(" 出勤退勤状況整理ソフト\u3000をご利用いただき誠にありがとうございます。");
            strRtn.Add(" 登録を完了いたしました。");
            strRtn.Add(" 登録コードは以下のとおりです。");
            strRtn.Add(" ");
            // strDat is read by position: index 1 is the ID, index 6 the expiry, and indexes 2 to
            // 5 form the code. It must hold at least seven entries, or indexing throws.
            strRtn.Add(" ID No : " + strDat[1]);
            strRtn.Add(" 使用期限 : " + strDat[6]);
            strRtn.Add(" ");
            // Indexes 2 to 5 are cast to string, so any non-string entry there throws
            // InvalidCastException. They are joined with hyphens: "AB", "CD", "EF", "GH" gives
            // "AB-CD-EF-GH".
            strSum = (string)strDat[2] + "-";
            strSum = strSum + (string)strDat[3] + "-";
            strSum = strSum + (string)strDat[4] + "-";
            strSum += (string)strDat[5];
            strRtn.Add(" 設定コード: " + strSum);
            strRtn.Add("何かご不明な点や、不具合など\u3000ございましたら、下記へお問い合わせください。");
            strRtn.Add(" ");
            strRtn.Add(" ");
            // DateTime.Today has a midnight time part, so the issue stamp shows the date with
            // 0:00:00 in the current culture's format.
            string str = System.DateTime.Today.ToString();
            strRtn.Add(" コード発行日時\u3000" + str);
            strRtn.Add(" FAX : 000-000-0001 ");
            strRtn.Add(" TEL : 000-000-0002 ");
            strRtn.Add(" 〒000-0000 見本市見本町1-1 ");
            strRtn.Add(" 株式会社\u3000サンプル商事 ");
            // t@Ct@C
            TalvaTia.SYS.ClsSystem.PutStringData("Return.TXT", strRtn);
            // m[gpbhŊJ
            System.Diagnostics.Process.Start("Notepad.EXE", "Return.TXT");
        }
    }
}
