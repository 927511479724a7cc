/*
 * Stores one numbered code and value as a block; the parameterless constructor clears the fields
 * through Init, while the other constructor and Set assign all three together.
 */
namespace TalvaTia.NC
{
    /// <summary>
    /// Class to store each value as one block.
    /// </summary>
    public class ClsNcHfpVal
    {
        public int No = 0;
        public string NcCode = "";
        public string NcVal = "";



        /*
        Initialization
        */
        public ClsNcHfpVal()
        {
            Init();
        }

        public ClsNcHfpVal( int No, string NcCode, string NcVal)
        {
            this.No = No;
            this.NcCode = NcCode;
            this.NcVal = NcVal;

            return;
        }




        /// <summary>
        /// Public, so a caller can reuse an instance by resetting it to zero and empty strings.
        /// </summary>
        public void Init()
        {
            No = 0;
            NcCode = "";
            NcVal = "";
            return;
        }

        public void Set(int No, string NcCode, string NcVal)
        {
            this.No = No;

            this.NcCode = NcCode;
            this.NcVal = NcVal;
        }
    }
}
