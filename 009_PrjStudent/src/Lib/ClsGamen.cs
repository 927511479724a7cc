/*
 * Records control layouts: each getCtlInfo call appends a three-element list of name, top and left
 * to the outer list that GetArr returns.
 */
using System.Collections;

namespace PrjStudent.Lib
{
    class ClsGamen
    {
        //配列のインスタンス化
        private ArrayList _arCtlInfo;
        private ArrayList _arAllCtl;
        public ClsGamen()
        {
            _arCtlInfo = new ArrayList();
            _arAllCtl = new ArrayList();
        }
        public ArrayList GetArr()
        {
            return _arAllCtl;
        }
        public void getCtlInfo(string ctlN, int ctlLocTop, int ctlLocLeft)
        {
            //配列のインスタンス化
            _arCtlInfo = new ArrayList();
            _arCtlInfo.Add(ctlN);
            _arCtlInfo.Add(ctlLocTop);
            _arCtlInfo.Add(ctlLocLeft);
            _arAllCtl.Add(_arCtlInfo);
        }
    }
}
