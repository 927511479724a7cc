/*
 * Keeps 3D points in ordered lists and works on them as a whole. ClsXYZL adds a scalar l to a
 * point. ClsXYZList, an ArrayList of ClsXYZ, adds de-duplicating inserts, nearest-point search,
 * box filters, offsets, text, file and DXF output, and turns point sequences into segments.
 * ClsXYZLList collects points tagged with their distance from a line's start or their angle on an
 * arc, sorts them by that value and thins adjacent duplicates. Many list operations return a new
 * list holding the same point objects, so a change to a point shows in every list that holds it.
 * Seiri in both list types, GetPoints with a box and SortL remove items from the list they are
 * called on.
 */
using System;
using System.Linq;
using System.Collections;
using System.Windows.Forms;
using TalvaTia.SET ;
using TalvaTia.SYS;
using TalvaTia.Fig ;
using System.Diagnostics ;

namespace TalvaTia.Fig
{
    /// <summary>
    /// A ClsXYZ point with an extra scalar l; in ClsXYZLList, l holds a distance from a line's
    /// start or an angle on an arc, and SortL orders by it.
    /// </summary>
    public class ClsXYZL : ClsXYZ
    {
        public double l;
        //--------------------------------------
        public ClsXYZL()
        {
            Set(0, 0, 0, 0);
        }
        public ClsXYZL(ClsXYZL pp)
        {
            Set(pp);
        }
        public ClsXYZL(double len)
        {
            // Init zeroes all four fields first, so only l ends up non-zero.
            Init();
            l = len;
        }
        public ClsXYZL(double xx, double yy, double zz, double ll)
        {
            x = xx;
            y = yy;
            z = zz;
            l = ll;
        }

        //--------------------------------------

        public void Init(ClsXYZ pp, double l)
        {
            x = pp.x;
            y = pp.y;
            z = pp.z;
            this.l = l;
        }
        public void Init()
        {
            x = 0.0;
            y = 0.0;
            z = 0.0;
            l = 0.0;
        }

        public void Set(ClsXYZ pp, double ll)
        {
            base.Set(pp);
            l = ll;
        }
        public void Set(ClsXYZL pp)
        {
            x = pp.x;
            y = pp.y;
            z = pp.z;
            l = pp.l;
        }
        /// <summary>
        /// Takes the coordinates of a plain point and resets l to 0, unlike Set(ClsXYZ, double),
        /// which takes l from the caller.
        /// </summary>
        public void SetL(ClsXYZ pp)
        {
            x = pp.x;
            y = pp.y;
            z = pp.z;
            l = 0.0;
        }
        /// <summary>
        /// Parses "x,y,z" or "x,y,z,l" with optional parentheses: "(1,2,3)" gives 1, 2, 3 with l 0,
        /// and "1,2,3,4" gives l 4. Fields past the fourth are ignored. Text with fewer than two
        /// commas leaves all four fields unchanged.
        /// </summary>
        public void Set(string str)
        {
            str = str.Replace("(", "");
            str = str.Replace(")", "");

            int len = str.Length;
            int i2 = 0;
            for (int i1 = 0; i1 < len; i1++)
            {
                if (str[i1] == ',')
                    i2++;
            }

            // At least two commas are needed. A point without a fourth field gets length 0.
            if (i2 > 1)
            {
                string[] strd = str.Split(',');
                x = ClsValue.StrToDouble(strd[0]);
                y = ClsValue.StrToDouble(strd[1]);
                z = ClsValue.StrToDouble(strd[2]);
                l = i2 > 2 ? ClsValue.StrToDouble(strd[3]) : 0.0;
            }
        }
        public void Set(double xx, double yy, double zz, double ll)
        {
            x = xx;
            y = yy;
            z = zz;
            l = ll;
        }
        public void Set(double ll)
        {
            l = ll;
        }


        public double getL()
        {
            return l;
        }

