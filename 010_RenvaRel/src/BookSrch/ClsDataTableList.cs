/*
 * An ArrayList of catalogue records. Load appends one record per parsed line of a file through
 * ClsDataTable.Set, so Init is needed first to avoid mixing in earlier records. GetSrch builds a
 * new list of the records whose title contains a search term.
 */
using System.Collections;
using TalvaTia.SYS;

namespace RenvaRel.BookSrch
{
    public class ClsDataTableList : ArrayList
    {
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            this.Clear();
        }

        /// <summary>
        /// 指定した条件を返す
        /// </summary>
        /// <param name="strSrch"></param>
        /// <param name="strDel"></param>
        /// <returns></returns>
        public ClsDataTableList GetSrch(string strSrch, string strDel)
        {
            ClsSrchString cStr = new ClsSrchString();
            ClsDataTableList dL = new ClsDataTableList();
            // The ignored characters are stripped from the term once here, and each record strips
            // the same characters from its title inside Srch, so both sides are compared in the
            // same reduced form. The returned list shares the record objects with this list.
            string strS = cStr.GetSrchStr(strSrch, strDel);
            foreach (ClsDataTable cD in this)
            {
                if (cD.Srch(strS, strDel) == true)
                {
                    dL.Add(cD);
                }
            }
            return dL;
        }
        /// <summary>
        /// 項目を入力
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsDataTableB obj)
        {

            this.Add(obj);
        }

        /// <summary>
        /// ファイルから図書目録を取り込む
        /// </summary>
        /// <param name="strFlnm">図書ファイル名</param>
        public void Load(string strFlnm)
        {
            ArrayList arrD = ClsSystem.GetStringData(0, strFlnm);
            int n = 0;
            foreach (string str in arrD)
            {
                ClsDataTable cData = new ClsDataTable();
                bool fg = cData.Set(str);
                // Set returns false for the "ID" header line, so that line is not added.
                if (fg == true) this.Add(cData);
                n++;
            }
        }
    }
}
