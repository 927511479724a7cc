/*
 * Lists the files of a folder as ClsFile objects holding each path with its creation, write and
 * access times, filters them by name prefix or extension, and turns them into ListView rows.
 * ClsFileList extends ArrayList; its GetFiles overloads return new lists rather than filling the
 * current one, while FilesCopy works on the items already held. ClsFileDateNo selects names by
 * fixed character positions and by the text between '-' and '.', and asks the user through a
 * message box before returning a chosen data file path.
 */
using System;
using System.Collections;
using System.IO;

namespace TalvaTia.ClsFile
{
    public class ClsFile
    {
        /// <summary>
        /// Full path as passed to Set; the ListView and SetDate methods read it, so Set or an
        /// assignment must come first.
        /// </summary>
        public string strFileName ;
        public DateTime DateCreate;
        public DateTime DateUpdate;
        public DateTime DateAccess;

        public void Set(string strName)
        {
            strFileName = strName;
            // The timestamps are local times read once here; later changes on disk are not seen
            // until Set runs again.
            DateCreate = System.IO.File.GetCreationTime(strName);
            DateUpdate = System.IO.File.GetLastWriteTime(strName);
            DateAccess = System.IO.File.GetLastAccessTime(strName);
        }

        public System.Windows.Forms.ListViewItem GetListViewItem(int no)
        {
            string[] strA = new string[5];
            strA[0] = no.ToString();
            strA[1] = strFileName;
            // The "hh" specifier is the 12-hour clock with no AM/PM marker, so 01:00 and 13:00
            // print alike.
            strA[2] = DateCreate.ToString("yyyy/MM/dd hh:mm:ss");
            strA[3] = DateUpdate.ToString("yyyy/MM/dd hh:mm:ss");
            strA[4] = DateAccess.ToString("yyyy/MM/dd hh:mm:ss");
            System.Windows.Forms.ListViewItem lvi =new System.Windows.Forms.ListViewItem(strA);
            return lvi;
        }

        public System.Windows.Forms.ListViewItem GetListViewItemB(int no)
        {
            string[] strA = new string[5];
            strA[0] = no.ToString();
            // Only the row number and bare file name are filled; the three date cells stay null in
            // the array.
            string strFlnm= ClsFlnmData.GetFlnm(strFileName);
            strA[1] = strFlnm;
            System.Windows.Forms.ListViewItem lvi = new System.Windows.Forms.ListViewItem(strA);
            return lvi;
        }

        public void SetDate(DateTime dateTime)
        {
            // Fields change before the disk, so if one of the File calls throws, the object
            // already holds the new time while the file may be only partly updated.
            DateCreate = dateTime;
            DateUpdate = dateTime;
            DateAccess = dateTime;
            System.IO.File.SetCreationTime(strFileName, dateTime);
            System.IO.File.SetLastWriteTime(strFileName, dateTime);
            System.IO.File.SetLastAccessTime(strFileName, dateTime);
        }

    }//public class ClsFile

    public class ClsFileList : System.Collections.ArrayList
    {
        public void Init()
        {
            Clear();
        }
        public ClsFileList GetFiles(string folderName)
        {
            // Works as a factory: the new list is returned and this instance is left unchanged.
            // Directory.GetFiles does not look into subfolders.
            ClsFileList items = new ClsFileList();
            foreach (var filePath in System.IO.Directory.GetFiles(folderName))
            {
                ClsFile item = new ClsFile();
                item.Set(filePath);
                items.Add(item);
            }
            return items;
        }

        public void GetSubFolders(string folderName, ref System.Collections.ArrayList subFolders)
        {
            // Depth-first and pre-order: each folder is appended to the caller's list before its
            // own subfolders.
            foreach (var subFolder in System.IO.Directory.GetDirectories(folderName))
            {
                subFolders.Add(subFolder);
                GetSubFolders(subFolder, ref subFolders);
            }
        }

