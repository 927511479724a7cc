/*
 * Marks figures as deleted, records undo entries, searches figures and measures area and volume
 * over a figure list that may hold nested ClsFigList objects. Each branch picks a figure kind by
 * comparing the element's runtime type name with a ClsFigType string constant, so only exact types
 * match and subclasses fall through. Deletion never removes entries: SetDel has each figure's Em
 * mark it, and UndoDelCmd appends a ClsNop record to the end of the list. GetArea, GetAreaX,
 * GetAreaY and GetVolume sweep a scan line across a box, intersect it through GetCrossPoint, pair
 * the hits into segments with GetLineListFromXYZList and sum strips or slices.
 */
using System;
using System.Collections;
using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.Dim;
using TalvaTia.NC;
using System.Windows.Forms;
using TalvaTia.ClsNC.WjFlow;
using TalvaTia.Chinretsu;

namespace TalvaTia.FigList
{
    /// <summary>
    /// 図形リスト
    /// </summary>
    public partial class ClsFigList : ArrayList
    {
        /// <summary>
        /// 図形削除
        /// </summary>
        /// <param name="no"></param>
        /// <returns></returns>
        public int SetDel(int no)
        {
            // sts is the result code: 0 when a figure was marked, 1 when the index is out of range
            // or the element's type has no branch below.
            int sts = 0;
            int dcnt = this.Count;
            // Valid indices run from 0 to Count-1; any other value shows a message box and returns
            // 1 without touching the list.
            if (no >= 0 && no < dcnt)
            {
                object Etmp = this[no];
                // Each branch casts to the matching class and calls Em.SetDel, which marks the
                // figure; the element stays at the same index, so the indices of later entries
                // stay valid.
                if (Etmp.GetType().ToString() == ClsFigType.strClsPoint) // ClsPoint
                {
                    ClsPoint Ptmp = new ClsPoint();
                    Ptmp = (ClsPoint)Etmp;
                    Ptmp.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = (ClsLine)Etmp;
                    Ltmp.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    Atmp.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsText) // ClsText
                {
                    ClsText Ttmp = new ClsText();
                    Ttmp = (ClsText)Etmp;
                    Ttmp.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsText2) // ClsText2
                {
                    ClsText2 Tmp2 = new ClsText2();
                    Tmp2 = (ClsText2)Etmp;
                    Tmp2.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsDim) // ClsDimension
                {
                    ClsDimension Tmp = new ClsDimension();
                    Tmp = (ClsDimension)Etmp;
                    Tmp.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsNcData) // ClsNcData
                {
                    ClsNcData Tmp = new ClsNcData();
                    Tmp = (ClsNcData)Etmp;
                    Tmp.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsTana) // ClsTana
                {
                    // The type name tested is strClsTana, but the element is cast to ClsChinretsu,
                    // so that constant has to name the ClsChinretsu type for the cast to succeed.
                    ClsChinretsu Tmp = new ClsChinretsu();
                    Tmp = (ClsChinretsu)Etmp;
                    Tmp.Em.SetDel();
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsWjFjLeed) // ClsLeed
                {
                    ClsLeed Tmp = (ClsLeed)Etmp;
                    Tmp.Em.SetDel();
                }
                else
                {
                    // Nested ClsFigList entries and any other type end up here; nothing is marked
                    // and the caller gets 1.
                    sts = 1;
                }
            }
            else
            {
                MessageBox.Show("SetDel Error ");
                sts = 1;
            }
            return sts;
        }

