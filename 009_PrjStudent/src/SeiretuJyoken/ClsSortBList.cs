/*
 * Holds ClsSortB sort conditions. Init clears the list and adds four default entries in order,
 * each with direction 0.
 */
using System.Collections;

namespace PrjStudent.SeiretuJyoken
{
    public class ClsSortBList :ArrayList
    {
        public void Init()
        {
            this.Clear();

            Set("学年,0");
            Set("学科,0");
            Set("クラス,0");
            Set("出席番号,0");

        }
        public void Set(string str)
        {
            ClsSortB SRT = new ClsSortB();

            SRT.Set(str);

            Add(SRT);
        }
 
    }
}