        /// <summary>
        /// Returns a new ClsXYZ holding the coordinates only, so changes to it do not reach this
        /// point.
        /// </summary>
        public ClsXYZ getXYZ()
        {
            ClsXYZ pp = new ClsXYZ();
            pp.x = x;
            pp.y = y;
            pp.z = z;
            return pp;
        }
        /// <summary>
        /// Appends l after a comma to the point's own text form; l uses the default double
        /// formatting, not a fixed format.
        /// </summary>
        public string toString()
        {
            string str =
                getXYZ().toString() +
                "," + l;

            return str;
        }
        /// <summary>
        /// Columns are number, x, y, z and l, each value formatted with strFmt, for example
        /// "0.000".
        /// </summary>
        public ListViewItem GetListViewItem(int no, string strFmt)
        {
            string[] sname = new string[5];
            sname[0] = no.ToString();
            sname[1] = x.ToString(strFmt);
            sname[2] = y.ToString(strFmt);
            sname[3] = z.ToString(strFmt);
            sname[4] = l.ToString(strFmt);
            ListViewItem rst = new ListViewItem(sname);
            return rst;
        }
        /// <summary>
        /// The same five columns, but l moves to the second column, ahead of the coordinates.
        /// </summary>
        public ListViewItem GetListViewItemL(int no, string strFmt)
        {
            string[] sname = new string[5];
            sname[0] = no.ToString();
            sname[1] = l.ToString(strFmt);
            sname[2] = x.ToString(strFmt);
            sname[3] = y.ToString(strFmt);
            sname[4] = z.ToString(strFmt);
            ListViewItem rst = new ListViewItem(sname);
            return rst;
        }





    }
    /// <summary>
    /// ArrayList of ClsXYZ points; members cast each item to ClsXYZ, so storing any other type
    /// makes them throw InvalidCastException.
    /// </summary>
    public class ClsXYZList : ArrayList
    {
        #region "base"
        //-------------------------------------------------
        #region 等号基本操作
        public ClsXYZList()
        {
            Clear();
        }
        /// <summary>
        /// Appends both end points of the line, start first.
        /// </summary>
        public void Add(ClsLine Line)
        {
            Add(Line.Sp);
            Add(Line.Ep);
        }
        public void Add(string str)
        {
            ClsXYZ pp = new ClsXYZ();
            pp.Set(str);
            Add(pp);
        }
        /// <summary>
        /// Appends pp unless a point already in the list is IsSame with it. The scan is linear, so
        /// filling a list of n points this way costs about n²/2 comparisons.
        /// </summary>
        public void AddChk(ClsXYZ pp)
        {
            bool flg = false;
            foreach (ClsXYZ obj in this)
            {
                flg = obj.IsSame(pp);
                if (flg == true) break;
            }
            if (flg == false)
            {
                this.Add(pp);
            }

        }
        public void AddChk(double x, double y, double z)
        {
            ClsXYZ pp = new ClsXYZ(x, y, z);
            AddChk(pp);

        }
        /// <summary>
        /// Each point goes through AddChk, so duplicates inside pList are dropped as well as those
        /// already here.
        /// </summary>
        public void AddChk(ClsXYZList pList)
        {
            foreach (ClsXYZ pp in pList)
            {
                AddChk(pp);
            }
        }
        public void AddList(ClsXYZList pList)
        {
            foreach (ClsXYZ pp in pList)
            {
                this.Add(pp);
            }
        }
        /// <summary>
        /// Treats the lines as a chain: the first line gives its start and every line gives its
        /// end, so n lines give n+1 points. A gap between one line's end and the next line's start
        /// is not recorded.
        /// </summary>
        public void AddList(TalvaTia.FigList.ClsFigList LineList)
        {
            int no = 0;
            foreach (ClsLine Lin in LineList)
            {
                if (no == 0)
                    this.Add(Lin.Sp);
                this.Add(Lin.Ep);
                no++;
            }
        }
        /// <summary>
        /// Builds a list that leaves out points closer than ClsCrossPoints.EPSS to an earlier kept
        /// point; the first point is always kept. That first point is also removed from this list.
        /// Example: (0,0,0), (5,0,0), (0,0,0) gives two points.
        /// </summary>
        public ClsXYZList Seiri()
        {
            ClsXYZList outList = new ClsXYZList();
            if (this.Count > 0)
            {
                outList.Add(this[0]);
                this.RemoveAt(0);
                foreach (ClsXYZ pp in this)
                {
                    if (outList.ChkSame(pp) == 0)
                    {
                        outList.Add(pp);
                    }
                }
            }
            return outList;
        }
        /// <summary>
        /// Parses each string into a new point and appends it; nothing is cleared first, so calling
        /// it twice doubles the list.
        /// </summary>
        public void Set(ArrayList strList)
        {
            foreach (string dat in strList)
            {
                ClsXYZ pp = new ClsXYZ();
                pp.Set(dat);
                this.Add(pp);
            }
        }
        /// <summary>
        /// Appends the same point objects as pList, not copies.
        /// </summary>
        public void Set(ClsXYZList pList)
        {
            foreach (ClsXYZ pp in pList)
            {
                this.Add(pp);
            }
        }
        /// <summary>
        /// As Set, but each string goes through ClsXYZ.SetNo instead of Set.
        /// </summary>
        public void SetNo(ArrayList strList)
        {
            foreach (string dat in strList)
            {
                ClsXYZ pp = new ClsXYZ();
                pp.SetNo(dat);
                this.Add(pp);
            }
        }
        /// <summary>
        /// Returns 1 as soon as a point lies closer than ClsCrossPoints.EPSS in 3D, otherwise 0; an
        /// empty list gives 0.
        /// </summary>
        public int ChkSame(ClsXYZ pp)
        {
            int flg = 0;
            foreach (ClsXYZ obj in this)
            {
                if (obj.Distance3D(pp) < ClsCrossPoints.EPSS)
                {
                    flg = 1;
                    break;
                }
            }
            return flg;
        }
        /// <summary>
        /// Returns the index of the point nearest obj in 3D. On a tie the earlier index wins,
        /// because only a strictly smaller distance replaces the best. An empty list gives 0.
        /// </summary>
        public int GetNoNearest(ClsXYZ obj)
        {
            int rstNo = 0;
            int no = 0;
            double ln1 = 0;
            foreach (ClsXYZ pos in this)
            {
                double ln = obj.Distance3D(pos);
                if (no == 0)
                {
                    ln1 = ln;
                }
                else
                {
                    if (ln1 > ln)
                    {
                        ln1 = ln;
                        rstNo = no;
                    }
                }
                no++;
            }
            return rstNo;
        }
        /// <summary>
        /// Runs the same search as GetNoNearest, but returns a new point set to the nearest one's
        /// coordinates instead of its index. An empty list returns the freshly constructed point
        /// untouched.
        /// </summary>
        public ClsXYZ GetNoNearestPos(ClsXYZ obj)
        {
            int rstNo = 0;
            int no = 0;
            double ln1 = 0;
            ClsXYZ mdl = new ClsXYZ();
            foreach (ClsXYZ pos in this)
            {
                double ln = obj.Distance3D(pos);
                if (no == 0)
                {
                    ln1 = ln;
                    mdl.Set(pos);
                }
                else
                {
                    if (ln1 > ln)
                    {
                        ln1 = ln;
                        rstNo = no;
                        mdl.Set(pos);
                    }
                }
                no++;
            }
            return mdl;
        }
        /// <summary>
        /// Like GetNoNearest, but skips points at distance exactly 0, such as obj itself or an
        /// exact copy, and returns -1 when no other point is left. Points that are merely EPS-close
        /// still count, since the test is ln &gt; 0.
        /// </summary>
        public int GetNoNearestB(ClsXYZ obj)
        {
            int ii = this.Count;
            int rstNo = -1;
            double ln1 = 0;
            for (int no = 0; no < ii; no++)
            {
                ClsXYZ pos = (ClsXYZ)this[no];
                double ln = obj.Distance3D(pos);
                if (ln > 0)
                {
                    if (rstNo == -1)
                    {
                        ln1 = ln;
                        rstNo = no;
                    }
                    else
                    {
                        if (ln1 > ln)
                        {
                            ln1 = ln;
                            rstNo = no;
                        }
                    }
                }
            }
            return rstNo;
        }
        #endregion

