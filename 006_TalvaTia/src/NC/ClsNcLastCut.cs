/*
 * An untyped ArrayList whose Init only clears it, plus a separate record of type number, object
 * number and temporary file path that Init resets.
 */
using System.Collections;

namespace TalvaTia.NC
{
    public class ClsNcLastCut : ArrayList
    {
        public ClsNcLastCut()
        {

        }

        public void Init()
        {
            this.Clear();
        }



    }
    public class ClsNcLastCutData
    {
        public int NcType = 0;
        public int ObjNo = 0;
        public string strTmpFile;

        public ClsNcLastCutData()
        {
            Init();
        }

        public void Init()
        {
            NcType = 0;
            ObjNo = 0;
            strTmpFile = "";
        }
    }
}
