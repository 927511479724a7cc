/*
 * Holds ClsZipCode entries built from text lines, one entry per line via ClsZipCode.Set. Load
 * reads lines from a file through ClsSystem.GetStringData and appends them, GetCodeSrch filters
 * entries by ChkCode into a new list, and GetData returns one entry's data by index.
 */
using System.Collections;
using TalvaTia.SYS;

namespace TalvaTia.ZipCode
{
    public partial class ClsZipCodeList : ArrayList 
    {

        #region Methods
        public void Init()
        {
            this.Clear();
        }

        /// <summary>
        /// 文字列が入ったArrayListを、ClsZipCodeにして入れる
        /// </summary>
        public void Set(ArrayList strList)
        {
            // Appends to what is already held, so call Init first to replace the contents; an item
            // that is not a string throws InvalidCastException.
            foreach (string item in strList)
            {
                ClsZipCode cls = new ClsZipCode();
                cls.Set(item);
                this.Add(cls);
            }
        }

        /// <summary>
        /// ファイルから
        /// </summary>
        public void Load(string strFlnm) {
            ArrayList strL = ClsSystem.GetStringData(0, strFlnm);
            this.Set(strL);
        }
        
        /// <summary>
        /// 郵便番号一致で取得
        /// </summary>
        public ClsZipCodeList GetCodeSrch(string strC)
        {
            ClsZipCodeList returnList = new ClsZipCodeList();
            // The result shares the same objects rather than copies, and no match gives an empty
            // list.
            foreach (ClsZipCode cls in this)
            {
				if (cls.ChkCode(strC))
				{
                   returnList.Add(cls);
				}
            }
            return returnList;
        }

        string[] strA;

        public void Set() {
          foreach (string s in strA)
          {
                ClsZipCode cls = new ClsZipCode();
                cls.Set(s);
                this.Add(cls);
            } 
        }

        public string GetData(int nn) {
            // An index outside 0 to Count-1 throws ArgumentOutOfRangeException.
            ClsZipCode cls = (ClsZipCode)this[nn];
            return cls.GetData();
        }

        #endregion
    }
}