        #region "XYZ"
        public double GetX(int no)
        {
            ClsXYZ pp = (ClsXYZ)this[no];
            return pp.x;
        }
        public double GetY(int no)
        {
            ClsXYZ pp = (ClsXYZ)this[no];
            return pp.y;
        }
        public double GetZ(int no)
        {
            ClsXYZ pp = (ClsXYZ)this[no];
            return pp.z;
        }
        public ClsXYZ GetDat(int no)
        {
            ClsXYZ pp = (ClsXYZ)this[no];
            return pp;

        }
        /// <summary>
        /// Wraps an index one lap past the end: with 4 points, Get(4) gives point 0 and Get(5)
        /// gives point 1. Count is subtracted only once, so indices of 2·Count or more stay out of
        /// range, and negative indices are not wrapped.
        /// </summary>
        public ClsXYZ Get(int no)
        {
            int ii = this.Count;
            if (no >= ii)
                no -= ii;
            return (ClsXYZ)this[no];
        }
        #endregion
        /// <summary>
        /// Treats the points as a closed polygon: segment i joins point i to point i+1, and the
        /// last segment joins back to point 0, so n points give n segments. A single point gives
        /// one zero-length segment; an empty list gives none.
        /// </summary>
        public TalvaTia.FigList.ClsFigList MakeLineList()
        {
            TalvaTia.FigList.ClsFigList rstList = new TalvaTia.FigList.ClsFigList();
            int ii = this.Count;
            for (int no = 0; no < ii; no++)
            {
                int dno = no + 1;
                if (dno >= ii)
                    dno -= ii;
                ClsXYZ spos = (ClsXYZ)this[no];
                ClsXYZ epos = (ClsXYZ)this[dno];
                ClsLine Lin = new ClsLine(spos, epos);
                rstList.Add(Lin);
            }
            return rstList;
        }
        /// <summary>
        /// Orders the points into an open chain by nearest neighbour, starting at point 0, and
        /// returns one segment per step, so n points give n-1 segments; it needs at least two
        /// points. Example on the x axis with points 0, 3, 1, 2: the loop makes segments 0–1 and
        /// 1–2, and the two-point case after it makes 2–3.
        /// </summary>
        public ClsLineList MakeLineListB()
        {
            ClsLineList rstList = new ClsLineList();
            // sList holds the same points as this list, so removing items from it leaves this list
            // whole.
            ClsXYZList sList = new ClsXYZList();
            sList.Set(this);
            int no = 0;
            ClsXYZ pos1 = new ClsXYZ((ClsXYZ)sList[no]);
            // Greedy chain: drop the current point, then walk to the nearest remaining one. pos1
            // is a copy of the first point, so Set moves it along the walk and the list's own
            // points stay as they were.
            do
            {
                sList.RemoveAt(no);
                no = sList.GetNoNearest(pos1);
                if (no == -1) break;
                ClsXYZ pos2 = (ClsXYZ)sList[no];
                ClsLine Lin = new ClsLine(pos1, pos2);
                rstList.Add(Lin);
                pos1.Set(pos2);

            } while (sList.Count > 2);
            // The loop exits once two or fewer points are left, the current one among them. With
            // two left the other one is the last point and gets its segment; with one left the
            // current point was the last.
            if (sList.Count == 2)
            {
                ClsXYZ pos2 = (ClsXYZ)sList[1 - no];
                ClsLine Lin = new ClsLine(pos1, pos2);
                rstList.Add(Lin);
            }
            return rstList;
        }
        /// <summary>
        /// Joins every point to its nearest distinct neighbour from GetNoNearestB, giving a set of
        /// short links rather than one path. Two points that are each other's nearest offer the
        /// same link twice, in opposite directions, and both go through AddChk on the line list. A
        /// point with no non-coincident partner gets no segment.
        /// </summary>
        public ClsLineList MakeLineListC()
        {
            ClsLineList rstList = new ClsLineList();
            ClsXYZList sList = new ClsXYZList();
            sList.Set(this);

            int ii = sList.Count;

            for (int no = 0; no < ii; no++)
            {
                ClsXYZ pos1 = (ClsXYZ)sList[no];
                int no2 = sList.GetNoNearestB(pos1);
                if (no2 != -1)
                {
                    ClsXYZ pos2 = (ClsXYZ)sList[no2];
                    ClsLine Lin = new ClsLine(pos1, pos2);
                    rstList.AddChk(Lin);
                }
            }
            return rstList;
        }
        //--------
        public ClsXYZ GetWeightPos()
        {
            ClsXYZ rst = new ClsXYZ();
            int calN = 0;

            foreach (ClsXYZ pos in this)
            {
                rst.plus(pos);
                calN++;
            }
            rst = rst.Divide(calN);
            return rst;
        }
        //--------
        public ClsXYZList Minus(ClsXYZ obj)
        {
            ClsXYZList rstList = new ClsXYZList();
            foreach (ClsXYZ pos1 in this)
            {
                ClsXYZ pos2 = pos1 - obj;
                rstList.Add(pos2);
            }
            return rstList;
        }
        public ClsXYZList Plus(ClsXYZ obj)
        {
            ClsXYZList rstList = new ClsXYZList();
            foreach (ClsXYZ pos1 in this)
            {
                ClsXYZ pos2 = pos1 + obj;
                rstList.Add(pos2);
            }
            return rstList;
        }
        public ClsXYZList Minus(double dd)
        {
            ClsXYZList rstList = new ClsXYZList();
            foreach (ClsXYZ pos1 in this)
            {
                ClsXYZ pos2 = pos1 - dd;
                rstList.Add(pos2);
            }
            return rstList;
        }
        public ClsXYZList Plus(double dd)
        {
            ClsXYZList rstList = new ClsXYZList();
            foreach (ClsXYZ pos1 in this)
            {
                ClsXYZ pos2 = pos1 + dd;
                rstList.Add(pos2);
            }
            return rstList;
        }
        public ClsXYZList Divide(double dd)
        {
            ClsXYZList rstList = new ClsXYZList();
            foreach (ClsXYZ pos1 in this)
            {
                ClsXYZ pos2 = pos1 / dd;
                rstList.Add(pos2);
            }
            return rstList;
        }
        public ClsXYZList Multiple(double dd)
        {
            ClsXYZList rstList = new ClsXYZList();
            foreach (ClsXYZ pos1 in this)
            {
                ClsXYZ pos2 = pos1 * dd;
                rstList.Add(pos2);
            }
            return rstList;
        }
        /// <summary>
        /// Rotates the order so that point no comes first: [a,b,c,d] with no 2 gives [c,d,a,b], and
        /// no 0 keeps the order. The same point objects are reused.
        /// </summary>
        public ClsXYZList Renum(int no)
        {
            ClsXYZList rstList = new ClsXYZList();
            int ii = this.Count;
            for (int i1 = no; i1 < ii; i1++)
            {
                ClsXYZ pos1 = (ClsXYZ)this[i1];
                rstList.Add(pos1);
            }
            for (int i1 = 0; i1 < no; i1++)
            {
                ClsXYZ pos1 = (ClsXYZ)this[i1];
                rstList.Add(pos1);
            }
            return rstList;
        }

