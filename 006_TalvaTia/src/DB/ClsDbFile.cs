/*
 * Reads and writes one dated data file stored as strDir\yyyy\mm\name, where the name has the form
 * yyyymmdd.code.ext. Set or Set(path, name) must run first, because every other method rebuilds
 * the full path from strDir, yy, mm and strFln, and each one first rewrites strDir to end in a
 * backslash. OpenChk creates a .CHK flag beside the file and marks this instance as its owner,
 * Close removes it, and WriteChk and Append check the static Status, which all instances share.
 * MakeDirYYMM creates the year and month folders that the path expects.
 */
using System;
using System.IO;
using System.Collections;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.ClsFile;

namespace TalvaTia.DB
{
    public class ClsDbFile
    {
        public static string strR = "R";
        public static string strRW = "RW";
        public static string strW = "W";
        /// <summary>
        /// Shared by every ClsDbFile, so it reflects the latest Open, flag-creating OpenChk or
        /// owning Close on any instance.
        /// </summary>
        public static int Status = 0;

        public int yy = 0;
        public int mm = 0;
        public int dd = 0;
        public string strDir = "";
        public string strCOD = "";
        public string strFln = "";
        public string strExt = "CSV";
        public string strChk = "CHK";
        /// <summary>
        /// True only for the instance whose OpenChk created the flag; Close deletes the flag only
        /// in that case.
        /// </summary>
        private bool bChkOwn = false;

        /// <summary>
        /// Expects at least three dot-separated parts, or an index exception is thrown. The fields
        /// come from the first three parts, while strFln keeps the whole name for building paths.
        /// </summary>
        public void Set(string strName)
        {
            string[] word = strName.Split('.');
            SetYMD(word[0]);
            strCOD = word[1];
            strExt = word[2];
            strFln = strName;
        }

        public void Set( string strPath, string strName)
        {
            strDir = strPath;
            Set(strName);
        }

        /// <summary>
        /// Needs at least eight characters: positions 0-3 hold the year, 4-5 the month and 6-7 the
        /// day.
        /// </summary>
        public void SetYMD(string str)
        {
            string strY = str.Substring(0,4);
            string strM = str.Substring(4,2);
            string strD = str.Substring(6,2);
            yy = ClsValue.StrToInt(strY);
            mm = ClsValue.StrToInt(strM);
            dd = ClsValue.StrToInt(strD);
        }
        /// <summary>
        /// Rebuilds the name from the fields with zero padding. It can differ from strFln, which
        /// the file paths use, for example when the first part is longer than eight characters or
        /// the name has more than three parts.
        /// </summary>
        public string GetFlnm()
        {
            string rFlnm = yy.ToString("0000");
            rFlnm += mm.ToString("00");
            rFlnm += dd.ToString("00");
            rFlnm = rFlnm + "." + strCOD;
            rFlnm = rFlnm + "." + strExt;
            return rFlnm;
        }

        /// <summary>
        /// Builds the relative part only, e.g. yy 12 and mm 3 give "0012\03\"; the local strDir
        /// hides the field.
        /// </summary>
        public string GetPathYM()
        {
            string strDir = "";
             strDir = strDir + yy.ToString("0000") + "\\";
             strDir = strDir + mm.ToString("00") + "\\";
            return strDir;
        }

        /// <summary>
        /// Adds a trailing backslash when missing so that names can be appended directly; an empty
        /// path becomes a lone backslash.
        /// </summary>
        public string ChkPath(string strPath)
        {
            if( strPath.EndsWith("\\")==false)
            {
                strPath = strPath + "\\";
            }
            return strPath;
        }

        /// <summary>
        /// Reads without checking for or creating a flag and sets the shared Status to 1.
        /// </summary>
        public ArrayList Open( string strState)
        {

            strDir = ChkPath(strDir);
            string strPath = strDir + GetPathYM();
            string wFln = strPath + strFln;
            string wChkFile = wFln + "." + strChk;
            int iSts = 1;
            //読み込み専用はファイルチェックなし

            ArrayList wList = new ArrayList();
            if (iSts == 1)
            {
                wList = ClsSystem.GetStringData(0, wFln);
                Status = 1;

                //ヘッダーのみ
                ArrayList wTtl = PickUp(wList, 2);
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(strFln + " は現在使用中です");
                wList = null;
            }
            return wList;
        }

