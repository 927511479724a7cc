/*
 * Keeps NC program text as three string lists and rewrites the main list by rebuilding it line by
 * line. Add appends another instance's three lists after this one's and returns this. Each rewrite
 * method fills a new ArrayList and then replaces strListMain, so a reference taken to the old list
 * keeps the old lines. The two code-changing methods pair a start code with the line right after
 * it through a flag that lasts one line.
 */
using TalvaTia.Fig;
using System;
using System.Collections;
using System.Collections.Generic;

namespace TalvaTia.NC
{
    public class ClsNcList
    {
        /// <summary>
        /// Only strListMain is rewritten by the methods below; Add and Init touch all three lists.
        /// </summary>
        public System.Collections.ArrayList strListMain = new System.Collections.ArrayList();
        public System.Collections.ArrayList strListLast = new System.Collections.ArrayList();
        public System.Collections.ArrayList strListScnd = new System.Collections.ArrayList();
        public ClsXYZ pp = new ClsXYZ();

        public ClsNcList()
        {
            Init();
        }

        public void Init()
        {
            strListMain.Clear();
            strListLast.Clear();
            strListScnd.Clear();
            pp.Init();

        }

        /// <summary>
        /// List structure
        /// 
        /// Add the secondary data to the primary.
        /// </summary>
        /// <param name="Data"></param>
        /// <returns></returns>
        public ClsNcList Add(ClsNcList Data)
        {
            // foreach casts each item to string, so a non-string element in Data's lists throws
            // InvalidCastException.
            foreach (string str in Data.strListMain)
            {
                strListMain.Add(str);
            }
            foreach (string str in Data.strListLast)
            {
                strListLast.Add(str);
            }
            foreach (string str in Data.strListScnd)
            {
                strListScnd.Add(str);
            }
            return this;
        }

        /// <summary>
        /// Remove all ED11 lines except an ED11 on the last line
        /// </summary>
        public void ListMainRemoveED11()
        {
            System.Collections.ArrayList list = new ArrayList();
            string str;
            int max, cnt, flag;
            max = strListMain.Count;
            for (cnt = 0; cnt < max; cnt++)
            {
                // A null entry makes StartsWith throw NullReferenceException.
                str = (string)strListMain[cnt];
                flag = 1;
                if (str.StartsWith("ED11"))
                {

                    flag = 0;
                    // Example: lines A, ED11, B, ED11 become A, B, ED11, because only the ED11 at
                    // index max - 1 is kept.
                    if (cnt == (max - 1)) flag = 1;
                }

                if (flag > 0) {
                    list.Add(str);
                }
            }
            strListMain = list;
        }

        /// <summary>
        ///  Change ST60 to ST30 , ST61 to ST31
        /// </summary>
        public void ListMainChangeST60()
        {
            System.Collections.ArrayList list = new ArrayList();
            ClsXYZ pz = new ClsXYZ();
            // pz is never loaded, so each ST60 line is measured against a fresh ClsXYZ; only a
            // distance above zero converts it and sets the flag.
            ClsXYZ pzzz = new ClsXYZ();
            string str;
            int max, cnt, flag;

            max = strListMain.Count;
            flag = 0;
            for (cnt = 0; cnt < max; cnt++)
            {
                str = (string)strListMain[cnt];
                pzzz.Load(0, str);
                if (str.StartsWith("ST60"))
                {
                    double ddd = pz.Distance3D(pzzz);
                    if (ddd > 0)
                    {
                        // Replace changes every ST60 in the line, not just the leading code.
                        str = str.Replace("ST60", "ST30");
                        flag = 1;
                    }
                }
                else if (flag == 1)
                {
                    // Only the line right after a converted ST60 is checked, and flag clears
                    // whatever it holds, so a later ST61 stays unchanged.
                    if (str.StartsWith("ST61"))
                    {
                        str = str.Replace("ST61", "ST31");
                    }
                    flag = 0;
                }

                list.Add(str);
            }
            strListMain = list;

        }

        //Change ST10 to ST60 , ST11 to ST61 (except the first line)
        public void ListMainChangeST10()
        {

            System.Collections.ArrayList list = new ArrayList();
            ClsXYZ pz = new ClsXYZ();
            ClsXYZ pzzz = new ClsXYZ();
            string str;
            int max, cnt, flag;

            max = strListMain.Count;
            flag = 0;
            for (cnt = 0; cnt < max; cnt++)
            {
                str = (string)strListMain[cnt];
                //  X & Y & Z
                pzzz.Load(0, str);
                // Index 0 is copied as is, so a leading ST10 stays and cannot set the flag.
                if (cnt > 0)
                {
                    if (str.StartsWith("ST10"))
                    {
                        str = str.Replace("ST10", "ST60");
                        flag = 1;
                    }
                    else if (flag == 1)
                    {

                        if (str.StartsWith("ST11"))
                        {
                            str = str.Replace("ST11", "ST61");
                        }
                        // Example: ST10, ST11, ST11 after the first line become ST60, ST61, ST11,
                        // since the flag clears after one line.
                        flag = 0;
                    }
                }
                list.Add(str);
            }
            strListMain = list;

        }
    }
}