        //--------
        public ArrayList SaveTxt()
        {
            ArrayList outLst = new ArrayList();
            foreach (ClsXYZ pos in this)
            {
                string str = pos.toString();
                outLst.Add(str);
            }
            return outLst;
        }
        /// <summary>
        /// Writes the points to strFlnm, then opens that file in Notepad with Process.Start; ListUp
        /// does the same.
        /// </summary>
        public void Save(string strFlnm)
        {
            ArrayList pList = SaveTxt();
            ClsSystem.PutStringData(strFlnm, pList);
            System.Diagnostics.Process.Start("NotePad.EXE", strFlnm);
        }
        /// <summary>
        /// Returns the stored last point, not a copy. Index Count - 1 is read, so the list needs at
        /// least one point.
        /// </summary>
        public ClsXYZ Last()
        {
            ClsXYZ pos = new ClsXYZ();
            if (this == null)
            {
                pos = null;
            }
            else
            {
                int no = this.Count;
                no--;

                pos = (ClsXYZ)this[no];
            }
            return pos;
        }
        public ArrayList GetDataList()
        {
            ArrayList dList = new ArrayList();
            foreach (ClsXYZ pp in this)
            {
                string str = pp.toString3();
                dList.Add(str);
            }
            return dList;
        }
        /// <summary>
        /// A shallow copy: a new list holding the same point objects.
        /// </summary>
        public ClsXYZList GetPoints()
        {
            ClsXYZList rst = new ClsXYZList();
            foreach (ClsXYZ pp in this)
            {
                rst.Add(pp);
            }

            return rst;
        }
        /// <summary>
        /// Returns the inclusive index range sn..en. When sn &gt;= en it wraps: with 5 points, sn 3
        /// and en 1 give indices 3, 4, 0, 1, and sn equal to en gives the whole ring with that
        /// point at both ends. An en past the end stops at the last point, and an sn past the end
        /// gives an empty list.
        /// </summary>
        public ClsXYZList GetDataList(int sn, int en)
        {
            ClsXYZList dList = new ClsXYZList();
            int ii = this.Count;
            if (sn < ii)
            {
                if (en < ii)
                {
                    if (sn < en)
                    {
                        for (int no = sn; no < en + 1; no++)
                        {
                            ClsXYZ pp = (ClsXYZ)this[no];
                            dList.Add(pp);
                        }
                    }
                    else
                    {
                        for (int no = sn; no < ii; no++)
                        {
                            ClsXYZ pp = (ClsXYZ)this[no];
                            dList.Add(pp);
                        }
                        for (int no = 0; no < en + 1; no++)
                        {
                            ClsXYZ pp = (ClsXYZ)this[no];
                            dList.Add(pp);
                        }
                    }
                }
                else
                {
                    for (int no = sn; no < ii; no++)
                    {
                        ClsXYZ pp = (ClsXYZ)this[no];
                        dList.Add(pp);
                    }
                }
            }
            return dList;
        }
        /// <summary>
        /// True when the first and last points match under ClsXYZ.Same, as in a closed outline. The
        /// list must not be empty; a single point is compared with itself.
        /// </summary>
        public bool ChkSame1Last()
        {
            int n = this.Count;
            ClsXYZ ps = (ClsXYZ)this[0];
            ClsXYZ pe = (ClsXYZ)this[n - 1];
            bool flg = ps.Same(pe);
            return flg;
        }
        public void ListUp(string strFlnm)
        {
            ArrayList pList = SaveTxt();
            ClsSystem.PutStringData(strFlnm, pList);
            Process.Start("NotePad.exe", strFlnm);
        }

