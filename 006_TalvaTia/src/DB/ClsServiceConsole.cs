/*
 * Starts a named SQL Server instance service once its security descriptor shows that authenticated
 * users may control it. Exec stores the argument in static ServiceName, which authChk and
 * serviceStart both read, so Exec must run first. Errors appear in message boxes instead of being
 * thrown.
 */
using System;
using System.Windows.Forms;
using System.Diagnostics;
using System.ServiceProcess;

namespace TalvaTia.DB
{
	public class ClsServiceConsole
	{
		private static string ServiceName="";

		public void Exec(string strArgs)
		{
			if(strArgs.Length==0)
			{
				MessageBox.Show("起動パラメータが指定されていません。","確認");
				return;
			}
			else
			{
				ServiceName=strArgs;
			}

			// Names without "MSSQL$", such as a default instance, are ignored without any message.
			if(ServiceName.Contains("MSSQL$"))
			{
				if(!authChk())
				{
					MessageBox.Show("標準ユーザーでもサービス起動・停止できない状態です。","確認");
				}
				else
					serviceStart();
			}
			else
				return;
		}
		public bool authChk()
		{
			bool bRet=false;
			try
			{
				ProcessStartInfo pStartInfo=new ProcessStartInfo();
				pStartInfo.FileName="sc.exe";
				pStartInfo.CreateNoWindow=true;
				pStartInfo.UseShellExecute=false;
				// Embedded quotes are stripped so the name stays a single quoted argument.
				pStartInfo.Arguments="sdshow \""+ServiceName.Replace("\"","")+"\"";
				pStartInfo.RedirectStandardOutput=true;

				Process p=Process.Start(pStartInfo);

				string strOutput="";

				strOutput=p.StandardOutput.ReadToEnd();

				p.WaitForExit(30000);
				p.Close();

				// The SDDL ACE allows Authenticated Users (AU) the start (RP), stop (WP) and
				// user-defined control (CR) rights. It is a plain text match, so the same rights
				// listed in another order give false.
				if(strOutput.Contains("(A;;RPWPCR;;;AU)"))
				{
					bRet=true;
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show("SQL Serverのサービス操作中にエラーが発生しました。詳細:\n"+ex.Message+"\n手動でSQL Serverのサービスを開始してください。","エラー",MessageBoxButtons.OK,MessageBoxIcon.Error);
				return bRet;
			}
			return bRet;
		}

		
		public void serviceStart()
		{
			try
			{
				ServiceController ctrl=new ServiceController(ServiceName,".");

				if(ctrl.Status==ServiceControllerStatus.Stopped)
				{
					ctrl.Start();
					// Waits until Running, giving up with an error after the timeout.
					ctrl.WaitForStatus(ServiceControllerStatus.Running,TimeSpan.FromMilliseconds(30000));
				}
				else if(ctrl.Status==ServiceControllerStatus.Paused)
				{
					// A paused service is stopped and started again, and the wait for Stopped has
					// no timeout.
					ctrl.Stop();
					ctrl.WaitForStatus(ServiceControllerStatus.Stopped);
					ctrl.Start();
					ctrl.WaitForStatus(ServiceControllerStatus.Running,TimeSpan.FromMilliseconds(30000));
				}
			}
			catch (Exception ex)
			{
				MessageBox.Show("SQL Serverのサービス操作中にエラーが発生しました。詳細:\n"+ex.Message+"\n手動でSQL Serverのサービスを開始してください。","エラー",MessageBoxButtons.OK,MessageBoxIcon.Error);
			}
		}

	}
}
