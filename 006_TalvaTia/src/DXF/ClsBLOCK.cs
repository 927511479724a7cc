/*
 * Collects one DXF block: its name, the entity objects appended via AddDxfData, and a chk flag;
 * Init clears all three.
 */
using System.Collections;
namespace TalvaTia.DXF
{
    public class ClsBLOCK
    {
        public string strName = "";
        public ArrayList DxfData = new ArrayList();
        public int chk = 0;
        public ClsBLOCK()
        {
            Init();
        }
        public void Init()
        {
            strName = "";
            chk = 0;
            DxfData.Clear();
        }
        public void DxfSet(int no, string str)
        {
            double d1 = SYS.ClsValue.StrToDouble(str);
            switch (no)
            {
                case 70:					//	ブロック図形フラグ
                    // Only a value of exactly 64 sets chk to 1; other values never reset it, only
                    // Init does.
                    if (d1 == 64d)
                        chk = 1;
                    break;
            }
        }
        public void AddDxfData(object obj)
        {
            DxfData.Add(obj);
        }
    }
}
