/*
 * Collects point pairs as ClsLine objects, one line per Set call joining the two points given.
 */
using System.Collections;
using TalvaTia.Fig;

namespace TalvaTia.DpDevelop
{
    public class ClsPairList : ArrayList
    {
        public void Init()
        {
            Clear();
        }
        public void Set(ClsXYZ Up, ClsXYZ Dp)
        {
            ClsLine pLine = new ClsLine(Up,Dp);
            Add(pLine);
        }
    }
}
