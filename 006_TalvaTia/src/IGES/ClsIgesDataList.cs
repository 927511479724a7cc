/*
 * Holds IGES records and turns them into figures. Set fills the list with one ClsIgesData per
 * input line. PLists regroups the 'P' records so that runs sharing a number become nested lists.
 * Analyze then reduces each item to a comma-separated string, picks a parser in ConvertFig by the
 * leading type code, and collects the resulting arcs, points, lines and line lists into a
 * ClsFigList. AnalyzeC instead asks each record or group for its own data object. GetFigList and
 * GetNoData work on lists of Cls100…Cls406 objects. ErrList collects unmatched type codes and is
 * cleared at the start of Analyze and AnalyzeC.
 */
using TalvaTia.FigList;
using TalvaTia.IGES.Data;
using TalvaTia.SYS;
using System;
using System.Collections;

namespace TalvaTia.IGES
{
    /// <summary>
    /// Items are untyped and can be a ClsIgesData record, a nested ClsIgesDataList group after
    /// PLists, or whatever GetData returns after AnalyzeC, so each method tests the runtime type
    /// name before it casts.
    /// </summary>
    public class ClsIgesDataList : ArrayList
    {
        /// <summary>
        /// Holds the type code of each item ConvertFig could not match, one string per item; an
        /// item whose text came out empty adds an empty string here.
        /// </summary>
        public ArrayList ErrList = new ArrayList();

