/*
 * Keeps text lines in an ArrayList and offers filters, substring edits and a comma-separated
 * column sort. Most filters and edits build a new ClsStrList and leave this one as it was, while
 * Init, Set, Set2, AddChk and AddList change it in place. Sorting takes three steps: MakeSortData
 * moves the key columns of each row to the front, ArrayList.Sort orders the whole rows as strings,
 * and RecoverSortData puts the columns back in their first order.
 */
using System;
using System.Windows.Forms;
using TalvaTia.SYS;
using TalvaTia.SET;
using TalvaTia.ClsNC;
using TalvaTia.Fig;
using System.IO;  //DirectoryInfo,FileInfo
using System.Collections;
namespace TalvaTia.ClsStr
{
    public class ClsStrList : ArrayList
    {
        public void Init()
        {
            Clear();
        }


        /// <summary>
        /// Adds str only when no equal string is present, comparing with Equals, so each call scans
        /// the whole list.
        /// </summary>
        public void AddChk(string str)
        {
            if (!ChkSame(str))
            {
                Add(str);
            }
        }

        public bool ChkSame(string str)
        {
            bool bSame = false;
            foreach (string ss in this)
            {
                if (ss.Equals(str))
                {
                    bSame = true; break;
                }
            }
            return bSame;
        }

        /// <summary>
        /// Returns a new list with every occurrence of OldStr replaced in each row; this list is
        /// unchanged.
        /// </summary>
        public ClsStrList Replace(string OldStr, string NewStr)
        {
            ClsStrList dList = new ClsStrList();
            foreach (string ss in this)
            {
                string newss = ss.Replace(OldStr, NewStr);
                dList.Add(newss);
            }
            return dList;
        }

        /// <summary>
        /// Rows that become empty after strRmv is removed are dropped; Replace keeps them.
        /// </summary>
        public ClsStrList Remove(string strRmv)
        {
            ClsStrList dList = new ClsStrList();
            foreach (string ss in this)
            {
                string newss = ss.Replace(strRmv, "");
                if (newss.Length == 0) continue;
                dList.Add(newss);
            }
            return dList;
        }



        /// <summary>
        /// Clears first, so the list ends up holding dList's rows in the same order.
        /// </summary>
        public void Set(ClsStrList dList)
        {
            Clear();
            foreach (string ss in dList)
            {
                Add(ss);
            }
        }

        /// <summary>
        /// Every element of dList must be a string, or the foreach cast throws.
        /// </summary>
        public void Set(ArrayList dList)
        {
            Clear();
            foreach (string ss in dList)
            {
                Add(ss);
            }
        }

        /// <summary>
        /// Copies every element but the first.
        /// </summary>
        public void Set2(ArrayList dList)
        {
            Clear();
            int cc = 0;
            foreach (string ss in dList)
            {
                if (cc != 0) Add(ss);
                cc++;
            }
        }

        public void AddList(ClsStrList dList)
        {
            foreach (string ss in dList)
            {
                Add(ss);
            }
        }

        /// <summary>
        /// Drops rows that start with "O" and keeps the rest in order.
        /// </summary>
        public ClsStrList DelOno()
        {
            ClsStrList dList = new ClsStrList();
            foreach (string ss in this)
            {
                if (ss.StartsWith("O"))
                {
                }
                else
                {
                    dList.Add(ss);
                }
            }
            return dList;
        }

        /// <summary>
        /// Drops rows starting with "M99" and empty rows.
        /// </summary>
        public ClsStrList DelM99()
        {
            ClsStrList dList = new ClsStrList();
            foreach (string ss in this)
            {
                int fl = 0;
                if (ss.StartsWith("M99")) fl = 1;
                if (ss.Length == 0) fl = 1;
                if (fl == 0)  //空白行No
                {
                    dList.Add(ss);
                }
            }
            return dList;
        }

        public ClsStrList DelNonStr()
        {
            ClsStrList dList = new ClsStrList();
            foreach (string ss in this)
            {
                int fl = 0;
                if (ss.Length == 0) fl = 1;
                if (fl == 0)  //空白行No
                {
                    dList.Add(ss);
                }
            }
            return dList;
        }

        // nList : "1,0,2,3"  0,1,2,3
        public ClsStrList Sort(ArrayList nList)
        {
            ClsStrList bList = MakeSortData(nList);
            bList.Sort();
            ClsStrList dList = bList.RecoverSortData(nList);
            return dList;
        }

        /// <summary>
        /// strKey lists column indexes separated by commas, such as "2,0"; it is split into the
        /// same list Sort takes.
        /// </summary>
        public ClsStrList Sort02(string strKey)
        {
            ArrayList nList = new ArrayList();
            string[] sa = strKey.Split(',');
            int cn = sa.Length;
            for (int i = 0; i < cn; i++)
            {
                nList.Add(sa[i]);
            }
            ClsStrList bList = MakeSortData(nList);
            bList.Sort();
            ClsStrList dList = bList.RecoverSortData(nList);
            return dList;
        }


