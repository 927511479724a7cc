/*
 * Sends a plain-text mail through an SMTP server, optionally with one attached file. The
 * addresses, subject, body and attachment path live in static fields, so the instance setters
 * change what every later static CreateMessage or CreateMessageWithAttachment call sends, and the
 * setters must run before the send call.
 */
using System.IO;
using System.Net.Mail;
using System.Collections;
using System.Net.Mime;

namespace TalvaTia.SYS
{
	/// <summary>
	/// ClsMail の概要の説明です。
	/// </summary>
	public class ClsMail
	{
		static private string MailAdrsFrom  = "sender@mail.example";
		static private string MailAdrsTo    = "recipient@mail.example";
		static private string FileName      = "";
		static private string Subject       = "";
		static private string MailBody      = "";


		public ClsMail()
		{
		}

		public void SetFrom(string str)
		{
			MailAdrsFrom = str;
		}

		public void SetTo(string str)
		{
			MailAdrsTo = str;
		}

		public void SetSubject(string str)
		{
			Subject = str;
		}

		/// <summary>
		/// Ends every line with CRLF, so ["a","b"] gives "a\r\nb\r\n"; an empty list gives an empty
		/// body.
		/// </summary>
		public void SetMailBody(ArrayList strList)
		{
			MailBody = "";
			foreach (string str in strList)
			{
				MailBody = MailBody + str + "\r\n";
			}

		}

		public void SetAttachment(string flnm)
		{
			FileName = flnm;
		}

		/// <summary>
		/// Signs in with the current process's default network credentials; Send blocks until the
		/// server takes the message and throws if it fails.
		/// </summary>
		static public void CreateMessage(string server)
		{
			//====================================================
			//SMTP変数
			//====================================================
			string MailServer = server;

			//メールメッセージ作成
			MailMessage mailMsg = new MailMessage(
				MailAdrsFrom, MailAdrsTo, 
				Subject, MailBody);
 
			//SMTPクライアント作成
			SmtpClient SmtpClient = new SmtpClient(MailServer);

			//認証情報
			SmtpClient.Credentials =
        	System.Net.CredentialCache.DefaultNetworkCredentials;
            
			//メール送信
			SmtpClient.Send(mailMsg);
		}

		static public void CreateMessageWithAttachment(string server)
		{
			//====================================================
			//SMTP変数
			//====================================================
			string MailServer = server;

			//メールメッセージ作成
			MailMessage mailMsg = new MailMessage(
				MailAdrsFrom, MailAdrsTo, 
				Subject, MailBody);

			// The attachment's date fields copy the file's own creation, write and access times,
			// read from FileName when the message is built.
			Attachment attachment = new Attachment(
				FileName, "application/octet-stream");

			ContentDisposition disposition = attachment.ContentDisposition;
			disposition.CreationDate 	 = File.GetCreationTime(FileName);
			disposition.ModificationDate = File.GetLastWriteTime(FileName);
			disposition.ReadDate 		 = File.GetLastAccessTime(FileName);

			mailMsg.Attachments.Add(attachment);

			//SMTPクライアント作成
			SmtpClient SmtpClient = new SmtpClient(MailServer);

			//認証情報
			SmtpClient.Credentials =
        	System.Net.CredentialCache.DefaultNetworkCredentials;
            
			//メール送信
			SmtpClient.Send(mailMsg);

			// Releases the file stream the attachment holds once the send has finished.
			attachment.Dispose();
		}
	}
}