        public ClsXYZ GetSartP()
        {
            return (ClsXYZ)this[0];
        }
        public ClsXYZ GetEndP()
        {
            int no = this.Count;
            return (ClsXYZ)this[no - 1];
        }

        /// <summary>
        /// Returns 0 if pp matches neither end, 1 for the start and 2 for the end, using
        /// IsSameEps6. The end test runs last, so when start and end coincide a match reports 2.
        /// </summary>
        public int ChkEdgePoint(ClsXYZ pp)
        {
            int rst = 0;
            ClsXYZ ps = GetSartP();
            ClsXYZ pe = GetEndP();
            if (pp.IsSameEps6(ps)) rst = 1;
            if (pp.IsSameEps6(pe)) rst = 2;
            return rst;
        }
        /// <summary>
        /// Returns the points in reverse order in a new list; the points are the same objects.
        /// </summary>
        public ClsXYZList ExchangeSE()
        {
            ClsXYZList rstList = new ClsXYZList();
            int nM = this.Count;
            for (int no = nM - 1; no >= 0; no--)
            {
                ClsXYZ pos = (ClsXYZ)this[no];
                rstList.Add(pos);
            }
            return rstList;
        }
        #region 移動
        /// <summary>
        /// Shifts every point by xl along x and zl along z into new point objects; y is kept.
        /// </summary>
        public ClsXYZList OffsetXZ(double xl, double zl)
        {
            ClsXYZList rstList = new ClsXYZList();
            foreach (ClsXYZ pp in this)
            {
                ClsXYZ pp2 = new ClsXYZ();
                pp2.x = pp.x + xl;
                pp2.y = pp.y;
                pp2.z = pp.z + zl;
                rstList.Add(pp2);
            }
            return rstList;
        }
        #endregion 移動
        /// <summary>
        /// Collects each point that has an IsSame match later in the list. A value that appears k
        /// times is listed k-1 times, with its last occurrence left out: [a, b, a, a] gives [a, a].
        /// </summary>
        public ClsXYZList GetSameList()
        {
            ClsXYZList rstList = new ClsXYZList();
            int nn = this.Count;

            for (int na = 0; na < (nn - 1); na++)
            {
                int flg = 0;
                for (int nb = na + 1; nb < nn; nb++)
                {
                    ClsXYZ pp1 = (ClsXYZ)this[na];
                    ClsXYZ pp2 = (ClsXYZ)this[nb];
                    if (pp1.IsSame(pp2))
                        flg = 1;
                }
                if (flg == 1)
                {
                    rstList.Add(this[na]);
                }
            }
            return rstList;
        }
        /// <summary>
        /// The first point seeds the bounds through Set, and every later point widens them through
        /// ChkMaxMin. An empty list returns the new ClsMaxMin as constructed.
        /// </summary>
        public ClsMaxMin GetMaxMin()
        {
            ClsMaxMin rst = new ClsMaxMin();
            int no1 = 0;
            foreach (ClsXYZ pp in this)
            {
                if (no1 == 0)
                {
                    no1++;
                    rst.Set(pp);
                }
                else
                {
                    rst.ChkMaxMin(pp);
                }
            }
            return rst;
        }