        /// <summary>
        /// objの図形を削除する
        /// </summary>
        /// <param name="obj"></param>
        public void SetDel(object obj)
        {
            // Null entries are skipped. Each entry of the same runtime type as obj is compared
            // with ClsFigA.IsSame and marked through ClsFigA.SetDel when it matches, so every
            // match is marked, not only the first.
            foreach (object Etmp in this)
            {
                if (Etmp == null)
                {
                    continue;
                }

                if (Etmp.GetType().ToString() == obj.GetType().ToString())
                {
                    if (ClsFigA.IsSame(Etmp, obj))
                    {
                        ClsFigA.SetDel(Etmp);
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ftmp = new ClsFigList();
                    Ftmp = (ClsFigList)Etmp;
                    Ftmp.SetDel(obj);
                }
            }
        }

        /// <summary>
        /// Undo用に削除する
        /// </summary>
        /// <param name="pos"></param>
        /// <param name="obj"></param>
        public void UndoDelCmd(int pos, object obj)
        {
            // pos has to be a valid index; the figure there is marked only when ClsFigA.IsSame
            // confirms it is the expected obj.
            object Otmp = this[pos];
            if (ClsFigA.IsSame(Otmp, obj))
            {
                // SetDel runs before the record is added so that pos still names the figure; the
                // ClsNop is appended at the end, which does not shift pos.
                int sts = SetDel(pos);
                if (sts == 0)
                {
                    // The record is added only when SetDel returned 0, so a failed mark leaves no
                    // undo entry; the ClsNop keeps the delete type and the position.
                    ClsNop Ntmp = new ClsNop(ClsNop.NOP_TYPE_DEL, pos);
                    this.Add(Ntmp);
                }
            }
        }

        /// <summary>
        /// DelCmdList 非表示図形ポインタリスト
        /// </summary>
        /// <param name="obj"></param>
        public void UndoDelCmd(object obj)
        {
            // The ClsNop is appended with obj in its Adrs list whether or not SetDel found a
            // matching figure.
            ClsNop Tmp = new ClsNop();

            SetDel(obj);
            Tmp.Adrs.Add(obj);
            this.Add(Tmp);
        }

        /// <summary>
        /// DelCmdList 非表示図形ポインタリスト
        /// </summary>
        /// <param name="pAdrsList"></param>
        public void UndoDelCmd(ClsFigList pAdrsList)
        {
            ClsNop DelTmp = new ClsNop();

            // Each entry of pAdrsList is marked directly through ClsFigA.SetDel, without a check
            // that it belongs to this list, and the same reference is collected in DelTmp.Adrs.
            foreach (object Etmp in pAdrsList)
            {
                ClsFigA.SetDel(Etmp);
                DelTmp.Adrs.Add(Etmp);
            }
            // An empty pAdrsList adds no record.
            if (DelTmp.Adrs.Count > 0)
            {
                this.Add(DelTmp);
            }
        }

        /// <summary>
        /// 指定図形リスト取得
        /// </summary>
        /// <param name="srchFlg"></param>
        /// <returns></returns>
        public ClsFigList GetSearchFig(int srchFlg)
        {
            // srchFlg is a bit mask where 2 selects lines and 4 selects arcs; only these two bits
            // are tested. With srchFlg = 6 both kinds are copied, with 2 only lines.
            ClsFigList Ftmp = new ClsFigList();
            int cnt = this.Count;
            int i = 0;
            for (i = 0; i < cnt; i++)
            {
                int fg = 0;
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    if ((srchFlg & 2) > 0)
                        fg = 1;
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    if ((srchFlg & 4) > 0)
                        fg = 1;
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ft2 = (ClsFigList)Etmp;
                    // A nested list yields a nested result list at the same position, added even
                    // when empty, so the hierarchy is kept rather than flattened.
                    Ftmp.Add(Ft2.GetSearchFig(srchFlg));
                }
                // fg marks that Etmp itself goes into the result; the nested-list branch leaves it
                // at 0.
                if (fg > 0)
                    Ftmp.Add(Etmp);
            }
            return Ftmp;
        }

