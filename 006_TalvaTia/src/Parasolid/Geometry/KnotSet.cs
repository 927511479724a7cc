/*
 * Reads a list of knot values as doubles. Field 3 is the index, and every field from 4 onward is
 * appended in order without clearing earlier entries.
 */
using System;
using System.Collections;
namespace TalvaTia.Parasolid.Geometry
{
    public class KnotSet: ArrayList
    {
        public int Index = 0;
        public void Set(string str)
        {
            string[] Dat = str.Split(',');
            int j = Dat.Length;
            Index = SYS.ClsValue.StrToInt(Dat[3]);
            for (int i = 4; i < j; i++) {
                
                Double Val = 0.0;
                // A "?" field is stored as 0.0 instead of being parsed, which keeps one list entry
                // for each field.
                if (!Dat[i].Equals("?")) {
                    Val = SYS.ClsValue.StrToDouble(Dat[i]);
                }
                this.Add(Val);

            }
        }
    }
}
