/*
 * Builds two plain-text forms line by line, saves each through ClsSystem.PutStringData and then
 * opens the saved file in Notepad. TourokuList makes a request form for a usage registration code
 * that carries the given ID. TourokuReturn makes the reply notice from a ClsUserTable record and a
 * list of values read by position. Both use relative file names, so the files land in the
 * process's current working directory.
 */
namespace TalvaTia.Licence.WellaNor.TomCAM
{
	using System;

	using System.Collections;
	using System.Diagnostics;

	using TalvaTia.SYS;

	public class ClsTouroku
	{
		public ClsTouroku()
		{
		}

		/// <summary>
		/// strID is joined into the ID line as it is; a null strID gives an empty value there,
		/// because C# string concatenation treats null as empty.
		/// </summary>
		public void TourokuList(string strID)
		{

			ArrayList strTemp = new ArrayList();

			strTemp.Add(" お手数ですが、以下の内容をご記入の上、");
			strTemp.Add(" 送付先へ、FAXまたはE-Mailで送付してください。");
			strTemp.Add(" 後ほど、登録コードをお送りいたします。");
			strTemp.Add(" ");
			strTemp.Add(" ");
			strTemp.Add(" 送付先 : ");
			strTemp.Add(" TEL　000-000-0000　FAX　000-000-0000");
			strTemp.Add(" E-mail: ");
			strTemp.Add(" サンプル商会 〒000-0000 見本市見本町1-1 見本ビル101");
			strTemp.Add(" ");
			strTemp.Add(" ");
			strTemp.Add(" TomCAM　使用登録コードの請求");
			strTemp.Add(" ");
			strTemp.Add(" ID No : " + strID);
			strTemp.Add(" 使用者");
			strTemp.Add(" 御名前 : ");
			strTemp.Add(" 御住所 : ");
			strTemp.Add(" 御連絡先 ");
			strTemp.Add(" TEL : ");
			strTemp.Add(" FAX : ");
			strTemp.Add(" E-Mail : ");

			// The file must be written before Notepad is started, since Notepad opens whatever is
			// on disk at that moment.
			ClsSystem.PutStringData("Touroku.TXT", strTemp);
			System.Diagnostics.Process.Start("Notepad.EXE","Touroku.TXT");
		}
	
		/// <summary>
		/// strDat needs at least seven entries: index 1 is the ID, 6 the expiry and 2 to 5 the
		/// parts of the setting code. Fewer entries throw ArgumentOutOfRangeException, and
		/// non-string entries at 0 and 2 to 5 throw InvalidCastException.
		/// </summary>
		public void TourokuReturn(ArrayList strDat , ClsUserTable DBUser)
		{
			ArrayList strTemp = new ArrayList();

			strTemp.Add(" TEL : " + DBUser.Tel);
			strTemp.Add(" FAX : " + DBUser.Fax);
			strTemp.Add(" E-Mail : " + DBUser.Email);

			string LanID	= (string)strDat[0];
			strTemp.Add(DBUser.Company);
			strTemp.Add(DBUser.UserName + " 様へ ");
			
			strTemp.Add(" ");
			strTemp.Add(" Cs3DGraph　をご利用いただき誠にありがとうございます。");
			strTemp.Add(" 登録を完了いたしました。");
			strTemp.Add(" 登録コードは以下のとおりです。");

			strTemp.Add(" ");
			strTemp.Add(" ID No : " + strDat[1]);
			strTemp.Add(" 使用期限 : " + strDat[6]);
			strTemp.Add(" ");
			// Joins entries 2 to 5 with hyphens, so "AB", "CD", "EF" and "GH" give "AB-CD-EF-GH".
			LanID = (string)strDat[2] + "-";
			LanID = LanID + (string)strDat[3] + "-";
			LanID = LanID + (string)strDat[4] + "-";
			LanID = LanID + (string)strDat[5];
	
			strTemp.Add(" 設定コード: " + LanID);
			strTemp.Add("何かご不明な点や、不具合など　ございましたら、下記へお問い合わせください。");
			strTemp.Add(" ");
			strTemp.Add(" ");

			// DateTime.Today has a midnight time part, so the text shows today's date with a zero
			// time in the current culture's format.
			string strdate = System.DateTime.Today.ToString();
			strTemp.Add(" コード発行日時　" + strdate);
			strTemp.Add(" FAX : 000-000-0000 ");
			strTemp.Add(" TEL : 000-000-0000 ");
			strTemp.Add(" WellaNor ");

			ClsSystem.PutStringData("Return.TXT", strTemp);
			System.Diagnostics.Process.Start("Notepad.EXE","Return.TXT");
		}
	}
}