        /// <summary>
        /// Compares point ns against sp and point ne against ep: returns -1 when the start side is
        /// closer, 1 when the end side is closer and 0 when the distances are equal.
        /// </summary>
        public int Which(int ns, ClsXYZ sp, int ne, ClsXYZ ep)
        {
            int rst = 0;
            ClsXYZ mdls = (ClsXYZ)this[ns];
            ClsXYZ mdle = (ClsXYZ)this[ne];
            double ln1 = mdls.Distance3D(sp);
            double ln2 = mdle.Distance3D(ep);
            if (ln1 < ln2)
            {
                rst = -1;
            }
            else if (ln1 > ln2)
            {
                rst = 1;
            }
            return rst;
        }


        /// <summary>
        /// Returns 1 when dList's first point is nearer this list's last point than this list's
        /// first point, otherwise 0, ties included. Both lists must be non-empty.
        /// </summary>
        public int ChkReverse(ClsXYZList dList)
        {
            int nn = this.Count;
            ClsXYZ pst = (ClsXYZ)this[0];
            ClsXYZ ped = (ClsXYZ)this[nn - 1];

            ClsXYZ pd = (ClsXYZ)dList[0];
            double dd1 = pst.Distance3D(pd);
            double dd2 = ped.Distance3D(pd);
            int rst = 0;
            if (dd1 > dd2) rst = 1;
            return rst;
        }

        #region "DXF"

        /// <summary>
        /// Joins each point's DXF text lines in list order.
        /// </summary>
        public ArrayList DxfOut()
        {
            ArrayList dList = new ArrayList();
            foreach (ClsXYZ pp in this)
            {
                ArrayList DxfList = pp.DxfOut();
                foreach (string str in DxfList)
                {
                    dList.Add(str);
                }
            }

            return dList;
        }
        /// <summary>
        /// Appends each point's DXF lines to strFlnm with one AppendData call per point. The file
        /// is not cleared, so existing content stays in front.
        /// </summary>
        public void DxfOut(string strFlnm)
        {
            foreach (ClsXYZ pp in this)
            {
                ArrayList wrtList = pp.DxfOut();
                TalvaTia.SYS.ClsSystem.AppendData(strFlnm, wrtList);
            }

        }
        /// <summary>
        /// The bar runs from 0 to 100 in whole percent by integer division: after 3 of 7 points it
        /// shows 3*100/7 = 42. An empty list skips the loop, so the division never runs, and the
        /// bar still ends at 100.
        /// </summary>
        public void DxfOut(string strFlnm, System.Windows.Forms.ProgressBar progressBar1)
        {
            progressBar1.Value = 0;
            int ii = Count;
            int no = 0;
            foreach (ClsXYZ pp in this)
            {
                ArrayList wrtList = pp.DxfOut();
                TalvaTia.SYS.ClsSystem.AppendData(strFlnm, wrtList);
                no++;
                progressBar1.Value = no * 100 / ii;
                progressBar1.Update();

            }
            progressBar1.Value = 100;
        }

        #endregion
        /// <summary>
        /// Writes the same text as Save, without opening Notepad.
        /// </summary>
        public void DataSave(string strFlnm)
        {
            ArrayList pList = SaveTxt();
            ClsSystem.PutStringData(strFlnm, pList);
        }
        /// <summary>
        /// Reads lines with ClsSystem.GetStringData(0, strFlnm) and appends one parsed point per
        /// line; the list is not cleared first.
        /// </summary>
        public void DataLoad(string strFlnm)
        {
            ArrayList indataListA =
                ClsSystem.GetStringData(0, strFlnm);
            foreach (string str in indataListA)
            {
                ClsXYZ pp = new ClsXYZ();
                pp.Set(str);
                Add(pp);
            }

        }

        //--------

        public ClsXYZ GetFirst()
        {
            // GetFirst and GetLast return null on an empty list instead of indexing.
            if (this.Count == 0) return null;
            ClsXYZ mdl = (ClsXYZ)this[0];
            return mdl;
        }
        public ClsXYZ GetLast()
        {
            int no = this.Count;
            if (no == 0) return null;
            ClsXYZ mdl = (ClsXYZ)this[no - 1];
            return mdl;
        }

