/*
 * Stores ClsInOut records, with lookup by code and a way to pull out all records for one code.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;
    using System.Collections;

    public class ClsInOutList : System.Collections.ArrayList
    {
        //''配列リストを使うので、以下のメソッドは予備的なもの。
        public void Init() { this.Clear(); }

        public void Set(ClsInOut obj)
        {
            Add(obj);
        }

        /// <summary>
        /// Returns the first record with the code, or null when none matches.
        /// </summary>
        public ClsInOut GetData(string strC)
        {
            ClsInOut retInOut = new ClsInOut();
            retInOut = null;
            foreach (ClsInOut obj in this)
            {
                if (obj.strCode.Equals(strC))
                {
                    retInOut = obj;
                    break;
                }
            }
            return retInOut;
        }

        /// <summary>
        /// Takes the first record's code, returns every record with that code in order, and leaves
        /// only the others in this list. For codes A, B, A it returns A, A and keeps B; an empty
        /// list throws at this[0].
        /// </summary>
        public ClsInOutList GetCodeList()
        {
             ClsInOutList wList = new ClsInOutList();
            ClsInOutList retList = new ClsInOutList();

            ClsInOut wCb = (ClsInOut)this[0];
            foreach (ClsInOut obj in this)
            {
                if (wCb.strCode == obj.strCode)
                {
                    wList.Add(obj);
                }
                else
                {
                    retList.Add(obj);
                }
            }
            this.Clear();
            foreach (ClsInOut obj in retList)
            {
                this.Set(obj);
            }
            return wList;
        }
    }
}
