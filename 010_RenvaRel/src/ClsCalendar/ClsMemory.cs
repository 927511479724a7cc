/*
 * Holds one dated note with month Mm, day Dd and text strBiko, either set directly or parsed from
 * a "month,day,note" line, of which only the first three comma fields are read.
 */
using System;

namespace RenvaRel.ClsCalendar
{
    public class ClsMemory
    {
        public ClsMemory()
        {
        }

        public void Set(int na, int nb, string strB)
        {
            this.Mm = na;
            this.Dd = nb;
            this.strBiko = strB;
        }

        public void Set(string str)
        {
            string[] strs = str.Split(',');
            if (strs[0] != null)
            {
                this.Mm = Int16.Parse(strs[0]);
                this.Dd = Int16.Parse(strs[1]);
                this.strBiko = strs[2];
            }

        }

        public int Mm = 0;
        public int Dd = 0;
        public string strBiko = "";
    }
}
