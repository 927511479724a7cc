/*
 * Holds ATC entries as ClsATC objects and converts them to and from lists of text lines.
 * Set(ArrayList) skips lines that start with the header text that Save writes first. Save numbers
 * the entries from 1. Set(ListViewItem) replaces one entry, chosen by the 1-based number in its
 * first column.
 */
using TalvaTia.SYS;
using System;
using System.Collections;
using System.Windows.Forms;

namespace TalvaTia.JALMEVEL
{
    public class ClsATCList : ArrayList
    {

        public void Init()
        {
            Clear();
        }

        public void Set(ArrayList strList)
        {
            this.Clear();
            foreach (string str in strList)
            {
                // Every line with this prefix is skipped, not only the first, so a header anywhere
                // in the input is dropped.
                if (str.StartsWith("ＡＴＣ設定"))
                {
                    continue;
                }

                ClsATC bls = new ClsATC();
                
                bls.Set(str);

                this.Add(bls);

            }
        }


        public void SetData(ClsATCList dList)
        {
            this.Init();

            // Stores the same ClsATC references, so changes made through either list are seen in
            // both.
            foreach (ClsATC dat in dList)
            {
                this.Add(dat);
            }
        }


        public void Set(ListViewItem dat)
        {
            //ここでは、一つのみ変更する
            int i = SYS.ClsValue.StrToInt(dat.SubItems[0].Text);

            // Builds "c0,c1,c2,c3," from the first four columns, with a trailing comma.
            string strText = "";
            strText = strText + dat.SubItems[0].Text + ",";
            strText = strText + dat.SubItems[1].Text + ",";
            strText = strText + dat.SubItems[2].Text + ",";
            strText = strText + dat.SubItems[3].Text + ",";
            ClsATC bls = new ClsATC();
            bls.Set(strText);

            // Row numbers start at 1, so row 1 replaces index 0. A number of 0 or above Count
            // throws ArgumentOutOfRangeException.
            this[i - 1] = bls;

        }

        public ArrayList Save()
        {
            ArrayList workList = new ArrayList();

            workList.Add("ＡＴＣ設定");

            int i = 1; //ATCの数　1から集計
            foreach (ClsATC dat in this)
            {
                string sStr = dat.Save(i);

                i++;

                workList.Add(sStr);
            }

            return workList;

        }

        /// <summary>
        /// The getters take a 0-based index, one less than the row numbers used by
        /// Set(ListViewItem) and Save.
        /// </summary>
        public ClsATC Get(int no)
        {
            ClsATC bls = (ClsATC)this[no];
            return bls;
        }
        public double GetRR(int no)
        {
            ClsATC bls = (ClsATC)this[no];
            return bls.Rr;
        }
        public string GetRFB(int no)
        {
            ClsATC bls = (ClsATC)this[no];
            return bls.Rfb;
        }
        public double GetOff(int no)
        {
            ClsATC bls = (ClsATC)this[no];
            return bls.Off;
        }

    }
}
