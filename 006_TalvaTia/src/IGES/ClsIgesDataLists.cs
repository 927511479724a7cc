/*
 * Sorts a flat list of IGES records into five section lists by each record's chr letter ('S', 'G',
 * 'D', 'P', 'T'), dropping records with any other letter, then stores the grouped form of the P
 * records in ppList. Divide appends to the section lists, so Init must run before a new file is
 * divided.
 */
namespace TalvaTia.IGES
{
    public class ClsIgesDataLists
    {
        public ClsIgesDataList sList = new ClsIgesDataList();
        public ClsIgesDataList gList = new ClsIgesDataList();
        public ClsIgesDataList dList = new ClsIgesDataList();
        public ClsIgesDataList pList = new ClsIgesDataList();
        public ClsIgesDataList tList = new ClsIgesDataList();
        public ClsIgesDataList ppList = new ClsIgesDataList();

        /// <summary>
        /// Init
        /// </summary>
        public void Init()
        {
            sList.Init();
            gList.Init();
            dList.Init();
            pList.Init();
            tList.Init();
            ppList.Init();
        }
        /// <summary>
        /// Divide
        /// </summary>
        /// <param name="nList"></param>
        public void Divide(ClsIgesDataList nList)
        {
            // The foreach casts every item to ClsIgesData, so nList must be flat, as Set builds
            // it, and not the nested output of PLists.
            foreach (ClsIgesData obj in nList)
            {
                if (obj.chr == 'S') sList.Add(obj);
                if (obj.chr == 'G') gList.Add(obj);
                if (obj.chr == 'D') dList.Add(obj);
                if (obj.chr == 'P') pList.Add(obj);
                if (obj.chr == 'T') tList.Add(obj);
            }
            ppList = pList.PLists();
        }
    }
}
