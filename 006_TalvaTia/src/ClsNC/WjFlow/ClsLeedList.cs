/*
 * An ArrayList of leads, so it accepts any object; Init empties it.
 */
using System.Collections;

namespace TalvaTia.ClsNC.WjFlow
{
    public class ClsLeedList : ArrayList 
    {
        public void Init()
        {
            this.Clear();
        }
    }
}
