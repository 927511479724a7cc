/*
 * Builds licence paperwork as plain text: TourokuList writes a registration request form carrying
 * the installation ID, and TourokuReturn writes a completion notice from a user record and the
 * issued code parts. Each method collects lines in an ArrayList, passes them to
 * ClsSystem.PutStringData under a fixed file name, and then opens that file in Notepad. The two
 * methods share no state and can be called in any order.
 */
using System;
using System.Collections;
using System.Data.OleDb;
using System.Diagnostics;
using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Licence.Rs232C
{
    //************************************************************************
    // 登録申込・登録完了のテキストを作成する
    //************************************************************************
    public class ClsTouroku
    {
       public ClsTouroku()
        {
        }

        //**** 登録申込内容のテキストファイルを作成し表示する ****
        public void TourokuList(string strID)
        {
            ArrayList s1=new ArrayList();;
            s1.Add(" お手数ですが、以下の内容をご記入の上、");
            s1.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            s1.Add(" 後ほど、登録コードをお送りいたします。");
            s1.Add(" " );
            s1.Add(" " );
            s1.Add(" 送付先 : ");
            s1.Add(" TEL　000-000-0000　FAX　000-000-0000");
            s1.Add(" E-mail: " );
            s1.Add(" サンプル商会 〒000-0000 架空市見本町1-1 見本ビル101");
            s1.Add(" ");
            s1.Add(" ");
            s1.Add(" NcDataCom　使用登録コードの請求");
            s1.Add(" ");
            s1.Add(" ID No : " + strID);
            s1.Add(" 使用者");
            s1.Add(" 御名前 : "    );
            s1.Add(" 御住所 : "    );
            s1.Add(" 御連絡先 ");
            s1.Add(" TEL : "       );
            s1.Add(" FAX : "       );
            s1.Add(" E-Mail : "    );
 
            // The file is written and then opened by the same relative name, so both resolve
            // against the process's current directory rather than the program folder.
            ClsSystem.PutStringData("Touroku.TXT", s1);
            Process.Start("Notepad.EXE", "Touroku.TXT");
        }


         //**** 登録完了通知のテキストファイルを作成し表示する ****
        public void TourokuReturn(ArrayList strDat,
                                        ClsUserTable DBUser)
        {
            ArrayList s1=new ArrayList();

            s1.Add(" TEL : " + DBUser.Tel);
            s1.Add(" FAX : " + DBUser.Fax);
            s1.Add(" E-Mail : " + DBUser.Email);

            // strDat must hold at least seven items: index 1 is the ID, 2 to 5 are the setting
            // code parts and 6 is the expiry. Fewer items throw ArgumentOutOfRangeException.
            string s2 = (string)strDat[0];

            s1.Add(DBUser.Company);
            s1.Add(DBUser.UserName + " 様へ ");
            s1.Add(" ");
            s1.Add(" NcDataCom　をご利用いただき誠にありがとうございます。");
            s1.Add(" 登録を完了いたしました。");
            s1.Add(" 登録コードは以下のとおりです。");
            s1.Add(" ");
            s1.Add(" ID No : "  + strDat[1]);
            s1.Add(" 使用期限 : " +strDat[6]);
            s1.Add(" ");
            // Parts 2 to 5 are joined with hyphens, so "AB", "CD", "EF", "GH" become
            // "AB-CD-EF-GH". Each part must be a string or null, or the cast throws.
            s2  = (string)strDat[2]+"-";
            s2 += (string)strDat[3]+"-";
            s2 += (string)strDat[4]+"-";
            s2 += (string)strDat[5];
            s1.Add(" 設定コード: " + s2);
            s1.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
            s1.Add(" ");
            s1.Add(" ");

            // Today carries a midnight time, so the default ToString prints the date followed by
            // the current culture's rendering of 0:00:00.
            string strDate = System.DateTime.Today.ToString();
            s1.Add(" コード発行日時　" + strDate);
            s1.Add(" FAX : 000-000-0000 ");
            s1.Add(" TEL : 000-000-0000 ");
            s1.Add(" WellaNor ");
            ClsSystem.PutStringData("Return.TXT", s1);
            Process.Start("Notepad.EXE", "Return.TXT");
        }



    }
}
