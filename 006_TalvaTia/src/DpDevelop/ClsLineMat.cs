/*
 * Holds a step string of '1' and '0' characters that can be built as a block of ones followed by a
 * block of zeros.
 */
using TalvaTia.Fig;

namespace TalvaTia.DpDevelop
{
    public class ClsLineMat
    {
        public string LineStr = "";

        /// <summary>
        /// Example: Set(2, 3) gives 11000. Counts of 0 give an empty block.
        /// </summary>
        public void Set(int ct1,int ct0)
        {
            LineStr = "";
            for (int i = 0; i < ct1; i++)
            {
                LineStr = LineStr + "1";
            }
            for (int i = 0; i < ct0; i++)
            {
                LineStr = LineStr + "0";
            }
        }
        public ClsLineMatList GetPatern()
        {
            int ct0 = 0;
            int ct1 = 0;
            int lgth = LineStr.Length;
            for (int i = 0; i < lgth; i++)
            {
                char ch = LineStr[i];
                if (ch == '0')
                    ct0++;
                else
                    ct1++;
            }
            char[] Lst = new char[lgth];
            ClsLineMatList wList = new ClsLineMatList();
            
            return wList;
        }
    }
}