        /// <summary>
        /// Moves the points inside the half-open box Xst &lt;= x &lt; Xed, Yst &lt;= y &lt; Yed (z
        /// ignored) out of this list and into the returned one. Indices are collected in ascending
        /// order and removed from the last back, so each RemoveAt still hits the intended item.
        /// </summary>
        public ClsXYZList GetPoints(double Xst, double Xed, double Yst, double Yed)
        {
            ClsXYZList rstList = new ClsXYZList();
            ArrayList noList = new ArrayList();
            int nn = this.Count;
            for (int n1 = 0; n1 < nn; n1++)
            {
                ClsXYZ pp = (ClsXYZ)this[n1];
                if (Xst <= pp.x && pp.x < Xed)
                {
                    if (Yst <= pp.y && pp.y < Yed)
                    {
                        noList.Add(n1);
                        rstList.Add(pp);

                    }

                }
            }
            if (rstList.Count > 0)
            {
                nn = noList.Count;
                for (int n1 = nn - 1; n1 > -1; n1--)
                {
                    int no = (int)noList[n1];
                    this.RemoveAt(no);
                }
            }

            return rstList;
        }
        /// <summary>
        /// Returns the points outside the same half-open XY box and leaves this list unchanged. A
        /// point exactly on Xed or Yed counts as outside; one on Xst or Yst counts as inside.
        /// </summary>
        public ClsXYZList GetPointsOutArea(double Xst, double Xed, double Yst, double Yed)
        {
            ClsXYZList rstList = new ClsXYZList();
            int nn = this.Count;
            for (int n1 = 0; n1 < nn; n1++)
            {
                int mdl = 0;
                ClsXYZ pp = (ClsXYZ)this[n1];
                if (Xst <= pp.x && pp.x < Xed)
                {
                    if (Yst <= pp.y && pp.y < Yed)
                    {
                        mdl = 1;
                    }
                }
                if (mdl == 0)
                {
                    rstList.Add(pp);
                }

            }

            return rstList;
        }

        /// <summary>
        /// Applies the same outside test in the YZ plane; x is ignored.
        /// </summary>
        public ClsXYZList GetPointsOutAreaYZ(double Yst, double Yed, double Zst, double Zed)
        {
            ClsXYZList rstList = new ClsXYZList();
            int nn = this.Count;
            for (int n1 = 0; n1 < nn; n1++)
            {
                int mdl = 0;
                ClsXYZ pp = (ClsXYZ)this[n1];
                if (Yst <= pp.y && pp.y < Yed)
                {
                    if (Zst <= pp.z && pp.z < Zed)
                    {
                        mdl = 1;
                    }
                }
                if (mdl == 0)
                {
                    rstList.Add(pp);
                }

            }
            return rstList;
        }
        /// <summary>
        /// Applies the same outside test in the XZ plane; y is ignored.
        /// </summary>
        public ClsXYZList GetPointsOutAreaXZ(double Xst, double Xed, double Zst, double Zed)
        {
            ClsXYZList rstList = new ClsXYZList();
            int nn = this.Count;
            for (int n1 = 0; n1 < nn; n1++)
            {
                int mdl = 0;
                ClsXYZ pp = (ClsXYZ)this[n1];
                if (Xst <= pp.x && pp.x < Xed)
                {
                    if (Zst <= pp.z && pp.z < Zed)
                    {
                        mdl = 1;
                    }
                }
                if (mdl == 0)
                {
                    rstList.Add(pp);
                }
            }
            return rstList;
        }


        /// <summary>
        /// Returns the points inside the half-open XY box as the same objects; unlike GetPoints
        /// with a box, this list keeps them.
        /// </summary>
        public ClsXYZList GetPointsInArea(double Xst, double Xed, double Yst, double Yed)
        {
            ClsXYZList rstList = new ClsXYZList();
            int nn = this.Count;
            for (int n1 = 0; n1 < nn; n1++)
            {
                int mdl = 0;
                ClsXYZ pp = (ClsXYZ)this[n1];
                if (Xst <= pp.x && pp.x < Xed)
                {
                    if (Yst <= pp.y && pp.y < Yed)
                    {
                        mdl = 1;
                    }
                }
                if (mdl == 1)
                {
                    rstList.Add(pp);
                }
            }
            return rstList;
        }
        public ClsXYZList GetPointsInAreaYZ(double Yst, double Yed, double Zst, double Zed)
        {
            ClsXYZList rstList = new ClsXYZList();
            int nn = this.Count;
            for (int n1 = 0; n1 < nn; n1++)
            {
                ClsXYZ pp = (ClsXYZ)this[n1];
                if (Yst <= pp.y && pp.y < Yed)
                {
                    if (Zst <= pp.z && pp.z < Zed)
                    {
                        rstList.Add(pp);
                    }
                }
            }
            return rstList;
        }

        public ClsXYZList GetPointsInAreaXZ(double Xst, double Xed, double Zst, double Zed)
        {
            ClsXYZList rstList = new ClsXYZList();
            int nn = this.Count;
            for (int n1 = 0; n1 < nn; n1++)
            {
                ClsXYZ pp = (ClsXYZ)this[n1];
                if (Xst <= pp.x && pp.x < Xed)
                {
                    if (Zst <= pp.z && pp.z < Zed)
                    {
                        rstList.Add(pp);
                    }
                }
            }
            return rstList;
        }

