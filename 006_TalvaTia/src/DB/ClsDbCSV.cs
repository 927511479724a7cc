/*
 * Reads and writes text files by full path and coordinates writers through a companion flag file
 * named path plus ".CHK". OpenChk creates the flag and records it in a static list, Close deletes
 * it, and WriteChk and Append check the static Status before writing. Status and the flag list are
 * shared by every instance in the process, so one holder of a flag enables gated writes for all of
 * them.
 */
using System;
using System.IO;
using System.Collections;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.ClsFile;

namespace TalvaTia.DB
{
    public class ClsDbCSV
    {
        public static string strR = "R";
        public static string strRW = "RW";
        public static string strW = "W";
        /// <summary>
        /// Becomes 1 once Open or an OpenChk that finds no flag succeeds; only Close lowers it, to
        /// 0 when no recorded flag is left.
        /// </summary>
        public static int Status = 0;

        /// <summary>
        /// Reads the file and sets Status to 1 without checking for or creating a flag, so later
        /// WriteChk and Append calls are permitted.
        /// </summary>
        public ArrayList Open(string strFlnm, string strState)
        {
            string wChkFile = strFlnm + ".CHK";
            int iSts = 1;
            //読込専用はチェック不要

            ArrayList wList = new ArrayList();
            if (iSts==1)
            {
                wList = ClsSystem.GetStringData(0, strFlnm);
                Status = 1;

                //ヘッダーのみ
                ArrayList wTtl = PickUp(wList, 2);
            }
            else
            {
                string wFln = ClsFlnmData.GetFlnm(strFlnm);
                System.Windows.Forms.MessageBox.Show(wFln + " は現在使用中です");
                wList = null;
            }
            return wList;
        }

        /// <summary>
        /// Opens for writing only when no .CHK flag exists. Mode "R" reads even while the file is
        /// flagged, but then it neither sets Status nor rewrites the flag.
        /// </summary>
        public ArrayList OpenChk(string strFlnm, string strState)
        {
            string wChkFile = strFlnm + ".CHK";
            int iSts = 0;
            bool wLocked = System.IO.File.Exists(wChkFile);
            if( wLocked == false) iSts = 1;

            //ロックされており 読込み専用なら読込みOK
            if (strState.Equals(strR)) iSts = 1;

            ArrayList wList = new ArrayList();
            if (iSts==1)
            {
                wList = ClsSystem.GetStringData(0, strFlnm);
                if (!wLocked)
                {
                    Status = 1;

                    //使用中フラグ作成
                    //ヘッダーのみ
                    ArrayList wTtl = PickUp(wList, 2);
                    // The flag holds the file's first two lines, padded by PickUp when the file is
                    // shorter.
                    ClsSystem.PutStringData(wChkFile, wTtl);
                    // Close deletes only flags recorded here, so a flag that already existed at
                    // open time is left in place.
                    if (!wChkList.Contains(wChkFile)) wChkList.Add(wChkFile);
                }
            }
            else
            {
                string wFln = ClsFlnmData.GetFlnm(strFlnm);
                System.Windows.Forms.MessageBox.Show(wFln + " は現在使用中です");
                // Null means a flag exists and the mode was not "R".
                wList = null;
            }
            return wList;
        }

        private static ArrayList wChkList = new ArrayList();
        /// <summary>
        /// Deletes the flag only when OpenChk created it. Status is reset only when no flag created
        /// by OpenChk remains open.
        /// </summary>
        public void Close(string strFlnm)
        {
            string wChkFile = strFlnm + ".CHK";
            if (System.IO.File.Exists(wChkFile))
            { 
                if (wChkList.Contains(wChkFile))
                { 
                   //使用中フラグ削除
                   System.IO.File.Delete(wChkFile);
                   wChkList.Remove(wChkFile);
                   Status = (wChkList.Count > 0) ? 1 : 0;
                }
            }               
        }

        /// <summary>
        /// Returns null after a message when the file does not exist, so callers must check before
        /// using the list.
        /// </summary>
        public ArrayList Read(string strFlnm)
        {
            ArrayList wList = new ArrayList();
            if (System.IO.File.Exists(strFlnm))
            {
                wList = ClsSystem.GetStringData(0, strFlnm);
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(strFlnm + " が見つかりません");
                wList = null;
            }
            return wList;
        }

        public void Write(string strFlnm, ArrayList dList)
        {
            ClsSystem.PutStringData(strFlnm, dList);
        }

        /// <summary>
        /// Writes only while the shared Status is 1; otherwise it shows a message and nothing is
        /// written.
        /// </summary>
        public void WriteChk(string strFlnm,  ArrayList dList)
        {
            
            if (Status == 1)
            {
                ClsSystem.PutStringData(strFlnm, dList);
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(strFlnm + " 書込み許可がありません");
            }
        }

        public void Append(string strFlnm,  ArrayList dList)
        {
            if (Status == 1)
            {
                ClsSystem.AppendData(strFlnm, dList);
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(strFlnm + " 追加許可がありません");
            }
        }

        /// <summary>
        /// Returns exactly nn items: the first nn lines, with " " for each missing one. For
        /// example, one line and nn of 2 give that line and " ", and nn of 0 or less gives an empty
        /// list.
        /// </summary>
        public ArrayList PickUp(ArrayList dList, int nn)
        {
            ArrayList rList = new ArrayList();
            int Smax = dList.Count;
            for (int r = 0; r < nn; r++)
            {
                if (r < Smax)
                {
                    rList.Add(dList[r]);
                }
                else
                {
                    rList.Add(" ");
                }
            }
            return rList;
        }
    }
}