        public System.Collections.ArrayList GetSubFoldersA(string folderName)
        {
            System.Collections.ArrayList subFolders = new System.Collections.ArrayList();

            foreach (var subFolder in System.IO.Directory.GetDirectories(folderName))
            {
                subFolders.Add(subFolder);
                // Gives the same order as GetSubFolders, but builds a new list at each level and
                // copies child results upward.
                System.Collections.ArrayList flnmList = GetSubFoldersA(subFolder);
                foreach (string strFlnm in flnmList)
                {
                    subFolders.Add(strFlnm);
                }
            }
            return subFolders;
        }

        public System.Collections.ArrayList GetSubFoldersB(string folderName)
        {
            System.Collections.ArrayList subFolders = new System.Collections.ArrayList();

            // One level only, with no recursion.
            foreach (var subFolder in System.IO.Directory.GetDirectories(folderName))
            {
                subFolders.Add(subFolder);
            }
            return subFolders;
        }

        public ClsFileList GetFiles(string folderName, string strStart)
        {
            // Prefix and bare name are both upper-cased, so the match ignores case and never looks
            // at the folder part.
            strStart = strStart.ToUpper();
            ClsFileList items = new ClsFileList();
            ClsFileList flist = GetFiles(folderName);
            foreach (ClsFile file in flist)
            {
                string strFlnm = ClsFlnmData.GetFlnm(file.strFileName);
                strFlnm = strFlnm.ToUpper();
                if (strFlnm.StartsWith(strStart))
                {
                    items.Add(file);
                }
            }
            return items;
        }

        public ClsFileList GetFiles(string folderName, string strStart, string strExt)
        {
            strStart = strStart.ToUpper();
            strExt = strExt.ToUpper();
            ClsFileList items = new ClsFileList();
            ClsFileList flist = GetFiles(folderName);
            foreach (ClsFile file in flist)
            {
                string strFlnm = ClsFlnmData.GetFlnm(file.strFileName);
                strFlnm = strFlnm.ToUpper();
                if (strFlnm.StartsWith(strStart))
                {
                    // The extension is a plain suffix test, so pass it with the dot: ".TXT"
                    // matches A.TXT, while "TXT" would also match ATXT.
                    if (strFlnm.EndsWith(strExt))
                    {
                        items.Add(file);
                    }
                }
            }
            return items;
        }

        public ClsFileList GetFilesExt(string folderName, string strExt)
        {
            strExt = strExt.ToUpper();
            ClsFileList items = new ClsFileList();
            ClsFileList flist = GetFiles(folderName);
            foreach (ClsFile file in flist)
            {
                string strFlnm = ClsFlnmData.GetFlnm(file.strFileName);
                strFlnm = strFlnm.ToUpper();
                if (strFlnm.EndsWith(strExt))
                {
                    items.Add(file);
                }
            }
            return items;
        }
        public void FilesCopy(string strDestPath,string strCopyPath)
        {
            foreach (ClsFile file in this)
            {
                string strFileName = file.strFileName;
                // The target is the source path with every occurrence of strDestPath replaced by
                // strCopyPath, so strDestPath names the source folder; existing targets are
                // overwritten and the target folder must already exist.
                string strDestFile = strFileName.Replace(strDestPath, strCopyPath);
                System.IO.File.Copy(strFileName, strDestFile, true);
            }
        }

    }//public class ClsFileList : ArrayList

    public class ClsFileDateNo
    {
        public System.Collections.ArrayList SelectYM(System.Collections.ArrayList strFlnmList, string strYM)
        {
            System.Collections.ArrayList flList = new ArrayList();
            int count = strFlnmList.Count;
            for (int ii = 0; ii < count; ii++)
            {
                string strA = strFlnmList[ii].ToString();
                string strFlnm = ClsFlnmData.GetFlnm(strA);
                // Characters 3 to 8 of the bare name must end with strYM; for "ABC20060209-01.dat"
                // the slice is "200602". Names shorter than nine characters throw
                // ArgumentOutOfRangeException.
                string str = strFlnm.Substring(3,6);
                if(str.EndsWith(strYM))
                {
                    flList.Add(strA);
                }
            }
            return flList;
        }

