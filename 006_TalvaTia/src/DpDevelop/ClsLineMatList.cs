/*
 * Keeps a list with two counters, UpCt and DpCt, which Init sets back to zero while also emptying
 * the list.
 */
using System.Collections;
using TalvaTia.Fig;

namespace TalvaTia.DpDevelop
{
    public class ClsLineMatList : ArrayList
    {
        public int UpCt = 0;
        public int DpCt = 0;

        public void Init()
        {
            UpCt = 0;
            DpCt = 0;
            Clear();
        }
        public ArrayList GetPatern()
        {
            ArrayList wList = new ArrayList();
            string str = "";
            wList.Add(str);
            return wList;
        }
    }
}
