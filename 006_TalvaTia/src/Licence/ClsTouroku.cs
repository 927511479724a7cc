/*
 * Builds fixed plain-text letters as lists of lines, writes them to a text file through
 * ClsSystem.PutStringData, then opens that file in Notepad for the user to read, fill in or print.
 * TourokuList and TourokuList2 produce the request form for a registration code and differ only in
 * the recipient address lines; FormLicenseUs picks one by ClsVersion.Address. TourokuReturn and
 * TourokuReturn2 produce the reply carrying the issued code, filling contact data from a
 * ClsUserTable and the code parts from a positional list. Each pair writes the same relative file
 * name, resolved against the current directory, so a later call overwrites the earlier file.
 */
using System;
using System.Collections;
using TalvaTia.SYS;
using System.Data.OleDb;
using System.Windows.Forms;
using System.Diagnostics;


namespace TalvaTia.Licence
{
    ///--------------------------------------------------------------
	/// <summary type="クラス">
	/// 使用者登録クラス
	/// </sammary>
    /// 

	public class ClsTouroku
	{
	/// <summary>
	///--- メモリライン初期化
	/// </summary>
		public ClsTouroku()
        {
        }
        //------------------------------------
        //--------------------
        public void TourokuList(string strID)
        {
            // Entries are added in the order they should appear in the written file, one text line
            // each.
            ArrayList paList = new ArrayList();

            // First block is fixed text: instructions and the recipient's contact details, with no
            // user data.
            paList.Add(" お手数ですが、以下の内容をご記入の上、");
            paList.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            paList.Add(" 後ほど、登録コードをお送りいたします。");
            paList.Add(" ");
            paList.Add(" ");
            paList.Add(" 送付先 : ");
            paList.Add(" FAX : 000-000-0002 ");
            paList.Add(" TEL : 000-000-0001 ");
            paList.Add(" E-mail: info@support.example ");
            paList.Add(" 〒000-0000 架空県架空市中央1-2-3 ");
            paList.Add(" サンプル技術センター　");
            paList.Add(" 　山田　太郎 ");
            paList.Add(" ");
            paList.Add(" ");

            // Second block is the form the user completes; only the ID line is pre-filled, from
            // strID, which FormLicenseUs passes as the displayed install ID. A null strID just
            // leaves the line as " ID No : ", since C# concatenation treats null as empty.
            paList.Add(" MtCAM　使用登録コードの請求");
            paList.Add(" ");
            paList.Add(" ID No : " +strID);
            paList.Add(" 使用者");
            paList.Add(" 御名前 : ");
            paList.Add(" 御住所 : " );
            paList.Add(" 御連絡先 ");
            paList.Add(" TEL : ");
            paList.Add(" FAX : ");
            paList.Add(" E-Mail : ");

            // Process.Start returns without waiting, so this method returns while Notepad is still
            // open.
            ClsSystem.PutStringData("Touroku.TXT", paList);
            //Notepadで表示します
            System.Diagnostics.Process.Start("Notepad.EXE", "Touroku.TXT");

        }
        //--------------------
        public void TourokuList2(string strID)
        {
            // Same text as TourokuList except the recipient lines below, which drop the postal
            // code and add department and title; keep the shared lines of both methods in step
            // when editing.
            ArrayList paList = new ArrayList();

            paList.Add(" お手数ですが、以下の内容をご記入の上、");
            paList.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
            paList.Add(" 後ほど、登録コードをお送りいたします。");
            paList.Add(" ");
            paList.Add(" ");
            paList.Add(" 送付先 : ");
            paList.Add(" FAX : 000-000-0002 ");
            paList.Add(" TEL : 000-000-0001 ");
            paList.Add(" E-mail: info@support.example ");
            paList.Add(" 架空県架空市中央1-2-3 ");
            paList.Add(" サンプル技術センター　機械電子・デザイン部 ");
            paList.Add(" 　主任研究員　山田　太郎　行 ");
            paList.Add(" ");
            paList.Add(" ");

            paList.Add(" MtCAM　使用登録コードの請求");
            paList.Add(" ");
            paList.Add(" ID No : " + strID);
            paList.Add(" 使用者");
            paList.Add(" 御名前 : ");
            paList.Add(" 御住所 : ");
            paList.Add(" 御連絡先 ");
            paList.Add(" TEL : ");
            paList.Add(" FAX : ");
            paList.Add(" E-Mail : ");

            // Same file name as TourokuList, so whichever variant runs last determines the file's
            // content.
            ClsSystem.PutStringData("Touroku.TXT", paList);
            //Notepadで表示します
            System.Diagnostics.Process.Start("Notepad.EXE", "Touroku.TXT");

        }
        //-------------------
        public void TourokuReturn(ArrayList strDat, ClsUserTable DBUser)
        {
            // strDat is read by position and must hold at least seven entries: [1] the ID, [2] to
            // [5] the four code groups, [6] the limit; a shorter list throws
            // ArgumentOutOfRangeException. Entries [0] and [2] to [5] are cast to string, so a
            // non-string there throws InvalidCastException, while [1] and [6] go through
            // concatenation and accept any type.
            ArrayList paList = new ArrayList();

            // The user's own contact lines come first, straight from DBUser; an empty field yields
            // a label with nothing after it.
            paList.Add(" TEL : " + DBUser.Tel);
            paList.Add(" FAX : " + DBUser.Fax);
            paList.Add(" E-Mail : " + DBUser.Email);
            string strkaji=(string)strDat[0];

            paList.Add(DBUser.Company);
            paList.Add(DBUser.UserName + " 様へ ");
            paList.Add(" ");
            paList.Add(" MtCAM　をご利用いただき誠にありがとうございます。");
            paList.Add(" 登録を完了いたしました。");
            paList.Add(" 登録コードは以下のとおりです。");
            paList.Add(" ");

            paList.Add(" ID No : " + strDat[1]);
            paList.Add(" 使用期限 : " + strDat[6]);
            paList.Add(" ");
            // Joins the four code groups with hyphens, e.g. "12", "34", "56", "78" gives " 設定コード:
            // 12-34-56-78".
            strkaji = (string)strDat[2]+ "-";
            strkaji = strkaji + (string)strDat[3] + "-";
            strkaji = strkaji + (string)strDat[4] + "-";
            strkaji = strkaji + (string)strDat[5];
            paList.Add(" 設定コード: " + strkaji);
            paList.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
            paList.Add(" ");
            paList.Add(" ");
            // DateTime.Today carries a midnight time and ToString uses the current culture, so the
            // issue-date text follows the machine's settings and normally includes a zero time
            // part.
            string sDat = DateTime.Today.ToString();
            paList.Add(" コード発行日時　" + sDat);
            paList.Add(" FAX : 000-000-0002 ");
            paList.Add(" TEL : 000-000-0001 ");
            paList.Add(" E-mail: info@support.example ");
            paList.Add(" 架空県架空市中央1-2-3 ");
            paList.Add(" サンプル技術センター　機械電子部 ");
            paList.Add(" 　主任研究員　山田　太郎　");

            // Every call overwrites Return.TXT.
            ClsSystem.PutStringData("Return.TXT", paList);
            //Notepadで表示します
            System.Diagnostics.Process.Start("Notepad.EXE", "Return.TXT");
        }
        //-------------------
        public void TourokuReturn2(ArrayList strDat, ClsUserTable DBUser)
        {
            // Same strDat layout and requirements as TourokuReturn; only the sender lines at the
            // end differ.
            ArrayList paList = new ArrayList();

            paList.Add(" TEL : " + DBUser.Tel);
            paList.Add(" FAX : " + DBUser.Fax);
            paList.Add(" E-Mail : " + DBUser.Email);

            string strkaji = (string)strDat[0];
            paList.Add(DBUser.Company);
            paList.Add(DBUser.UserName + " 様へ ");
            paList.Add(" ");
            paList.Add(" MtCAM　をご利用いただき誠にありがとうございます。");
            paList.Add(" 登録を完了いたしました。");
            paList.Add(" 登録コードは以下のとおりです。");
            paList.Add(" ");
            paList.Add(" ID No : " + strDat[1]);
            paList.Add(" 使用期限 : " + strDat[6]);
            paList.Add(" ");
             strkaji = (string)strDat[2] + "-";
            strkaji = strkaji + (string)strDat[3] + "-";
            strkaji = strkaji + (string)strDat[4] + "-";
            strkaji = strkaji + (string)strDat[5];
            paList.Add(" 設定コード: " + strkaji);
            paList.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
            paList.Add(" ");
            paList.Add(" ");
            string sDat = DateTime.Today.ToString();
            paList.Add(" コード発行日時　" + sDat);
            paList.Add(" FAX : 000-000-0002 ");
            paList.Add(" TEL : 000-000-0001 ");
            paList.Add(" E-mail: info@support.example ");
            paList.Add(" 架空県架空市中央1-2-3 ");
            paList.Add(" サンプル技術センター　機械電子・デザイン部 ");
            paList.Add(" 　主任研究員　山田　太郎 ");

            // Shares Return.TXT with TourokuReturn, so the last call wins.
            ClsSystem.PutStringData("Return.TXT", paList);
            //Notepadで表示します
            System.Diagnostics.Process.Start("Notepad.EXE", "Return.TXT");
        }
    }
}