       /// <summary>
        /// Sort Setting　Key
       /// </summary>
       /// <param name="nList"></param>
       /// <returns></returns>
        public ClsStrList MakeSortData(ArrayList nList)
        {
            // Example: row "a,b,c" with keys 2 and 0 becomes "c,a,b", with the key columns first
            // and then the unlisted columns in order. A key past the row's end adds an empty
            // field, and trailing commas are stripped.
            ClsStrList dList = new ClsStrList();
            foreach (string ss in this)
            {
                string[] sa = ss.Split(',');
                int cn = sa.Length;
                int ck = nList.Count;
                string str = "";
                for (int i = 0; i < ck; i++)
                {
                    int kk = ClsValue.StrToInt((string)nList[i]);
                    if (kk < sa.Length)
                    {
                        str += sa[kk] + ",";
                    }
                    else
                    {
                        str += ",";
                    }
                }
                for (int j = 0; j < cn; j++)
                {
                    if (!ChkExistNo(nList, j))
                    {
                        str += sa[j] + ",";
                    }
                }
                str = RemoveLastCommaAll(str);
                dList.Add(str);
            }
            return dList;
        }

        /// <summary>
        /// Reverses MakeSortData for the same nList. For "c,a,b" with keys 2 and 0, column 0 comes
        /// from key slot 1, column 1 from the first non-key slot at ck 2, and column 2 from key
        /// slot 0, giving "a,b,c". Rows that come out empty are dropped.
        /// </summary>
        public ClsStrList RecoverSortData(ArrayList nList)
        {
            ClsStrList dList = new ClsStrList();
            foreach (string ss in this)
            {
                string[] sa = ss.Split(',');
                int cn = sa.Length;
                int ck = nList.Count;
                string str = "";
                for (int i = 0; i < cn; i++)
                {
                    int px = ChkListNo(nList, i);
                    // ck walks the non-key fields that follow the key fields; past the row's end,
                    // an empty field is written.
                    if (px == -1)
                    {
                        if (ck >= cn)
                        {
                            str += "" + ",";
                        }
                        else
                        {
                            str += sa[ck] + ",";
                        }
                        ck++;
                        continue;
                    }
                    if (px >= cn)
                    {
                        str += "" + ",";
                        ck++;
                        continue;
                    }
                    str += sa[px] + ",";
                }
                str = RemoveLastCommaAll(str);
                if (str.Length > 0)
                {
                    dList.Add(str);
                }
            }
            return dList;
        }

        /// <summary>
        /// 指定の番号noが存在するかを調べる
        /// </summary>
        /// <param name="nList"></param>
        /// <param name="no"></param>
        /// <returns></returns>
        public bool ChkExistNo(ArrayList nList, int no)
        {
            // Parses each entry with ClsValue.StrToInt and reports whether any entry equals no.
            bool fExist = false;
            foreach (string ss in nList)
            {
                int nn = ClsValue.StrToInt(ss);
                if (nn == no)
                {
                    fExist = true;
                    break;
                }
            }
            return fExist;
        }

        /// <summary>
        /// リスト内から指定相当部分を見つけて番号を返す
        /// </summary>
        /// <param name="nList"></param>
        /// <param name="no"></param>
        /// <returns></returns>
        public int ChkListNo(ArrayList nList, int no)
        {
            // Returns the position in nList of the first entry equal to no, or -1; RecoverSortData
            // uses it to find where a column was moved.
            int px = -1;
            int pc = 0;
            foreach (string ss in nList)
            {
                int nn = ClsValue.StrToInt(ss);
                if (nn == no)
                {
                    px = pc;
                    break;
                }
                pc++;
            }
            return px;
        }


        public ClsStrList AddFirst(string str)
        {
            // Returns a new list with str placed before this list's rows.
            ClsStrList dList = new ClsStrList();
            dList.Add(str);
            dList.AddList(this);
            return dList;
        }

        public void Save(string strFlnm)
        {
            ClsSystem.PutStringData(strFlnm, this);
        }



        public string RemoveLastComma(string str)
        {
            //１つカンマを削除する


            string strNew = str;
            if (str.EndsWith(","))
            {
                int nm = str.Length - 1;
                strNew = str.Substring(0, nm);
            }
            return strNew;
        }

        public string RemoveLastCommaAll(string str)
        {
            //末尾のカンマをすべて削除する

            string strNew = str;
            // The loop runs at least once, so "" stays "" and "a,,," becomes "a".
            do
            {
                strNew = RemoveLastComma(strNew);
            } while ((strNew.EndsWith(",")));
            return strNew;
        }


    }//public class ClsStrList : ArrayList
}