        //-------------------------------------------------
        #endregion
        //-------------------------------------------------
    }
    /// <summary>
    /// ArrayList of ClsXYZL points tagged with l. Points are added from lines and arcs, ordered by
    /// SortL and thinned by Seiri.
    /// </summary>
    public class ClsXYZLList : ArrayList
    {
        public ClsXYZLList()
        {
            Init();
        }
        public void Init()
        {
            Clear();
        }
        /// <summary>
        /// Selection sort on l: each pass finds the smallest l, removes it from this list and
        /// appends it to outLst, so this list ends empty. Ties keep their order because only a
        /// strictly smaller l moves the pick. Example: l values 3, 1, 2 come out as 1, 2, 3. A list
        /// of fewer than two points is returned as itself.
        /// </summary>
        public ClsXYZLList SortL()
        {
            ClsXYZLList outLst = new ClsXYZLList();
            if (this.Count < 2) return this;
            do
            {

                int ii = this.Count;
                int no = 0;
                ClsXYZL pos1 = (ClsXYZL)this[no];
                for (int jj = 1; jj < ii; jj++)
                {
                    ClsXYZL pos2 = (ClsXYZL)this[jj];
                    if (pos1.l > pos2.l)
                    {
                        no = jj;
                        // pos1 becomes a copy, so the pick is removed by its index no, not by
                        // reference. When index 0 is already the smallest, the original object
                        // goes to outLst.
                        pos1 = new ClsXYZL(pos2);
                    }
                }
                this.RemoveAt(no);
                outLst.Add(pos1);
            } while (this.Count > 0);
            return outLst;
        }
        /// <summary>
        /// Drops a point when it lies within ClsCrossPoints.EPSS of the point just before it and
        /// its l differs by less than EPSS, keeping the earlier one. Lists of two or fewer points
        /// are left alone. Example: A, A, B with equal l loses index 1.
        /// </summary>
        public ClsXYZLList Seiri()
        {
            int n1 = this.Count;
            ArrayList noList = new ArrayList();

            if ( n1 > 2)
            {
                for (int no1 = n1 - 1; no1 > 0; no1--)
                {
                    ClsXYZL obj1 = (ClsXYZL)this[no1];
                    int no2 = no1 - 1;
                    ClsXYZL obj2 = (ClsXYZL)this[no2];
                    if (obj1.Distance3D(obj2) < ClsCrossPoints.EPSS)
                    {
                        if (Math.Abs(obj1.l - obj2.l) < ClsCrossPoints.EPSS)
                            noList.Add(no1);
                    }
                }
                // The scan from the end collects indices in descending order. Sorting makes them
                // ascending, and removal then runs from the highest index down, so earlier indices
                // stay valid.
                noList.Sort();
                if (noList.Count > 0)
                {
                    for (int n2 = noList.Count -1; n2 > -1; n2--)
                    {
                        int no = (int)noList[n2];
                        this.RemoveAt(no);
                    }
                }
            }
            return this;
        }

        /// <summary>
        /// Tags pp with its angle on the arc from getAngle(pp), so SortL orders points around the
        /// arc.
        /// </summary>
        public void Add(ClsArc Arc, ClsXYZ pp)
        {
            ClsXYZL pa = new ClsXYZL();
            double dd = Arc.getAngle(pp);
            pa.Set(pp, dd);
            Add(pa);
        }
        /// <summary>
        /// Adds the arc's start tagged with the x and its end tagged with the y of the ClsXYZ that
        /// getAngle() returns.
        /// </summary>
        public void Add(ClsArc Arc)
        {
            ClsXYZ dd = Arc.getAngle();
            ClsXYZL pa = new ClsXYZL();
            pa.Set(Arc.Sp, dd.x);
            Add(pa);
            ClsXYZL pb = new ClsXYZL();
            pb.Set(Arc.Ep, dd.y);
            Add(pb);
        }
        /// <summary>
        /// Tags pp with its 3D distance from the line's start; for a point on the line this is its
        /// position along it, for example 3 for (3,0,0) on a line from the origin.
        /// </summary>
        public void Add(ClsLine Lin, ClsXYZ pp)
        {
            ClsXYZL pa = new ClsXYZL();
            double lin = Lin.Sp.Distance3D(pp);
            pa.Set(pp, lin);
            Add(pa);
        }
        /// <summary>
        /// Tags the line's ends with 0 and with the line's length, so after SortL they come first
        /// and last among points on the segment added with Add(Lin, pp).
        /// </summary>
        public void Add(ClsLine Lin)
        {
            ClsXYZL pa = new ClsXYZL();
            pa.Set(Lin.Sp, 0);
            Add(pa);

            double lin = Lin.Sp.Distance3D(Lin.Ep);
            ClsXYZL pb = new ClsXYZL();
            pb.Set(Lin.Ep, lin);
            Add(pb);
        }
        public ClsXYZ GetClsXYZ(int no)
        {
            ClsXYZL ppL = (ClsXYZL)this[no];
            ClsXYZ pp = ppL.getXYZ();
            return pp;
        }
        /// <summary>
        /// Writes one line per point with l left out; each line ends with "\n".
        /// </summary>
        public string toString()
        {
            string rst = "";
            int ii = this.Count;
            for (int no = 0; no < ii; no++)
            {
                ClsXYZ pp = GetClsXYZ(no);
                rst = rst + pp.toString() + "\n";
            }
            return rst;
        }
        /// <summary>
        /// Keeps l, which ClsXYZL.toString adds after the coordinates.
        /// </summary>
        public ArrayList GetDataList()
        {
            ArrayList dList = new ArrayList();
            foreach (ClsXYZL pp in this)
            {
                string str = pp.toString();
                dList.Add(str);
            }
            return dList;
        }
    }
}