        /// <summary>
        /// 座標から図形リストを取得する
        /// </summary>
        /// <param name="pp">座標</param>
        /// <param name="ll">距離</param>
        /// <returns></returns>
        public ArrayList GetSearchFig(ClsXYZ pp, double ll)
        {
            // Returns the int indices of matching top-level lines and arcs, not the figures;
            // nested lists and other types are not searched. A figure counts as hit when its
            // search(pp, ll) returns 1.
            ArrayList Ftmp = new ArrayList();
            int i = 0;
            for (i = 0; i < this.Count; i++)
            {
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine 
                {
                    ClsLine Ltmp = new ClsLine();
                    Ltmp = (ClsLine)Etmp;
                    if (Ltmp.search(pp, ll) == 1)
                    {
                        Ftmp.Add(i);
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    if (Atmp.search(pp, ll) == 1)
                    {
                        Ftmp.Add(i);
                    }
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// 座標から図形リストを取得する
        /// </summary>
        /// <param name="pp">座標</param>
        /// <param name="ll">距離</param>
        /// <returns></returns>
        public ClsFigList GetSearchFigLC(ClsXYZ pp, double ll)
        {
            // Works like the index-returning GetSearchFig(pp, ll) but returns the figures
            // themselves and descends into nested lists, flattening their hits into one list in
            // list order.
            ClsFigList Ftmp = new ClsFigList();
            int i = 0;
            for (i = 0; i < this.Count; i++)
            {
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ft2 = (ClsFigList)Etmp;
                    ClsFigList Ft3 = Ft2.GetSearchFigLC(pp, ll);
                    foreach (object Ftmp3 in Ft3)
                    {
                        Ftmp.Add(Ftmp3);
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine 
                {
                    ClsLine Ltmp = new ClsLine();
                    Ltmp = (ClsLine)Etmp;
                    if (Ltmp.search(pp, ll) == 1)
                    {
                        Ftmp.Add(Etmp);
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    if (Atmp.search(pp, ll) == 1)
                    {
                        Ftmp.Add(Etmp);
                    }
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// 座標から図形リストを取得する
        /// </summary>
        /// <param name="pp">Max座標</param>
        /// <param name="pa">Min座標</param>
        /// <param name="ll">距離</param>
        /// <returns></returns>
        public ArrayList GetSearchFig(ClsXYZ pp, ClsXYZ pa, double ll)
        {
            // A point, line or arc is included only when both search(pp, ll) and search(pa, ll)
            // return 1 for it; the indices of top-level entries are returned.
            ArrayList Ftmp = new ArrayList();
            int i = 0;
            for (i = 0; i < this.Count; i++)
            {
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsPoint) // ClsPoint
                {
                    ClsPoint Ptmp = new ClsPoint();
                    Ptmp = (ClsPoint)Etmp;
                    // The pa test runs only after the pp test has passed.
                    if (Ptmp.search(pp, ll) == 1)
                    {
                        if (Ptmp.search(pa, ll) == 1)
                        {
                            Ftmp.Add(i);
                        }
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = new ClsLine();
                    Ltmp = (ClsLine)Etmp;
                    if (Ltmp.search(pp, ll) == 1)
                    {
                        if (Ltmp.search(pa, ll) == 1)
                        {
                            Ftmp.Add(i);
                        }
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    if (Atmp.search(pp, ll) == 1)
                    {
                        if (Atmp.search(pa, ll) == 1)
                        {
                            Ftmp.Add(i);
                        }
                    }
                }
            }
            return Ftmp;
        }


        /// <summary>
        /// 座標から図形リストを取得する
        /// </summary>
        /// <param name="pp">Max座標</param>
        /// <param name="pa">Min座標</param>
        /// <param name="ll">距離</param>
        /// <returns></returns>
        public ClsFigList GetSearchFigPLC(ClsXYZ pp, ClsXYZ pa, double ll)
        {
            // Applies the same double test as the index-returning overload, but collects the
            // figures and does not descend into nested lists.
            ClsFigList Ftmp = new ClsFigList();
            int i = 0;
            for (i = 0; i < this.Count; i++)
            {
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsPoint) // ClsPoint
                {
                    ClsPoint Ptmp = new ClsPoint();
                    Ptmp = (ClsPoint)Etmp;
                    if (Ptmp.search(pp, ll) == 1)
                    {
                        if (Ptmp.search(pa, ll) == 1)
                        {
                            Ftmp.Add(Etmp);
                        }
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = new ClsLine();
                    Ltmp = (ClsLine)Etmp;
                    if (Ltmp.search(pp, ll) == 1)
                    {
                        if (Ltmp.search(pa, ll) == 1)
                        {
                            Ftmp.Add(Etmp);
                        }
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    if (Atmp.search(pp, ll) == 1)
                    {
                        if (Atmp.search(pa, ll) == 1)
                        {
                            Ftmp.Add(Etmp);
                        }
                    }
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// 線と線を延長して交点を求める
        /// </summary>
        /// <param name="CrossP">交点</param>
        /// <param name="LineA">線座標</param>
        /// <returns></returns>
        public object GetCornerA(ClsXYZ CrossP, ClsLine LineA)
        {
            // For each line or arc, the corner is computed by that figure's GetCornerA with CrossP
            // and whichever endpoint of LineA lies on it.
            int cnt = this.Count;
            // Retp is overwritten by each matching figure, so the last match in list order wins;
            // with no match the caller gets this plain object instance rather than null.
            object Retp = new object();
            for (int i = 0; i < cnt; i++)
            {
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = new ClsLine();
                    Ltmp = (ClsLine)Etmp;
                    // chkOnline > 0 means the point lies on Ltmp; the start point is tried first
                    // and the end point only when the start point is not on it.
                    int cf = Ltmp.chkOnline(LineA.Sp);
                    if (cf > 0)
                    {
                        Retp = Ltmp.GetCornerA(CrossP, LineA.Sp);
                    }
                    else
                    {
                        cf = Ltmp.chkOnline(LineA.Ep);
                        if (cf > 0)
                        {
                            Retp = Ltmp.GetCornerA(CrossP, LineA.Ep);
                        }
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    int cf = Atmp.chkOnline(LineA.Sp);
                    if (cf > 0)
                    {
                        Retp = Atmp.GetCornerA(CrossP, LineA.Sp);
                    }
                    else
                    {
                        cf = Atmp.chkOnline(LineA.Ep);
                        if (cf > 0)
                        {
                            Retp = Atmp.GetCornerA(CrossP, LineA.Ep);
                        }
                    }
                }
            }
            return Retp;
        }

        /// <summary>
        /// 図形リストからテキストを取得する
        /// </summary>
        /// <returns></returns>
        public ClsFigList GetTextData()
        {
            // Collects ClsText and ClsText2 entries and flattens nested lists through AddList, so
            // the result is one level deep in depth-first order.
            ClsFigList Ftmp = new ClsFigList();
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == ClsFigType.strClsText) // ClsText
                {
                    Ftmp.Add(Etmp);
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsText2) // ClsText2
                {
                    Ftmp.Add(Etmp);
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ftmp2 = (ClsFigList)Etmp;
                    Ftmp.AddList(Ftmp2.GetTextData());
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// objの位置を取得する
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int GetIndex(object obj)
        {
            // Returns the index of the first entry that has obj's runtime type and Equals it, or
            // -1 when none does; nested lists are not searched.
            int ret = -1;
            int cnt = 0;
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == obj.GetType().ToString())
                {
                    if (Etmp.Equals(obj))
                    {
                        ret = cnt;
                        break;
                    }
                }
                cnt++;
            }
            return ret;
        }

        /// <summary>
        /// objを最終に移動する
        /// </summary>
        /// <param name="obj"></param>
        public void DataMoveLast(object obj)
        {
            // Only the first entry equal to obj is removed; obj is then appended even when it was
            // not found, in which case the list grows by one.
            int cnt = this.Count;
            for (int i = 0; i < cnt; i++)
            {
                object Etmp = this[i];
                if (Etmp.Equals(obj))
                {
                    this.RemoveAt(i);
                    break;
                }
            }
            this.Add(obj);
        }

        /// <summary>
        /// 始終点を探してない円を取得する
        /// </summary>
        /// <returns></returns>
        public ClsFigList ChkArcData()
        {
            // Selects arcs that are not closed circles and that have at least one endpoint not
            // shared with another line or arc on the same list level.
            ClsFigList Ftmp = new ClsFigList();
            int cnt = this.Count;
            for (int i = 0; i < cnt; i++)
            {
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    // 始点終点が重なる?
                    if (Atmp.Sp.Distance3D(Atmp.Ep) > ClsCrossPoints.EPSS)
                    {
                        // Arcs whose start and end lie within EPSS are closed circles and are
                        // skipped. A result below 0 means no other figure touches the start point;
                        // the end point is checked only when the start is connected, so each arc
                        // is added at most once.
                        if (ChkSearchEdge(i, Atmp.Sp) < 0)
                        {
                            Ftmp.Add(Etmp);
                        }
                        else
                        {
                            if (ChkSearchEdge(i, Atmp.Ep) < 0)
                            {
                                Ftmp.Add(Etmp);
                            }
                        }
                    }
                }
                else if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    // A nested list is checked on its own, so its arc endpoints are matched only
                    // against figures in that nested list, not in the parent.
                    ClsFigList Ftmp2 = (ClsFigList)Etmp;
                    Ftmp.AddList(Ftmp2.ChkArcData());
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// ２次元上の点の一致する点を求める
        /// </summary>
        /// <param name="no"></param>
        /// <param name="pp"></param>
        /// <returns>no 以外で端点が一致する図形の番号。無ければ -1 (0 は先頭の図形)</returns>
        public int ChkSearchEdge(int no, ClsXYZ pp)
        {
            // Entry no is skipped so an arc never matches its own endpoints; an endpoint of
            // another line or arc closer than EPSS to pp counts as a match.
            int cnt = this.Count;
            int flg = -1;
            int i = 0;
            for (; i < cnt; i++)
            {
                if (i == no)
                {
                    continue;
                }
                object Etmp = new object();
                Etmp = this[i];
                if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = new ClsArc();
                    Atmp = (ClsArc)Etmp;
                    if (Atmp.Sp.Distance3D(pp) < ClsCrossPoints.EPSS)
                        flg = i;
                    if (Atmp.Ep.Distance3D(pp) < ClsCrossPoints.EPSS)
                        flg = i;
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = new ClsLine();
                    Ltmp = (ClsLine)Etmp;
                    if (Ltmp.Sp.Distance3D(pp) < ClsCrossPoints.EPSS)
                        flg = i;
                    if (Ltmp.Ep.Distance3D(pp) < ClsCrossPoints.EPSS)
                        flg = i;
                }
                // Scanning stops at the first match, so the lowest matching index other than no is
                // returned; 0 is a valid result and only -1 means none.
                if (flg >= 0)
                {
                    break;
                }
            }
            return flg;
        }

        /// <summary>
        /// リストの末尾データを取り除く
        /// </summary>
        /// <returns></returns>
        public object RemoveLast()
        {
            // The entry at index Count-1 is removed and returned.
            int cnt = this.Count;
            if (cnt > 0) cnt--;
            object Etmp = this[cnt];
            this.RemoveAt(cnt);
            return Etmp;
        }

        /// <summary>
        /// 重複データを求める
        /// </summary>
        /// <returns></returns>
        public ArrayList GetSameFig()
        {
            // Compares each pair i < j of lines or of arcs with IsSame and records j, so the first
            // of each group of equal figures stays. For identical lines at 0, 2 and 5, the pairs
            // (0,2) and (0,5) give [2, 5].
            ArrayList FigNoList = new ArrayList();
            int cnt = this.Count;
            for (int i = 0; i < cnt - 1; i++)
            {
                object Itmp = this[i];
                for (int j = i + 1; j < cnt; j++)
                {
                    // An index already recorded is not compared again, which keeps each duplicate
                    // index in the list only once.
                    if (FigNoList.Contains(j)) continue;
                    object Jtmp = this[j];
                    if (Itmp.GetType().ToString() == Jtmp.GetType().ToString())
                    {
                        if (Itmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                        {
                            ClsLine Ltmp = (ClsLine)Itmp;
                            ClsLine Mtmp = (ClsLine)Jtmp;
                            if (Ltmp.IsSame(Mtmp))
                                FigNoList.Add(j);
                        }
                        if (Itmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                        {
                            ClsArc Atmp = (ClsArc)Itmp;
                            ClsArc Btmp = (ClsArc)Jtmp;
                            if (Atmp.IsSame(Btmp))
                                FigNoList.Add(j);
                        }
                    }
                }
            }
            // Sorted ascending because DelFigList reverses the list and has to remove from the
            // highest index down.
            FigNoList.Sort();
            return FigNoList;
        }

        /// <summary>
        /// 図形リスト内のobjaと同じobjを求める
        /// </summary>
        /// <param name="ObjA"></param>
        /// <returns></returns>
        public object GetSameObj(object ObjA)
        {
            // Searches arcs when ObjA is an arc and lines when it is a line. Every match
            // overwrites RetObj, so the last equal figure in list order is returned; other types
            // or no match give null.
            int flg = 0;
            object RetObj = new object();
            int cnt = this.Count;
            if (ObjA.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
            {
                ClsArc Atmp = (ClsArc)ObjA;
                for (int i = 0; i < cnt; i++)
                {
                    object Itmp = this[i];
                    if (Itmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                    {
                        ClsArc Btmp = (ClsArc)Itmp;
                        if (Atmp.IsSame(Btmp))
                        {
                            RetObj = Btmp;
                            flg = 1;
                        }
                    }
                }
            }
            if (ObjA.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
            {
                ClsLine Ltmp = (ClsLine)ObjA;
                for (int i = 0; i < cnt; i++)
                {
                    object Itmp = this[i];
                    if (Itmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                    {
                        ClsLine Mtmp = (ClsLine)Itmp;
                        if (Ltmp.IsSame(Mtmp))
                        {
                            RetObj = Mtmp;
                            flg = 1;
                        }
                    }
                }
            }
            // flg tells a real match apart from the placeholder object, which is replaced by null
            // here.
            if (flg == 0)
            {
                RetObj = null;
            }
            return RetObj;
        }

        /// <summary>
        /// 重複図形削除
        /// </summary>
        /// <returns></returns>
        public ClsFigList DeleteSameFig()
        {
            // The duplicates are removed from a new ClsFigList filled through AddList, so this
            // list keeps its own entries and order.
            ArrayList FigNoList = GetSameFig();
            ClsFigList Ftmp = new ClsFigList();
            Ftmp.AddList(this);
            Ftmp.DelFigList(FigNoList);
            return Ftmp;
        }

        /// <summary>
        /// 図形リストを取得する
        /// </summary>
        /// <param name="FigNoList"></param>
        /// <returns></returns>
        public ClsFigList GetFigList(ArrayList FigNoList)
        {
            ClsFigList Ftmp = new ClsFigList();
            // Each element of FigNoList has to be a boxed int within 0..Count-1; the figures come
            // back in FigNoList order.
            foreach (int i in FigNoList)
            {
                Ftmp.Add(this[i]);
            }
            return Ftmp;
        }

        /// <summary>
        /// 指定リストを削除する
        /// </summary>
        /// <param name="FigNoList"></param>
        public void DelFigList(ArrayList FigNoList)
        {
            // Reverse works in place, so the caller's FigNoList is left reversed. From an
            // ascending [2, 5], index 5 is removed before 2, so no removal shifts a position still
            // to be removed.
            FigNoList.Reverse();
            foreach (int i in FigNoList)
            {
                this.RemoveAt(i);
            }
        }

        /// <summary>
        /// 面積を得る（高低さ変化あり）
        /// </summary>
        /// <param name="pit"></param>
        /// <param name="pMax"></param>
        /// <param name="pMin"></param>
        /// <returns></returns>
        public double GetArea(double pit, ClsXYZ pMax, ClsXYZ pMin)
        {
            // A vertical scan line from (x, pMin.y) to (x, pMax.y) at z = 0 starts at x = pMin.x
            // and steps by pit while x <= pMax.x. With pMin.x = 0, pMax.x = 1 and pit = 0.5 the
            // strips sit at x = 0, 0.5 and 1.
            ClsXYZ sp = new ClsXYZ();
            ClsXYZ ep = new ClsXYZ();
            sp.x = pMin.x;
            sp.y = pMin.y;
            sp.z = 0;
            ep.Set(sp);
            ep.y = pMax.y;
            double area = 0;
            while (sp.x <= pMax.x)
            {
                ClsLine Line = new ClsLine(sp, ep);
                // The crossing points are paired into segments that lie inside the outline, and
                // each segment adds its length times pit.
                ClsXYZList dataList = GetCrossPoint(Line);
                ClsFigList LineList = GetLineListFromXYZList(dataList);
                double area1 = GetAreaFromLineList(pit, LineList);
                area += area1;
                sp.x += pit;
                ep.x += pit;
            }
            return area;
        }

        /// <summary>
        /// 面積を得る（X方向の面積）
        /// </summary>
        /// <param name="pit"></param>
        /// <param name="pMax"></param>
        /// <param name="pMin"></param>
        /// <returns></returns>
        public double GetAreaX(double pit, ClsXYZ pMax, ClsXYZ pMin)
        {
            // Sweeps vertical scan lines along X with the same steps as GetArea, adding each
            // strip's inside length times pit.
            ClsXYZ sp = new ClsXYZ();
            ClsXYZ ep = new ClsXYZ();
            sp.x = pMin.x;
            sp.y = pMin.y;
            sp.z = 0;
            ep.Set(sp);
            ep.y = pMax.y;
            double area = 0;
            while (sp.x <= pMax.x)
            {
                ClsLine Line = new ClsLine(sp, ep);
                ClsXYZList dataList = GetCrossPoint(Line);
                ClsFigList LineList = GetLineListFromXYZList(dataList);
                double area1 = GetAreaFromLineList(pit, LineList);
                area += area1;
                sp.x += pit;
                ep.x += pit;
            }
            return area;
        }

        /// <summary>
        /// 面積を得る（Y方向の面積）
        /// </summary>
        /// <param name="pit"></param>
        /// <param name="pMax"></param>
        /// <param name="pMin"></param>
        /// <returns></returns>
        public double GetAreaY(double pit, ClsXYZ pMax, ClsXYZ pMin)
        {
            // A horizontal scan line from (pMin.x, y) to (pMax.x, y) starts at y = pMin.y and
            // steps by pit while y <= pMax.y.
            ClsXYZ sp = new ClsXYZ();
            ClsXYZ ep = new ClsXYZ();
            sp.x = pMin.x;
            sp.y = pMin.y;
            sp.z = 0;
            ep.Set(sp);
            ep.x = pMax.x;
            double area = 0;
            while (sp.y <= pMax.y)
            {
                ClsLine Line = new ClsLine(sp, ep);
                ClsXYZList dataList = GetCrossPoint(Line);
                ClsFigList LineList = GetLineListFromXYZList(dataList);
                double area1 = GetAreaFromLineList(pit, LineList);
                area += area1;
                sp.y += pit;
                ep.y += pit;
            }
            return area;
        }

        /// <summary>
        /// 図形リストの体積を返す
        /// </summary>
        /// <param name="pit"></param>
        /// <param name="pMax"></param>
        /// <param name="pMin"></param>
        /// <returns></returns>
        public double GetVolume(double pit, ClsXYZ pMax, ClsXYZ pMin)
        {
            // Uses the same X sweep of vertical scan lines; each strip adds
            // GetVolumeXaxisFromLineList, a slice of a solid of revolution about the X axis.
            ClsXYZ sp = new ClsXYZ();
            ClsXYZ ep = new ClsXYZ();
            sp.x = pMin.x;
            sp.y = pMin.y;
            sp.z = 0;
            ep.Set(sp);
            ep.y = pMax.y;
            double volume = 0;
            while (sp.x <= pMax.x)
            {
                ClsLine Line = new ClsLine(sp, ep);
                ClsXYZList dataList = GetCrossPoint(Line);
                ClsFigList LineList = GetLineListFromXYZList(dataList);
                volume += GetVolumeXaxisFromLineList(pit, LineList);
                sp.x += pit;
                ep.x += pit;
            }
            return volume;
        }

        /// <summary>
        /// 線分と図形リストの交点を取得する
        /// </summary>
        /// <param name="Line"></param>
        /// <returns></returns>
        public ClsXYZList GetCrossPoint(ClsLine Line)
        {
            // For each figure, Line.cross gives cf crossing points in pa and pb. pa is kept when
            // cf > 0 and it lies on the figure (chkOnline == 1 for lines, > 0 for arcs); pb is
            // kept only for arcs when cf > 1.
            ClsXYZList pList = new ClsXYZList();
            foreach (object Etmp in this)
            {
                // Every element is passed to cross, including nested lists and other types; only
                // lines and arcs can add points.
                ClsCrossPoints Ltmp = Line.cross(Etmp);
                if (Ltmp.cf > 0)
                {
                    if (Etmp.GetType().ToString() == ClsFigType.strClsLine)
                    {
                        ClsLine Ttmp = (ClsLine)Etmp;
                        if (Ttmp.chkOnline(Ltmp.pa) == 1)
                        {
                            pList.Add(Ltmp.pa);
                        }
                    }
                    if (Etmp.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc Ttmp = (ClsArc)Etmp;
                        if (Ttmp.chkOnline(Ltmp.pa) > 0)
                        {
                            pList.Add(Ltmp.pa);
                        }
                    }
                }
                if (Ltmp.cf > 1)
                {
                    if (Etmp.GetType().ToString() == ClsFigType.strClsArc)
                    {
                        ClsArc Ttmp = (ClsArc)Etmp;
                        if (Ttmp.chkOnline(Ltmp.pb) > 0)
                        {
                            pList.Add(Ltmp.pb);
                        }
                    }
                }
            }
            // The points are reordered with Line.Sp.Sort; GetLineListFromXYZList pairs them in the
            // order returned here.
            pList = Line.Sp.Sort(pList);
            return pList;
        }

        /// <summary>
        /// 座標リストから線分リストを取得する
        /// </summary>
        /// <param name="pList"></param>
        /// <returns></returns>
        public ClsFigList GetLineListFromXYZList(ClsXYZList pList)
        {
            ClsFigList LineList = new ClsFigList();
            int cnt = pList.Count;
            // Points are paired as (0,1), (2,3) and so on; with an odd count the last point is
            // dropped, so five points give two lines.
            for (int i = 0; i < cnt; i += 2)
            {
                int j = i + 1;
                if (j < cnt)
                {
                    ClsLine Ltmp = new ClsLine();
                    Ltmp.Sp.Set((ClsXYZ)pList[i]);
                    Ltmp.Ep.Set((ClsXYZ)pList[i + 1]);
                    LineList.Add(Ltmp);
                }
            }
            return LineList;
        }

        /// <summary>
        /// 線分リストから面積を得る
        /// </summary>
        /// <param name="pit"></param>
        /// <param name="LineList"></param>
        /// <returns></returns>
        public double GetAreaFromLineList(double pit, ClsFigList LineList)
        {
            // Each segment adds a strip of its length times pit. Segments of length 3 and 2 with
            // pit 0.5 give 1.5 + 1.0 = 2.5.
            double area = 0;
            foreach (ClsLine Ltmp in LineList)
            {
                double len = Ltmp.Length();
                area += (len * pit);
            }
            return area;
        }

        /// <summary>
        /// 線分リストからX軸の体積を得る
        /// </summary>
        /// <param name="pit"></param>
        /// <param name="LineList"></param>
        /// <returns></returns>
        public double GetVolumeXaxisFromLineList(double pit, ClsFigList LineList)
        {
            // A segment from y = i to y = j revolved about the X axis sweeps an annulus of area
            // π(j+i)(j−i) = π(j²−i²), and pit turns it into a slice volume. For i = 1, j = 3 and
            // pit = 0.5 the slice is 8π × 0.5 = 4π; the sign follows the order of Sp and Ep.
            double volume = 0;
            foreach (ClsLine Ltmp in LineList)
            {
                double j = Ltmp.Ep.y;
                double i = Ltmp.Sp.y;
                double area = Math.PI * (j + i) * (j - i);
                volume += (area * pit);
            }
            return volume;
        }

        /// <summary>
        /// 図形リストからArc全円の図形リストを得る
        /// </summary>
        /// <returns></returns>
        public ClsFigList GetFigCircle()
        {
            // An arc counts as a full circle when Sp.IsSame(Ep); nested lists are flattened into
            // the result.
            ClsFigList Ftmp = new ClsFigList();
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = (ClsArc)Etmp;
                    if (Atmp.Sp.IsSame(Atmp.Ep))
                        Ftmp.Add(Atmp);
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ftmp2 = (ClsFigList)Etmp;
                    Ftmp.AddList(Ftmp2.GetFigCircle());
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// 図形リストからArc図形リストを得る	消してない図形のみ
        /// </summary>
        /// <returns></returns>
        public ClsFigList GetFigArc()
        {
            // Takes every arc whose Em.ChkDel is false, that is, not marked by SetDel, and
            // flattens nested lists into the result.
            ClsFigList Ftmp = new ClsFigList();
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = (ClsArc)Etmp;
                    if (!Atmp.Em.ChkDel())
                        Ftmp.Add(Atmp);
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ftmp2 = (ClsFigList)Etmp;
                    Ftmp.AddList(Ftmp2.GetFigArc());
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// エリア範囲内の図形を取得する
        /// </summary>
        /// <param name="sp">始点</param>
        /// <param name="ep">終点</param>
        /// <returns></returns>
        public ClsFigList chkInArea(ClsXYZ sp, ClsXYZ ep)
        {
            // The two corners are turned into a ClsMaxMin by ChkMaxMin, and arcs and lines whose
            // chkInArea returns > 0 are collected; nested lists are searched with the original sp
            // and ep, and their hits are flattened.
            ClsFigList Ftmp = new ClsFigList();
            ClsMaxMin MaxMin = new ClsMaxMin();
            MaxMin = MaxMin.ChkMaxMin(sp, ep);
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = (ClsArc)Etmp;
                    if (Atmp.chkInArea(MaxMin) > 0)
                    {
                        Ftmp.Add(Atmp);
                    }
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = (ClsLine)Etmp;
                    if (Ltmp.chkInArea(MaxMin) > 0)
                    {
                        Ftmp.Add(Ltmp);
                    }
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    // ClsFigList
                    // 深い階依
                    ClsFigList Ftmp2 = (ClsFigList)Etmp;
                    Ftmp.AddList(Ftmp2.chkInArea(sp, ep));
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// エリア範囲内の図形を取得する
        /// </summary>
        /// <param name="MaxMin"></param>
        /// <returns></returns>
        public ClsFigList chkInArea(ClsMaxMin MaxMin)
        {
            // Works like the corner-point overload, but takes a prepared ClsMaxMin and passes it
            // unchanged to nested lists.
            ClsFigList Ftmp = new ClsFigList();
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = (ClsArc)Etmp;
                    if (Atmp.chkInArea(MaxMin) > 0)
                    {
                        Ftmp.Add(Atmp);
                    }
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = (ClsLine)Etmp;
                    if (Ltmp.chkInArea(MaxMin) > 0)
                    {
                        Ftmp.Add(Ltmp);
                    }
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ftmp2 = (ClsFigList)Etmp;
                    Ftmp.AddList(Ftmp2.chkInArea(MaxMin));
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// 始点終点から図形リストを取得する
        /// </summary>
        /// <param name="sp">始点</param>
        /// <param name="ep">終点</param>
        /// <returns></returns>
        public ClsFigList chkInAreaB(ClsXYZ sp, ClsXYZ ep)
        {
            // Arcs and lines here are tested with their own chkInArea(sp, ep) overload, while
            // nested lists go through this class's chkInArea(sp, ep), which tests against a
            // ClsMaxMin.
            ClsFigList Ftmp = new ClsFigList();
            ClsMaxMin MaxMin = new ClsMaxMin();
            MaxMin.ChkMaxMin(sp, ep);
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == ClsFigType.strClsArc) // ClsArc
                {
                    ClsArc Atmp = (ClsArc)Etmp;
                    if (Atmp.chkInArea(sp, ep) > 0)
                    {
                        Ftmp.Add(Atmp);
                    }
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsLine) // ClsLine
                {
                    ClsLine Ltmp = (ClsLine)Etmp;
                    if (Ltmp.chkInArea(sp, ep) > 0)
                    {
                        Ftmp.Add(Ltmp);
                    }
                }
                if (Etmp.GetType().ToString() == ClsFigType.strClsFigList) // ClsFigList
                {
                    ClsFigList Ftmp2 = (ClsFigList)Etmp;
                    Ftmp.AddList(Ftmp2.chkInArea(sp, ep));
                }
            }
            return Ftmp;
        }

        /// <summary>
        /// NCポイントの重複数を取得する
        /// </summary>
        /// <returns></returns>
        public int GetNcRepeatCnt()
        {
            // Counts top-level ClsPoint entries whose tp is 3; nested lists are not searched.
            int cnt = 0;
            foreach (object Etmp in this)
            {
                if (Etmp.GetType().ToString() == ClsFigType.strClsPoint) // ClsPoint
                {
                    ClsPoint Ptmp = (ClsPoint)Etmp;
                    if (Ptmp.tp == 3)
                        cnt++;
                }
            }
            return cnt;
        }
    }
}
