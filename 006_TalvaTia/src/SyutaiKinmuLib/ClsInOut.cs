/*
 * Holds one clock record for a code and date. Each CSV line fills either the start or the end
 * time, and GetGetListViewItemA turns a paired record into a five-column ListView row with the
 * worked time computed.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;
    using System.Windows.Forms;


    public class ClsInOut
    {
        public string strCode = "";
        public string strName = "";
        public string strDate = "";
        public string stTime = "";
        public string edTime = "";
        public string wkTime = "";

        private string[] Kubun = { "出勤", // 出勤
                                   "退勤"     // 退勤
                                 };

        public void Set(ClsInOut obj)
        {
            strCode = obj.strCode;
            strName = obj.strName;
            strDate = obj.strDate;

            stTime = obj.stTime;
            edTime = obj.edTime;
        }

        /// <summary>
        /// Expects code,date,kind,time. When kind equals Kubun[0] the time goes to stTime, and any
        /// other kind goes to edTime; the other time field keeps its earlier value and strName is
        /// not touched.
        /// </summary>
        public void SetA(string str)
        {
            string[] strs = str.Split(',');
            strCode = strs[0];
            strDate = strs[1];
            if (strs[2].Equals(Kubun[0]))
            {
                stTime = strs[3];
            }
            else
            {
                edTime = strs[3];
            }
        }
        /// <summary>
        /// Same layout, but kind "1" means a start and every other value an end.
        /// </summary>
        public void SetB(string str)
        {
            // 1がStart
            string wKubun = "1";
            string[] strs = str.Split(',');
            strCode = strs[0];
            strDate = strs[1];
            if (strs[2].Equals(wKubun))
            {
                stTime = strs[3];
            }
            else
            {
                edTime = strs[3];
            }
        }
        public ListViewItem GetGetListViewItemA()
        {
            CalcTime();
            string[] col = new string[5];
            col[0] = strCode;
            col[1] = strDate;
            col[2] = stTime;
            col[3] = edTime;
            col[4] = wkTime;
            ListViewItem lt = new ListViewItem(col);
            return lt;
        }

        /// <summary>
        /// Both times must parse as h:m; for example, 08:30 to 17:45 gives 09:15.
        /// </summary>
        void CalcTime()
        {
            ClsHhMm t1 = new ClsHhMm(stTime);

            ClsHhMm t2 = new ClsHhMm(edTime);
            ClsHhMm w = new ClsHhMm();
            w = t2.Minus(t1);
            wkTime = w.strHM;
        }
    }
}
