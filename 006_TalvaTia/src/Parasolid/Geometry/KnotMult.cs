/*
 * Reads a list of integer knot multiplicities. Field 3 is the index, and every field from 4 to the
 * end is appended in order, so a 4-field record gives an empty list.
 */
using System;
using System.Collections;
namespace TalvaTia.Parasolid.Geometry
{
    public class KnotMult : ArrayList
    {
        public int Index = 0;
        /// <summary>
        /// Appends without clearing, so calling Set twice on one object keeps both sets of values.
        /// </summary>
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            int j = Dat.Length;
            Index = SYS.ClsValue.StrToInt(Dat[3]);
            for (int i = 4; i < j;i++ ) {
                int ival = SYS.ClsValue.StrToInt(Dat[i]);
                this.Add(ival);
            }
        }
    }
}