        //========================================================
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            // Both lists are cleared so that a new file starts without records or error codes left
            // from the previous one.
            ErrList.Clear();
            this.Clear();
        }
        //========================================================
        /// <summary>
        /// Set
        /// </summary>
        /// <param name="dList"></param>
        public void Set(ArrayList dList)
        {
            // Appends rather than replaces, so call Init first for a fresh file; every element of
            // dList must be a string, because the foreach casts each one.
            foreach (string str in dList)
            {
                ClsIgesData obj = new ClsIgesData();
                obj.Set(str);
                this.Add(obj);
            }
        }
        //========================================================
        /// <summary>
        /// PLists
        /// </summary>
        /// <returns></returns>
        public ClsIgesDataList PLists()
        {
            // Walks the records in order and groups runs of 'P' records. A run continues while
            // each record's NoB equals no, and it ends at a non-P record or at a P record with
            // another NoB. Example: P(NoB 1), P(NoB 1), P(NoB 3) gives no 0→1 with [a], then
            // [a,b]; the third record flushes [a,b], sets no to 3 and starts [c]; the final flush
            // adds c bare, so the result is [[a,b], c]. Groups therefore hold only records, and
            // always at least two of them.
            ClsIgesDataList nList = new ClsIgesDataList();
            ClsIgesDataList plist = new ClsIgesDataList();
            int no = 0;
            foreach (ClsIgesData obj in this)
            {
                // A non-P record first closes any open run, so the run stays ahead of this record
                // in the output.
                if (obj.chr != 'P')
                {
                    if (plist.Count > 0)
                    {
                        // A run of one record is stored as the record itself, so later steps treat
                        // it as a lone record and not as a group.
                        if (plist.Count == 1)
                        {
                            nList.Add(plist[0]);
                        }
                        else
                        {
                            nList.Add(plist);
                        }
                        plist = new ClsIgesDataList();
                    }
                    no = obj.NoA;
                    nList.Add(obj);
                }
                else
                {
                    if (no == obj.NoB)
                    {
                        plist.Add(obj);
                    }
                    else
                    {
                        if (plist.Count > 0)
                        {
                            if (plist.Count == 1)
                            {
                                nList.Add(plist[0]);
                            }
                            else
                            {
                                nList.Add(plist);
                            }
                            plist = new ClsIgesDataList();
                        }
                        // A P record with a new NoB closes the open run and starts the next run
                        // with itself as the first member.
                        no = obj.NoB;
                        plist.Add(obj);
                    }
                }
            }
            // Flushes the last run; without this step, P records at the end of the input would be
            // lost.
            if (plist.Count > 0)
            {
                if (plist.Count == 1)
                {
                    nList.Add(plist[0]);
                }
                else
                {
                    nList.Add(plist);
                }
            }
            return nList;
        }
        //========================================================
        /// <summary>
        /// Analyze
        /// </summary>
        /// <returns></returns>
        public ClsFigList Analyze()
        {
            // Each item is reduced to one string: a record gives its GetStrDataP text and a group
            // gives the joined text from AnalyzeB. ConvertFig then parses it, and only non-null
            // results are added, so the output can be shorter than this list.
            ClsFigList nList = new ClsFigList();
            ErrList.Clear();
            foreach (object obj in this)
            {
                string str = "";
                // GetType is called on the item directly, so a null item throws
                // NullReferenceException here.
                if (obj.GetType().ToString() == ClsIGESType.strIgesData)
                {
                    ClsIgesData cobj = (ClsIgesData)obj;
                    str = cobj.GetStrDataP();
                }
                else
                {
                    if (obj.GetType().ToString() == ClsIGESType.strIgesDataList)
                    {
                        ClsIgesDataList cobj = (ClsIgesDataList)obj;
                        str = cobj.AnalyzeB();
                    }
                }
                // An item of any other type leaves str empty; Split then yields one empty field,
                // which passes every code test and lands in ErrList as an empty string.
                object cc = ConvertFig(str);
                if (cc != null)
                {
                    nList.Add(cc);
                }
            }
            return nList;
        }
        //========================================================
        /// <summary>
        /// AnalyzeB
        /// </summary>
        /// <returns></returns>
        public string AnalyzeB()
        {
            // Concatenates the P text of every record in order, with no separator, and recurses
            // depth-first into nested groups. An empty list returns an empty string, and items of
            // other types add nothing. Example: [[a,b],c] yields text(a)+text(b)+text(c).
            string str = "";
            foreach (object p in this)
            {
                if (p.GetType().ToString() == ClsIGESType.strIgesData)
                {
                    ClsIgesData cobj = (ClsIgesData)p;
                    string sstr = cobj.GetStrDataP();
                    str = str + sstr;
                }
                else
                {
                    if (p.GetType().ToString() == ClsIGESType.strIgesDataList)
                    {
                        ClsIgesDataList pobj = (ClsIgesDataList)p;
                        string sstr = pobj.AnalyzeB();
                        str = str + sstr;
                    }
                }
            }
            return str;
        }
        //========================================================
        /// <summary>
        /// AnalyzeC
        /// </summary>
        /// <returns></returns>
        public ClsIgesDataList AnalyzeC()
        {
            // Builds a parallel list of data objects, one per record or group; items of other
            // types are skipped, so positions can shift against this list.
            ClsIgesDataList nList = new ClsIgesDataList();
            ErrList.Clear();
            foreach (object p in this)
            {
                if (p.GetType().ToString() == ClsIGESType.strIgesData)
                {
                    ClsIgesData cobj = (ClsIgesData)p;
                    object ff = cobj.GetData();
                    nList.Add(ff);
                }
                else
                {
                    if (p.GetType().ToString() == ClsIGESType.strIgesDataList)
                    {
                        ClsIgesDataList pobj = (ClsIgesDataList)p;
                        // A group yields one object, not one per record, because the text of its
                        // records is joined before parsing.
                        object ff = pobj.GetData();
                        nList.Add(ff);
                    }
                }
            }
            return nList;
        }
        //========================================================
        /// <summary>
        /// GetData
        /// </summary>
        /// <returns></returns>
        public object GetData()
        {
            // Needs a non-empty list whose first item is a record; an empty list throws
            // ArgumentOutOfRangeException. Groups built by PLists hold only records, so the first
            // record's ConvertFigC parses the joined text of the whole group.
            ClsIgesData obj = (ClsIgesData)this[0];
            string str = AnalyzeB();
            object ff = obj.ConvertFigC(str);
            return ff;
        }
        //========================================================
        /// <summary>
        /// ConvertFig
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        object ConvertFig(string str)
        {
            // Field 0 is the type code and is compared as an exact string. The whole array goes to
            // the matching parser, whose Set reads the fields by fixed index, so too few fields
            // throws IndexOutOfRangeException there.
            string[] strA = str.Split(',');
            object nObj = new object();
            // nObj stays null unless the branch reads a figure from its parser; only codes 100,
            // 106, 110 and 126 assign one.
            nObj = null;

            if (strA[0] == "100")
            {
                Cls100 cobj = new Cls100();
                cobj.Set(strA);
                nObj = cobj.Arc;
            }
            else
            {
                if (strA[0] == "102")
                {
                    Cls102 cobj = new Cls102();
                    cobj.Set(strA);
                }
                else
                {
                    if (strA[0] == "106")
                    {
                        Cls106 cobj = new Cls106();
                        cobj.Set(strA);
                        nObj = cobj.point;
                    }
                    else
                    {
                        if (strA[0] == "110")
                        {
                            Cls110 cobj = new Cls110();
                            cobj.Set(strA);
                            nObj = cobj.Line;
                        }
                        else
                        {
                            if (strA[0] == "124")
                            {
                                Cls124 cobj = new Cls124();
                                cobj.Set(strA);
                            }
                            else
                            {
                                if (strA[0] == "126")
                                {
                                    Cls126 cobj = new Cls126();
                                    cobj.Set(strA);
                                    // For 126 the result is a whole ClsFigList of line segments,
                                    // which Analyze adds to its output as a single item.
                                    nObj = cobj.vecFig;
                                }
                                else
                                {
                                    if (strA[0] == "128")
                                    {
                                        Cls128 cobj = new Cls128();
                                        cobj.Set(strA);
                                    }
                                    else
                                    {
                                        if (strA[0] == "314")
                                        {
                                            Cls314 cobj = new Cls314();
                                            cobj.Set(strA);
                                        }
                                        else
                                        {
                                            if (strA[0] == "402")
                                            {
                                                Cls402 cobj = new Cls402();
                                                cobj.Set(strA);
                                            }
                                            else
                                            {
                                                if (strA[0] == "406")
                                                {
                                                    int no = ClsValue.StrToInt(strA[1]);
                                                }
                                                else
                                                {
                                                    // Stores the unmatched code itself in ErrList, and
                                                    // the return value stays null.
                                                    ErrList.Add(strA[0]);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return nObj;
        }
        //========================================================
        /// <summary>
        /// GetFigList
        /// </summary>
        /// <returns></returns>
        public ClsFigList GetFigList()
        {
            // Reads figures back from a list of parsed entity objects: a Cls100 gives its Arc, a
            // Cls106 its point, a Cls110 its Line, and a Cls126 its vecFig list as one item. Every
            // other item, including a null, adds nothing.
            ClsFigList nList = new ClsFigList();
            foreach (object p in this)
            {
                // Null items are skipped before GetType, which would throw on them.
                if (p == null)
                {
                }
                else
                {
                    if (p.GetType().ToString() == ClsIGESType.strIgesData100)
                    {
                        Cls100 pobj = (Cls100)p;
                        nList.Add(pobj.Arc);
                    }
                    else
                    {
                        if (p.GetType().ToString() == ClsIGESType.strIgesData102)
                        {
                            Cls102 pobj = (Cls102)p;
                        }
                        else
                        {
                            if (p.GetType().ToString() == ClsIGESType.strIgesData106)
                            {
                                Cls106 pobj = (Cls106)p;
                                nList.Add(pobj.point);
                            }
                            else
                            {
                                if (p.GetType().ToString() == ClsIGESType.strIgesData110)
                                {
                                    Cls110 pobj = (Cls110)p;
                                    nList.Add(pobj.Line);
                                }
                                else
                                {
                                    if (p.GetType().ToString() == ClsIGESType.strIgesData124)
                                    {
                                        Cls124 pobj = (Cls124)p;
                                    }
                                    else
                                    {
                                        if (p.GetType().ToString() == ClsIGESType.strIgesData126)
                                        {
                                            Cls126 pobj = (Cls126)p;
                                            nList.Add(pobj.vecFig);
                                        }
                                        else
                                        {
                                            if (p.GetType().ToString() == ClsIGESType.strIgesData128)
                                            {
                                                Cls128 pobj = (Cls128)p;
                                            }
                                            else
                                            {
                                                if (p.GetType().ToString() == ClsIGESType.strIgesData314)
                                                {
                                                    Cls314 pobj = (Cls314)p;
                                                }
                                                else
                                                {
                                                    if (p.GetType().ToString() == ClsIGESType.strIgesData402)
                                                    {
                                                        Cls402 pobj = (Cls402)p;
                                                    }
                                                    else
                                                    {
                                                        if (p.GetType().ToString() == ClsIGESType.strIgesData406)
                                                        {
                                                            Cls406 pobj = (Cls406)p;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return nList;
        }
        //========================================================
        /// <summary>
        /// GetNoData
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public object GetNoData(int no)
        {
            // Searches linearly for the first object of any of the ten parsed types whose No
            // equals no. The break keeps the earliest of any duplicates, and null comes back when
            // nothing matches or the list is empty.
            object nObj = null;
            foreach (object p in this)
            {
                if (p == null)
                {
                    continue;
                }
                if (p.GetType().ToString() == ClsIGESType.strIgesData100)
                {
                    Cls100 pobj = (Cls100)p;
                    if (pobj.No == no)
                    {
                        nObj = pobj;
                        break;
                    }
                }
                else
                {
                    if (p.GetType().ToString() == ClsIGESType.strIgesData102)
                    {
                        Cls102 pobj = (Cls102)p;
                        if (pobj.No == no)
                        {
                            nObj = pobj;
                            break;
                        }
                    }
                    else
                    {
                        if (p.GetType().ToString() == ClsIGESType.strIgesData106)
                        {
                            Cls106 pobj = (Cls106)p;
                            if (pobj.No == no)
                            {
                                nObj = pobj;
                                break;
                            }
                        }
                        else
                        {
                            if (p.GetType().ToString() == ClsIGESType.strIgesData110)
                            {
                                Cls110 pobj = (Cls110)p;
                                if (pobj.No == no)
                                {
                                    nObj = pobj;
                                    break;
                                }
                            }
                            else
                            {
                                if (p.GetType().ToString() == ClsIGESType.strIgesData124)
                                {
                                    Cls124 pobj = (Cls124)p;
                                    if (pobj.No == no)
                                    {
                                        nObj = pobj;
                                        break;
                                    }
                                }
                                else
                                {
                                    if (p.GetType().ToString() == ClsIGESType.strIgesData126)
                                    {
                                        Cls126 pobj = (Cls126)p;
                                        if (pobj.No == no)
                                        {
                                            nObj = pobj;
                                            break;
                                        }
                                    }
                                    else
                                    {
                                        if (p.GetType().ToString() == ClsIGESType.strIgesData128)
                                        {
                                            Cls128 pobj = (Cls128)p;
                                            if (pobj.No == no)
                                            {
                                                nObj = pobj;
                                                break;
                                            }
                                        }
                                        else
                                        {
                                            if (p.GetType().ToString() == ClsIGESType.strIgesData314)
                                            {
                                                Cls314 pobj = (Cls314)p;
                                                if (pobj.No == no)
                                                {
                                                    nObj = pobj;
                                                    break;
                                                }
                                            }
                                            else
                                            {
                                                if (p.GetType().ToString() == ClsIGESType.strIgesData402)
                                                {
                                                    Cls402 pobj = (Cls402)p;
                                                    if (pobj.No == no)
                                                    {
                                                        nObj = pobj;
                                                        break;
                                                    }
                                                }
                                                else
                                                {
                                                    if (p.GetType().ToString() == ClsIGESType.strIgesData406)
                                                    {
                                                        Cls406 pobj = (Cls406)p;
                                                        if (pobj.No == no)
                                                        {
                                                            nObj = pobj;
                                                            break;
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return nObj;
        }
    }
}
