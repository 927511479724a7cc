/*
 * Keeps ClsStudent rows in order and stores them as a text file. Save writes a header line and
 * then one GetData line per row through ClsSystem.PutStringData, and Load turns every line that
 * ClsSystem.GetStringData returns into a row.
 */
using System.Collections;

using TalvaTia.SYS;

namespace RenvaRel.Word
{
    public class ClsStudentList : ArrayList
    {
        public void Init()
        {
            Clear();
        }

        public void Save(string strFlnm)
        {
            ArrayList strList = new ArrayList();
            string strItm = "";
            strItm += " ,表題,クラス,受取人名,本文,日付,学校名等,差出人名,冊数";
            strList.Add(strItm);
            foreach( ClsStudent obj in this )
            {
                strList.Add(obj.GetData());
            }
            ClsSystem.PutStringData( strFlnm , strList );
        }
        public void Load(string strFlnm)
        {
            // Rows are appended to what the list already holds, so call Init first to replace
            // them.
            ArrayList strList = ClsSystem.GetStringData(0, strFlnm);
            foreach (string str in strList)
            {
                ClsStudent obj = new ClsStudent();
                obj.Set( str );
                Add( obj );
            }
        }
    }
}
