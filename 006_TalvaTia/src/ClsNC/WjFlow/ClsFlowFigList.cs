/*
 * Keeps wire flow records in an ArrayList and turns them into drawing figures. Each pair of
 * neighbouring records gives one figure between the first record's pa and the second's, chosen by
 * the first record's ca and leed, so n records give n-1 figures. GetFigList builds these figures
 * and then calls ChkLeedFig to link each lead figure to its neighbour. DataCount stores straight
 * and arc counts in cta and ctb, which ClsFlowData writes into the header.
 */
using System.Collections;

using TalvaTia.Fig;
using TalvaTia.FigList;

using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTia.ClsNC.WjFlow
{
    //=========================================================================
    /// <summary>
    /// ワイヤーフロー図形データリストクラス
    /// </summary>
    /// <remarks>
    /// ArrayListを継承
    /// </remarks>
    //=========================================================================
    public class ClsFlowFigList : ArrayList
    {

        /// <summary>
        /// Set only by DataCount. They keep the values from its last call, and Add or Clear does
        /// not update them.
        /// </summary>
        public int cta = 0;
        public int ctb = 0;
        //'--------------------------------------------------------------------------
        public void Init()
        {
            Clear();
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// 単位系変換(inch=>mm)
        /// </summary>
        /// <returns></returns>
        public ClsFlowFigList CvtInchMm()
        {
            // Builds a new list from per-record converted copies; cta and ctb of the new list
            // start at zero.
            ClsFlowFigList cList = new ClsFlowFigList();


            foreach (ClsFlowFig data in this)
            {
                ClsFlowFig c = data.CvtInchMm();
                cList.Add(c);
            }

            return cList;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// 単位系変換(mm=>inch)
        /// </summary>
        /// <returns></returns>
        public ClsFlowFigList CvtMmInch()
        {
            // Same as CvtInchMm, but with division by 25.4.
            ClsFlowFigList cList = new ClsFlowFigList();


            foreach (ClsFlowFig data in this)
            {
                ClsFlowFig c = data.CvtMmInch();
                cList.Add(c);
            }

            return cList;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローデータのデータ数を求める
        /// </summary>
        public void DataCount()
        {
            int ca = 0;
            int cb = 0;
            int cc = 0;

            foreach (ClsFlowFig data in this)
            {
                cc += 1;
                // Only ca equal to 1 counts as an arc, while figure building treats any nonzero ca
                // as one.
                if (data.ca == 1) cb += 1;
            }

            // The remaining records less one give cta. For example, 5 records with 2 arcs give cta
            // 2 and ctb 2, and an empty list gives cta -1 and ctb 0.
            ca = cc - cb - 1;

            cta = ca;
            ctb = cb;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// ワイヤーフローの文字列データから設定
        /// </summary>
        /// <param name="strList"></param>
        public void Load(ArrayList strList)
        {
            int i1 = 0;

            // The first two entries are skipped as header and version. Existing items are kept, so
            // loading appends.
            foreach (string s2 in strList)
            {
                if (i1 > 1)
                {
                    ClsFlowFig wFlowFig = new ClsFlowFig();
                    wFlowFig.Set(s2);
                    Add(wFlowFig);
                }
                i1 += 1;
            }

        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// 図形リストを取得
        /// </summary>
        /// <returns></returns>
        public ClsFigList GetFigList()
        {
            ClsFigList FigList = new ClsFigList();
            //
            int i1 = 0;
            int ct = this.Count;
            // Stops one short of the end because each figure needs the next record's pa; fewer
            // than two records give an empty list.
            for (i1 = 0; i1 < ct - 1; i1++)
            {
                ClsFlowFig data = (ClsFlowFig)this[i1];
                ClsFlowFig data1 = (ClsFlowFig)this[i1 + 1];
                //
                int ldF = data.leed;
                // Only the size of leed picks the figure kind: 0 gives a black line or arc, 1 a
                // lead, and any other value a blue line or arc; the sign matters only for leads.
                if (ldF < 0) ldF = -ldF;
                int fColor = ClsColor.LColor_BLUE;
                if (ldF == 0)
                {
                    // Records with leed 0 are drawn in black, while every other record is blue.
                    fColor = ClsColor.LColor_BLACK;
                }
                if (ldF == 1)
                {
                    ClsLeed fig = new ClsLeed();
                    fig.Em.FigType = (int)ClsBase.wEnumFigType.wjFjLeed;
                    fig.Em.FigColor = fColor;
                    fig.io = 1;
                    // A negative leed gives io 1 and swaps the endpoints, so Sp is the next point
                    // and Ep this one. A positive leed gives io 0 and keeps the forward order.
                    if (data.leed > 0) fig.io = 0;
                    fig.la = 1;
                    // A straight lead has la 1 and rl equal to the length from Sp to Ep. An arc
                    // lead has la 0, Cp equal to pb, and rl equal to the distance from Sp to Cp.
                    if (data.ca == 0)
                    {
                        if (fig.io == 1)
                        {
                            fig.Sp.Set(data1.pa);
                            fig.Ep.Set(data.pa);
                        }
                        else
                        {
                            fig.Sp.Set(data.pa);
                            fig.Ep.Set(data1.pa);
                        }
                        fig.rl = fig.Sp.Distance2D(fig.Ep);
                    }
                    else
                    {
                        fig.la = 0;
                        if (fig.io == 1)
                        {
                            fig.Sp.Set(data1.pa);
                            fig.Ep.Set(data.pa);
                        }
                        else
                        {
                            fig.Sp.Set(data.pa);
                            fig.Ep.Set(data1.pa);
                        }
                        fig.Cp.Set(data.pb);
                        fig.rl = fig.Sp.Distance2D(fig.Cp);
                    }
                    // SetLineArc runs only after Sp, Ep, Cp, la and rl are all set.
                    fig.SetLineArc();
                    FigList.Add(fig);
                }
                else
                {
                    if (data.ca == 0)
                    {
                        ClsLine fig = new ClsLine();
                        fig.Em.FigColor = fColor;
                        fig.Set(data.pa, data1.pa);
                        FigList.Add(fig);
                    }
                    else
                    {
                        ClsArc fig = new ClsArc();
                        fig.Em.FigColor = fColor;
                        // Here the distance from pa to pb is measured in 3D, and the next record's
                        // point is passed before this record's point.
                        double z1 = data.pa.Distance3D(data.pb);
                        fig.Set(data.pb, z1, data1.pa, data.pa);
                        FigList.Add(fig);
                    }
                }
            }

            // Leads are linked only after every figure exists, because a lead may need the figure
            // that follows it.
            FigList = ChkLeedFig(FigList);

            return FigList;
        }
        //'--------------------------------------------------------------------------
        /// <summary>
        /// リードの前後の図形をリードへ適用
        /// </summary>
        /// <param name="FigList"></param>
        /// <returns></returns>
        public ClsFigList ChkLeedFig(ClsFigList FigList)
        {
            ClsFigList wFig = new ClsFigList();
            // Works on a new ClsFigList filled from the input and returns that list.
            wFig.Set(FigList);

            int i1 = 0;
            int ct = wFig.Count;
            for (i1 = 0; i1 < ct - 1; i1++)
            {
                object obj0 = wFig[i1];
                object obj1 = wFig[i1 + 1];
                // A figure counts as a lead when its full type name equals
                // ClsFigType.strClsWjFjLeed.
                if ((obj0.GetType().ToString()) == ClsFigType.strClsWjFjLeed)
                {
                    ClsLeed fig = (ClsLeed)obj0;
                    // An io 1 lead is linked to the following figure, and an io 0 lead to the
                    // preceding one by the check below. An io 0 lead at the start or an io 1 lead
                    // at the end therefore stays unlinked.
                    if (fig.io == 1)
                    {
                        fig.FigObj = obj1;
                    }
                }
                if ((obj1.GetType().ToString()) == ClsFigType.strClsWjFjLeed)
                {
                    ClsLeed fig = (ClsLeed)obj1;
                    if (fig.io == 0)
                    {
                        fig.FigObj = obj0;
                    }
                }
            }

            return wFig;
        }
        //'--------------------------------------------------------------------------
    }
}
