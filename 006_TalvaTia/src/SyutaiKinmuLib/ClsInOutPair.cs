/*
 * Pairs start records with end records for the same code: GetPair sorts records into InList and
 * OtList, then moves matched pairs into PaList.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    public class ClsInOutPair
    {
        //'  	入リスト。
        //'  	出リスト。
        //'  	対リスト。（入出がペアになったリスト）
        public ClsInOutList InList = new ClsInOutList();
        public ClsInOutList OtList = new ClsInOutList();
        public ClsInOutList PaList = new ClsInOutList();

        public void Init()
        {
            InList.Clear();
            OtList.Clear();
            PaList.Clear();
        }

        // InとOut対を作る
        public ClsInOutList GetPair(ClsInOutList dList)
        {
            // A record with a start time goes to InList even if it also has an end, and one with
            // neither is dropped. The lists are not cleared here, so call Init between batches.
            foreach (ClsInOut obj in dList)
            {
                if (obj.stTime.Length > 0)
                {
                    InList.Add(obj);
                }
                else
                {
                    if (obj.edTime.Length > 0)
                        OtList.Add(obj);
                }
            }

            foreach (ClsInOut obj in InList)
            {
                if (obj.edTime.Length == 0)
                {
                    // Matches by code only and takes the first remaining end record; dates are not
                    // compared. The end time is written into the start record itself, and the end
                    // record is removed so it is used once. A start without a match never reaches
                    // PaList.
                    ClsInOut obj2 = OtList.GetData(obj.strCode);
                    if (obj2 != null)
                    {
                        obj.edTime = obj2.edTime;
                        OtList.Remove(obj2);
                        PaList.Add(obj);
                    }
                }
                else
                {
                    PaList.Add(obj);
                }
            }
            return PaList;
        }
    }
}
