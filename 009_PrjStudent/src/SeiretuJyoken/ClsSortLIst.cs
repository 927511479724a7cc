/*
 * Init clears this list before adding three fixed strings, so repeated calls never duplicate
 * entries.
 */
using System.Collections;

namespace PrjStudent.SeiretuJyoken
{
    public class ClsSortLIst : ArrayList
    {
        public void Init()
        {
            this.Clear();

            this.Add("普通");
            this.Add("ライフデザイン");
            this.Add("情報制御システム");
        }
    }
}