        public System.Collections.ArrayList SelectNo(System.Collections.ArrayList strFlnmList, string strNo)
        {
            System.Collections.ArrayList flList = new ArrayList();
            int count = strFlnmList.Count;
            for (int ii = 0; ii < count; ii++)
            {
                string strA = strFlnmList[ii].ToString();
                string strFlnm = ClsFlnmData.GetFlnm(strA);
                // Tests the tail from index 10 to the end of the bare name, so the extension is
                // part of what must end with strNo.
                string str = strFlnm.Substring(10);
                if (str.EndsWith(strNo))
                {
                    flList.Add(strA);
                }
            }

            return flList;
        }
        public string GetDate( string strFlnm )
        {
            // Eight characters from index 3, so "ABC20060209-01.dat" gives "20060209".
            string strA = strFlnm.Substring(3, 8);
            return strA;
        }

        public string GetNo( string strFlnm )
        {
            // Returns the text between the first '-' and the next '.', e.g. "ABC20060209-01.dat"
            // gives "01"; a name without '-' throws IndexOutOfRangeException.
            string[] SplA = strFlnm.Split('-');
            string[] SplB = SplA[1].Split('.');
            return SplB[0];
        }

    public System.Collections.ArrayList GetNoList(System.Collections.ArrayList FlnmList,string strNo)
        {
            System.Collections.ArrayList NoList = new ArrayList();

            int count = FlnmList.Count;
            for (int ii = 0; ii < count; ii++ )
            {
                string strFlnm = FlnmList[ii].ToString();
                string strChkNo = GetNo(strFlnm);
                // Exact, case-sensitive comparison against each entry's ToString().
                if( strChkNo.Equals(strNo) ==true )
                {
                    NoList.Add(strFlnm);
                }
            }

            return NoList;
        }
        public string GetDataFile(string strPath, string strType)
        {
            // An empty string comes back when no file matches or the user answers No.
            System.Collections.ArrayList flList = ClsFlnmData.GetFiles(strPath, strType);
            string strResult = "";
            int count = flList.Count;
            if (count > 0)
            {
                count = flList.Count;
                if (count == 1)
                {
                    string strMsg = "データがありました。読み込みますか";
                    if (System.Windows.Forms.MessageBox.Show(strMsg, "Check", System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                    {
                        strResult = flList[count - 1].ToString();
                    }
                }
                else if (count > 1)
                {
                    // With several matches the list is sorted and, on Yes, the element at count -
                    // 1 is returned.
                    flList.Sort();
                    string strMsg = "複数のデータがありました。最初のデータを読み込みますか";
                    if (System.Windows.Forms.MessageBox.Show(strMsg, "Check", System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                    {
                        strResult = flList[count - 1].ToString();
                    }
                }
            }
            return strResult;
        }

        public string GetDataFileNo(int Sw,string strPath, string strType,string strNo)
        {
            System.Collections.ArrayList flList = ClsFlnmData.GetFiles(strPath, strType);
            string strResult = "";
            int count = flList.Count;
            if (count > 0)
            {
                // Keeps only entries whose number part equals strNo before sorting and taking the
                // element at count - 1.
                flList = GetNoList(flList, strNo);
                count = flList.Count;
                if (count > 0)
                {
                    flList.Sort();
                    string strMsg = "データがありました。読み込みますか";
                    // Sw 1 asks first; any other value returns the file without a prompt.
                    if (Sw == 1)
                    {
                        if (System.Windows.Forms.MessageBox.Show(strMsg, "Check", System.Windows.Forms.MessageBoxButtons.YesNo) == System.Windows.Forms.DialogResult.Yes)
                        {
                            strResult = flList[count - 1].ToString();
                        }
                    }
                    else
                    {
                        strResult = flList[count - 1].ToString();
                    }
                }
            }
            return strResult;
        }
    }//public class ClsFileDateNo

}
