/*
 * Holds one numbered header string; the parameterless constructor resets it through Init to zero
 * and empty, while the other constructor and Set assign both fields.
 */
namespace TalvaTia.NC
{
    public class ClsNcHfpHeader
    {
        public int no = 0;
        public string NcHead = "";


        /*
        Initialization
        */
        public ClsNcHfpHeader()
        {
            Init();
        }

        public ClsNcHfpHeader(int no, string NcHead)
        {
            this.no = no;
            this.NcHead = NcHead;
            return;
        }




        private void Init()
        {
            no = 0;
            NcHead = "";
            return;
        }

        public void Set(int no, string NcHead)
        {
            this.no = no;
            this.NcHead = NcHead;
        }
    }
}
