/*
 * Splits file paths into folder, name and extension with static string helpers, and builds full
 * paths under folders held by ClsNcEnv, upper-casing them and forcing a required extension. An
 * instance stores the parts of one path after Set, and SetData also fills DataList from
 * ClsSystem.GetStringData. GetFiles and GetFileList wrap DirectoryInfo.GetFiles for one folder and
 * a search pattern.
 */
using System;
using System.IO;

namespace TalvaTia.ClsFile
{
    public class ClsFlnmData
    {
        public string DirPath;
        public string strFlnm;
        public string strExt;
        public string strName;
        /// <summary>
        /// Created here and not reset by Init, so Init leaves loaded data in place.
        /// </summary>
        public System.Collections.ArrayList DataList = new System.Collections.ArrayList();
        //-----
        public ClsFlnmData()
        {
            Init();
        }
        public void Init()
        {
            DirPath = "";
            strFlnm = "";
            strName = "";
            strExt = "";
        }
        public void Set(string str)
        {
            // GetPath keeps the trailing separator, and strExt carries no dot.
            DirPath = GetPath(str);
            strFlnm = GetFlnm(str);
            strExt = GetFlnmExt(strFlnm);
            strName = GetFlnmNonExt(strFlnm);
        }
//--- data get --------------------
        public void SetData(string str)
        {
            Set(str);
            DataList = SYS.ClsSystem.GetStringData(0,str );
        }
        public static  string GetFlnmExt(string str)
        {
            int ChkCount = SYS.ClsValue.GetCtChar( str ,'.');
            string strExt = "";
            if (ChkCount > 0)
            {
                //--- extension ----------------
                string[] split = str.Split('.');
                // Takes the split element at the index GetCtChar returns; Split removes the dots,
                // so the extension has no leading dot, and a count of zero leaves it empty.
                strExt = split[ChkCount];
            }
            return strExt;
        }
        public static string GetFlnmNonExt(string str)
        {
            string strExt = GetFlnmExt(str);
            // Only the extension letters are cut, so the dot stays: with extension "txt",
            // "report.txt" gives "report.".
            string Ret = GetFlnmExtOff(str, strExt);
            return Ret;
        }
        public static string GetFlnmExtOff(string Flnm,string ext)
        {
            string strA = Flnm;
            // A name not ending with ext comes back unchanged; an empty ext always matches and
            // removes nothing.
            bool chkA = Flnm.EndsWith(ext);
            if (chkA)
            {
                int chkCount = Flnm.Length;
                int extCount = ext.Length;
                strA = Flnm.Substring(0, chkCount - extCount);
            }
            return strA;
        }
        public static string ChgExt(string str, string ExtA)
        {
            string strExt   = GetFlnmExt(str);
            string Flnm     = GetFlnmExtOff(str, strExt);
            // ExtA is appended after the kept dot, so it is given without one: ChgExt("a.txt",
            // "csv") gives "a.csv".
            Flnm += ExtA;
            return Flnm;
        }
        //-----
        public static string GetHfpFlnm( string Flnm, TalvaTia.NC.ClsNcEnv NcEnv )
        {
            // A backslash is inserted only when the folder is non-empty and does not already end
            // with one.
            string strFlnm = NcEnv.strHfpDir;
            int chk = strFlnm.Length;
            if (chk > 0)
            {
                if (strFlnm[chk - 1] == '\\')
                {
                    strFlnm += Flnm;
                }
                else
                {
                    strFlnm = strFlnm + '\\' + Flnm;
                }
            }
            else
            {
                strFlnm += Flnm;
            }
            // Upper-casing first makes the extension checks ignore case, and the returned path is
            // all upper case.
            string strFlnm2 = strFlnm.ToUpper();

            string HfpExtA = ".PAI";
            string HfpExtB = ".PAA";
            // AbsInc 0 makes .PAA the wanted extension and .PAI the one to swap; any other value
            // reverses them. With 0, "part.pai" becomes "PART.PAI" and then "PART.PAA", and "part"
            // becomes "PART.PAA".
            if (NcEnv.NcDef.AbsInc == 0 )
            {
                {
                    HfpExtA = ".PAA";
                    HfpExtB = ".PAI";
                }
            }
            if (strFlnm2.EndsWith(HfpExtA) == false)
            {
                if (strFlnm2.EndsWith(HfpExtB) == true)
                {
                    strFlnm2 = strFlnm2.Replace(HfpExtB, HfpExtA);
                }
                else
                {
					strFlnm2 += HfpExtA;
                }
            }
            return strFlnm2;
        }
        public static string GetNcFlnm(string Flnm, TalvaTia.NC.ClsNcEnv NcEnv)
        {
            string strFlnm = NcEnv.strNcDir;
            int chk = strFlnm.Length;
            if (chk > 0)
            {
                if (strFlnm[chk - 1] == '\\')
                {
                    strFlnm += Flnm;
                }
                else
                {
                    strFlnm = strFlnm + '\\' + Flnm;
                }
            }
            else
            {
                strFlnm += Flnm;
            }
            string strFlnm2 = strFlnm.ToUpper();
            // Appends .NC unless already present, so "job" under folder C:\NC gives C:\NC\JOB.NC.
            if (strFlnm2.EndsWith(".NC") == false)
            {
                strFlnm2 += ".NC";
            }
            return strFlnm2;
        }
        public static string GetTmpFlnm( string Flnm, TalvaTia.NC.ClsNcEnv NcEnv )
        {
            string strFlnm = NcEnv.strTmpDir;
            int chk = strFlnm.Length;
            if (chk > 0)
            {
                if (strFlnm[chk - 1] == '\\')
                {
                    strFlnm += Flnm;
                }
                else
                {
                    strFlnm = strFlnm + '\\' + Flnm;
                }
            }
            else
            {
                strFlnm += Flnm;
            }
            string strFlnm2 = strFlnm.ToUpper();
            if (strFlnm2.EndsWith(".TMP") == false)
            {
                strFlnm2 += ".TMP";
            }
            return strFlnm2;
        }
        public static string GetFlnm( string Flnm, TalvaTia.NC.ClsNcEnv NcEnv )
        {
            // Uses strTmpDir and .TMP, giving the same path as GetTmpFlnm through one combined
            // check.
            string strFlnm = NcEnv.strTmpDir;
			int count = strFlnm.Length;

			if( count == 0 || strFlnm[count-1] == '\\' )
			{
                strFlnm += Flnm;
			}
			else
			{
				strFlnm = strFlnm +'\\'+Flnm;
			}
            string strFlnm2 = strFlnm.ToUpper();
            if (strFlnm2.EndsWith(".TMP") == false)
            {
                                  strFlnm2 = strFlnm2 + ".TMP";
            }
            return strFlnm2;
		}
        public static string GetPath(string Flnm)
        {
            int count = Flnm.Length;
                string strA = "";
            // Scans backward down to index 1, so a separator only at index 0 is not found; with no
            // separator the result is empty, otherwise the folder with its trailing separator,
            // e.g. C:\a\b.txt gives C:\a\.
            for (int ii = count - 1; ii > 0; ii--)
            {
                char chr = Flnm[ii];
                if(chr == '\\' || chr == Path.DirectorySeparatorChar)
                {
                    strA = Flnm.Substring(0, ii + 1);
                    break;
                }
            }

            return strA;
        }
        public static string GetFlnm(string Flnm)
        {
            int count = Flnm.Length;
            string strA = Flnm;
            for (int ii = count - 1; ii > 0; ii--)
            {
                char chr = Flnm[ii];
                // Only a backslash counts here, unlike GetPath, so a name without one is returned
                // whole.
                if(chr == '\\')
                {
                    strA = Flnm.Substring(ii+1);
                    break;
                }
            }

            return strA;
        }
//
        public static string DelQuotation( string  str )
        {
            string strA = str;
            strA = strA.Replace("\"", "");
            return strA;
        }
        public static string ChkPath(string strPath)
        {
            strPath = DelQuotation(strPath);
            // Removes quotes, then adds the platform separator unless a backslash or that
            // separator already ends the path.
            if (strPath.EndsWith("\\") == false && strPath.EndsWith(Path.DirectorySeparatorChar.ToString()) == false)
            {
                strPath += Path.DirectorySeparatorChar;
            }
            return strPath;
        }
		public static string MakeFlnm(string strPath, string strFlnm )
		{
            strPath = ChkPath(strPath);
            string strData = strPath + strFlnm;
            return strData;
		}

        public static System.Collections.ArrayList GetFiles(string strDir,string strFileType)
        {
            DirectoryInfo di = new DirectoryInfo(strDir);
            //------
            System.Collections.ArrayList flList = new System.Collections.ArrayList();
            // strFileType is a search pattern such as "*.txt"; the list holds FileInfo objects
            // from this folder only, and a missing folder throws DirectoryNotFoundException.
            FileInfo[] files = di.GetFiles(strFileType);
            int count = files.Length;
            for (int ii = 0; ii < count; ii++)
            {
                flList.Add(files[ii]);
            }
            return flList;
        }
        public static System.Collections.ArrayList GetFileList(string strDir, string strFileType)
        {
            System.IO.DirectoryInfo di = new System.IO.DirectoryInfo(strDir);
            //------
            System.Collections.ArrayList flList = new System.Collections.ArrayList();
            FileInfo[] files = di.GetFiles(strFileType);
            int count = files.Length;
            for (int ii = 0; ii < count; ii++)
            {
                System.IO.FileInfo item = files[ii];
                // Stores the file name only, without its folder.
                flList.Add(item.Name);
            }
            return flList;
        }
    }//public class ClsFlnmData
}