        /// <summary>
        /// Same locking rule as ClsDbCSV.OpenChk: opens when there is no flag, or in mode "R" even
        /// if a flag exists; only an open that finds no flag writes a two-line flag and sets Status.
        /// </summary>
        public ArrayList OpenChk(string strState)
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + GetPathYM();
            string wFln = strPath + strFln;
            string wChkFile = wFln + "." + strChk;
            int iSts = 0;
            if (System.IO.File.Exists(wChkFile) == false) iSts = 1;

            //ロックされており 読込み専用なら読込みOK
            if (strState.Equals(strR)) iSts = 1;

            ArrayList wList = new ArrayList();
            if (iSts == 1)
            {
                wList = ClsSystem.GetStringData(0, wFln);

                //使用中フラグ作成
                //ヘッダーのみ
                ArrayList wTtl = PickUp(wList, 2);
                // Checked again after the read so that only an open that finds no flag takes
                // ownership. In mode "R" with a flag present, Status and ownership stay unchanged.
                if (System.IO.File.Exists(wChkFile) == false)
                {
                    Status = 1;
                    ClsSystem.PutStringData(wChkFile, wTtl);
                    bChkOwn = true;
                }
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(strFln + " は現在使用中です");
                // Null means a flag exists and the mode was not "R".
                wList = null;
            }
            return wList;
        }

        public void Close()
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + GetPathYM();
            string wFln = strPath + strFln;
            string wChkFile = wFln + "." + strChk;
            // If the flag file is already gone, ownership and Status stay as they were.
            if (System.IO.File.Exists(wChkFile))
            {
                if (bChkOwn)
                {
                    //使用中フラグ削除
                    System.IO.File.Delete(wChkFile);
                    bChkOwn = false;
                    Status = 0;
                }
            }
        }

        public ArrayList Read()
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + GetPathYM();
            string wFln = strPath + strFln;
            string wChkFile = wFln + "." + strChk;
            ArrayList wList = new ArrayList();
            if (System.IO.File.Exists(wFln))
            {
                wList = ClsSystem.GetStringData(0, wFln);
            }
            else
            {
                // For a missing file, shows a message and then returns null, so callers must
                // check.
                System.Windows.Forms.MessageBox.Show(strFln + " が見つかりません");
                wList = null;
            }
            return wList;
        }

        public void Write(ArrayList dList)
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + GetPathYM();
            string wFln = strPath + strFln;
            string wChkFile = wFln + "." + strChk;
            ClsSystem.PutStringData(wFln, dList);
        }

        /// <summary>
        /// Gated only by the shared Status, so a write is allowed whenever any instance has opened
        /// a file.
        /// </summary>
        public void WriteChk( ArrayList dList)
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + GetPathYM();
            string wFln = strPath + strFln;
            string wChkFile = wFln + "." + strChk;
            if (Status == 1)
            {
                ClsSystem.PutStringData(wFln, dList);
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(strFln + " 書込み許可がありません");
            }
        }

        public void Append(ArrayList dList)
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + GetPathYM();
            string wFln = strPath + strFln;
            string wChkFile = wFln + "." + strChk;
            if (Status == 1)
            {
                ClsSystem.AppendData(wFln, dList);
            }
            else
            {
                System.Windows.Forms.MessageBox.Show(strFln + " 追加許可がありません");
            }
        }

        /// <summary>
        /// Works like ClsDbCSV.PickUp: returns exactly nn items, padded with " ".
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

        /// <summary>
        /// Uses the yy parameter, not the field, and creates strDir\yyyy when it is missing.
        /// </summary>
        public void MakeDirYY(int yy)
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + yy.ToString("0000");
            if( Directory.Exists(strPath)==false)
            {
                Directory.CreateDirectory(strPath);
            }
        }

        /// <summary>
        /// Creates strDir\yyyy and then strDir\yyyy\mm, the folders GetPathYM points to; e.g. yy 12
        /// and mm 3 create 0012 and 0012\03 under strDir.
        /// </summary>
        public void MakeDirYYMM(int yy, int mm)
        {
            strDir = ChkPath(strDir);
            string strPath = strDir + yy.ToString("0000");
            if (Directory.Exists(strPath) == false)
            {
                Directory.CreateDirectory(strPath);
            }
            strPath = ChkPath(strPath);
            strPath = strPath + mm.ToString("00");
            if (Directory.Exists(strPath) == false)
            {
                Directory.CreateDirectory(strPath);
            }
        }
    }
}
