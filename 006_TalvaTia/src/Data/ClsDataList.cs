using System.Collections;
using TalvaTia.SYS;

namespace TalvaTia.Data
{
    /// <summary>One value kept as text.</summary>
    public class ClsData
    {
        public string Data = "";
    }

    /// <summary>
    /// A list of distinct values (ClsData): AddChk adds a value only once, and the sorts order
    /// them as integers or as reals.
    /// </summary>
    public class ClsDataList : ArrayList
    {
        public void AddChk(ClsData obj)
        {
            foreach (ClsData d in this)
            {
                if (d.Data == obj.Data) return;
            }
            Add(obj);
        }

        public void SortDataInt()
        {
            Sort(new CompareBy(true));
        }

        public void SortDataDouble()
        {
            Sort(new CompareBy(false));
        }

        class CompareBy : IComparer
        {
            readonly bool isInt;
            public CompareBy(bool isInt) { this.isInt = isInt; }
            public int Compare(object a, object b)
            {
                string sa = ((ClsData)a).Data;
                string sb = ((ClsData)b).Data;
                if (isInt) return ClsValue.StrToInt(sa).CompareTo(ClsValue.StrToInt(sb));
                return ClsValue.StrToDouble(sa).CompareTo(ClsValue.StrToDouble(sb));
            }
        }
    }
}
