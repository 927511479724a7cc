/*
 * Lays two rows of 3D points, an upper row and a lower row, flat as a strip of triangles and
 * returns the strip as lines to draw. SetUpper and SetLower load the rows. Either one drops a
 * repeated last point and marks the rows as closed. GetWeightCenter and Move build copies shifted
 * in x and y by each row's centroid, and SetMinimumPoint renumbers all four lists from the pair
 * that ClsPpLenList reports as PtMin. MakeMatrix fills pLenMat from the shifted copies. Search
 * walks that matrix into lMat, a series of 1 (advance upper) and 0 (advance lower) steps, which
 * Check, GetLmax and the SetLMat methods read or replace. MakeDevelop moves the rows back and
 * unfolds the triangles in lMat order.
 */
using System;
using System.Collections;
using System.ServiceProcess;
using System.Windows.Forms;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;
using TalvaTia.SET;

namespace TalvaTia.DpDevelop
{
    public class ClsDevelopNoLoop
    {
        /// <summary>
        /// Upper row as loaded. MakeDevelop reads it after MoveReturn has rebuilt it from p2List.
        /// </summary>
        public ClsXYZList pList = new ClsXYZList();
        public ClsXYZList qList = new ClsXYZList();

        /// <summary>
        /// Copies of pList and qList shifted by pW and qW in x and y. MakeMatrix and Search count
        /// and index these lists, not the unshifted rows.
        /// </summary>
        public ClsXYZList p2List = new ClsXYZList();
        public ClsXYZList q2List = new ClsXYZList();

        private static int Max = 200;
        public double ParLen = 0.1;
        public double ParVec = 0.9;

        public ClsXYZ pW = new ClsXYZ();
        public ClsXYZ qW = new ClsXYZ();

        /// <summary>
        /// Step digits written by Search, ChgLmat1 and the SetLMat methods: 1 advances the upper
        /// row, 0 the lower row. The size of 400 holds pCt+qCt steps for rows of up to 200 points
        /// each.
        /// </summary>
        public int[] lMat = new int[Max + Max];
        /// <summary>
        /// Cell [i, j] pairs upper point i with lower point j. For closed rows MakeMatrix also
        /// fills index pCount and qCount, so each row can then have at most 199 points.
        /// </summary>
        public ClsPpLen[,] pLenMat = new ClsPpLen[Max, Max];

        /// <summary>
        /// Extremes and midpoint of the cell distances, measured before SetLen rescales them.
        /// </summary>
        public double LenMax = 0.0;
        public double LenMin = 0.0;
        public double LenMid = 0.0;

        public ClsPairList PairList = new ClsPairList();

        /// <summary>
        /// Becomes 1 once either row turns out closed, and no method here resets it to 0. It
        /// decides whether the matrix gets a wrap-around row and column. It also decides whether
        /// step counts equal the point counts (closed) or are one less (open).
        /// </summary>
        private int SwFLisSame = 0;
        /// <summary>
        /// Chooses how MakeDevelop intersects its two circles: 1 uses CrsRRNearPoint with a hint
        /// point, and any other value uses CrsLeftSidePoint.
        /// </summary>
        private int Swppp = 1;

        /// <summary>
        /// Loads the upper row from text lines. A last point equal to the first is removed and the
        /// rows are marked closed, so a closed loop is stored once without a repeated point.
        /// </summary>
        public void SetUpper(ArrayList strList)
        {
            pList.Clear();
            pList.Set(strList);
            if (pList.ChkSame1Last())
            {
                SwFLisSame = 1;
                int ct1 = pList.Count;
                pList.RemoveAt(ct1 - 1);
            }
        }
        /// <summary>
        /// Same as the text overload, but copies the points of an existing list.
        /// </summary>
        public void SetUpper(ClsXYZList ppList)
        {
            pList.Clear();
            pList.AddList(ppList);
            if (pList.ChkSame1Last())
            {
                SwFLisSame = 1;
                int ct1 = pList.Count;
                pList.RemoveAt(ct1 - 1);
            }
        }
        /// <summary>
        /// Lower-row counterpart of SetUpper. A closed lower row also marks both rows as closed.
        /// </summary>
        public void SetLower(ArrayList strList)
        {
            qList.Clear();
            qList.Set(strList);
            if (qList.ChkSame1Last())
            {
                SwFLisSame = 1;
                int ct1 = qList.Count;
                qList.RemoveAt(ct1 - 1);
            }
        }
        public void SetLower(ClsXYZList ppList)
        {
            qList.Clear();
            qList.AddList(ppList);
            if (qList.ChkSame1Last())
            {
                SwFLisSame = 1;
                int ct1 = qList.Count;
                qList.RemoveAt(ct1 - 1);
            }
        }
        /// <summary>
        /// Centroids from GetWeightPos. These must be set before Move and MoveReturn, which both
        /// read pW and qW.
        /// </summary>
        public void GetWeightCenter()
        {
            pW = pList.GetWeightPos();
            qW = qList.GetWeightPos();
        }
        public void ChkFirstLastData()
        {
            if (pList.ChkSame1Last())
            {
                SwFLisSame = 1;
                int ct1 = pList.Count;
                pList.RemoveAt(ct1 - 1);
            }
            if (qList.ChkSame1Last())
            {
                SwFLisSame = 1;
                int ct1 = qList.Count;
                qList.RemoveAt(ct1 - 1);
            }
        }
        /// <summary>
        /// Fills p2List and q2List with each row minus its centroid. z is zeroed in the offset, so
        /// heights stay as given: centroid (5, 2, 7) moves point (6, 3, 1) to (1, 1, 1). pList and
        /// qList are not changed.
        /// </summary>
        public void Move()
        {
            ClsXYZ pa = new ClsXYZ();
            pa.Set(pW);
            pa.z = 0;
            ClsXYZ qa = new ClsXYZ();
            qa.Set(qW);
            qa.z = 0;
            p2List = pList.Minus(pa);
            q2List = qList.Minus(qa);
        }
        /// <summary>
        /// Reverses Move by rebuilding pList and qList from the shifted copies, so any renumbering
        /// of p2List and q2List carries over. Needs pW and qW to be unchanged since Move.
        /// </summary>
        public void MoveReturn()
        {
            ClsXYZ pa = new ClsXYZ();
            pa.Set(pW);
            pa.z = 0;
            ClsXYZ qa = new ClsXYZ();
            qa.Set(qW);
            qa.z = 0;
            pList = p2List.Plus(pa);
            qList = q2List.Plus(qa);
        }
        /// <summary>
        /// Measures pairs on the unshifted rows. It then renumbers the original and the shifted
        /// lists by the same indices, so index k still names the same point in pList and p2List.
        /// Run it after Move so the shifted copies exist.
        /// </summary>
        public ClsPpLen SetMinimumPoint()
        {
            ClsPpLenList lenList = new ClsPpLenList();
            lenList.pList.AddList(pList);
            lenList.qList.AddList(qList);
            lenList.GetMinMax();
            ClsPpLen pLen = lenList.PtMin;
            pList = pList.Renum(pLen.pN);
            p2List = p2List.Renum(pLen.pN);
            qList = qList.Renum(pLen.qN);
            q2List = q2List.Renum(pLen.qN);
            return pLen;
        }
        /// <summary>
        /// Fills pLenMat for each pair (i, j), giving each point its previous and next neighbour
        /// with wrap-around at the row ends, then rescales all distances.
        /// </summary>
        public void MakeMatrix()
        {
            int pCount = p2List.Count;
            int qCount = q2List.Count;
            int pCt = pCount;
            int qCt = qCount;
            // Closed rows get one extra row and column that repeat index 0, so a walk can come
            // back to its start point.
            if (SwFLisSame == 1)
            {
                pCt++;
                qCt++;
            }

            for (int i = 0; i < pCt; i++)
            {
                // Example with pCount 4: i 0 takes neighbours 3 and 1, and i 3 takes 2 and 0. i 4
                // (closed rows only) maps to 0 and repeats row 0.
                int ipt = i;
                if (ipt >= pCount) ipt -= pCount;
                int ipt1 = ipt - 1;
                if (ipt1 < 0) ipt1 = pCount - 1;
                int ipt2 = ipt + 1;
                if (ipt2 >= pCount) ipt2 -= pCount;
                ClsXYZ pa = (ClsXYZ)p2List[ipt1];
                ClsXYZ pb = (ClsXYZ)p2List[ipt];
                ClsXYZ pc = (ClsXYZ)p2List[ipt2];
                for (int j = 0; j < qCt; j++)
                {
                    int jpt = j;
                    if (jpt >= qCount) jpt -= qCount;
                    int jpt1 = jpt - 1;
                    if (jpt1 < 0) jpt1 = qCount - 1;
                    int jpt2 = jpt + 1;
                    if (jpt2 >= qCount) jpt2 -= qCount;
                    ClsXYZ qa = (ClsXYZ)q2List[jpt1];
                    ClsXYZ qb = (ClsXYZ)q2List[jpt];
                    ClsXYZ qc = (ClsXYZ)q2List[jpt2];
                    pLenMat[i, j] = new ClsPpLen();
                    pLenMat[i, j].Set(i, j, pa, pb, pc, qa, qb, qc);
                }
            }
            GetLenMaxMin();
        }
        /// <summary>
        /// Finds the extremes over the pCount by qCount block only, then divides every Len by their
        /// midpoint. Example: min 2 and max 6 give LenMid 4, and a Len of 6 becomes 1.5. A second
        /// call would divide the values already scaled.
        /// </summary>
        public void GetLenMaxMin()
        {
            int pCount = p2List.Count;
            int qCount = q2List.Count;

            ClsPpLen pLen = pLenMat[0, 0];
            LenMax = pLen.Len;
            LenMin = pLen.Len;
            for (int i = 0; i < pCount; i++)
            {
                for (int j = 0; j < qCount; j++)
                {
                    pLen = pLenMat[i, j];
                    if (LenMax < pLen.Len) LenMax = pLen.Len;
                    if (LenMin > pLen.Len) LenMin = pLen.Len;
                }
            }
            LenMid = (LenMax + LenMin) / 2.0;
            SetLen(LenMid);
        }
        /// <summary>
        /// Divides every filled cell by mLen, including the extra row and column for closed rows.
        /// The ClsPpLen objects are changed in place.
        /// </summary>
        public void SetLen(double mLen)
        {
            int pCount = p2List.Count;
            int qCount = q2List.Count;
            int pCt = pCount;
            int qCt = qCount;
            if (SwFLisSame == 1)
            {
                pCt++;
                qCt++;
            }
            for (int i = 0; i < pCt; i++)
            {
                for (int j = 0; j < qCt; j++)
                {
                    ClsPpLen pLen = pLenMat[i,j];
                    pLen.Len = pLen.Len / mLen;
                }
            }
        }
        /// <summary>
        /// Greedy walk from cell (0, 0). The vector type of the current cell picks the next move,
        /// and the step digits go into lMat and are also returned as a string.
        /// </summary>
        public string Search()
        {
            int pCount = p2List.Count;
            int qCount = q2List.Count;

            int pCt = pCount;
            int qCt = qCount;
            // An open row of n points has n-1 edges and a closed row has n, so the walk makes one
            // step per edge. Example: open rows of 5 and 4 points give 7 steps.
            if (SwFLisSame == 0)
            {
                pCt--;
                qCt--;
            }
            int pn = 0;
            int qn = 0;
            for (int i = 0; i < pCt+qCt; i++)
            {
                // Wraps an index that has run past the row end, e.g. pn 5 with pCount 5 becomes 0.
                if (pn >= pCount) pn = pn - pCount;
                if (qn >= qCount) qn = qn - qCount;

                ClsPpLen pLen = pLenMat[pn, qn];
                int L = 0;
                int sw = pLen.PpVector.GetVtype();
                // Types 0 and 2 advance the upper row and record 1. Types 1 and 3 advance the
                // lower row and record 0.
                switch (sw)
                {
                    case 0:
                        pn++;
                        L = 1;
                        break;
                    case 1:
                        qn++;
                        break;
                    case 2:
                        pn++;
                        L = 1;
                        break;
                    case 3:
                        qn++;
                        break;
                }
                lMat[i] = L;
            }
            string str = "";
            for (int i = 0; i < pCt + qCt; i++)
            {
                str = str + lMat[i].ToString();
            }
            return str;
        }
        /// <summary>
        /// Unfolds the strip. The first points of both rows become o1 at the origin and o2 straight
        /// below it at their 3D distance. Each lMat step then places the next point where two
        /// circles with 3D edge lengths as radii cross, so each triangle keeps its true side
        /// lengths. Sw 1 draws every edge shared by consecutive triangles. Otherwise only shared
        /// edges where ClsTriAngle.GetAngle exceeds 1e-6 are drawn. SwMove 1 restores the unshifted
        /// rows first.
        /// </summary>
        public FigList.ClsFigList MakeDevelop(int Sw,int SwMove)
        {
            ClsFigList fList = new ClsFigList();
            ClsFigList eList = new ClsFigList();
            if(SwMove==1)
            {
                MoveReturn();
            }
            ClsXYZ pa = new ClsXYZ((ClsXYZ)pList[0]);
            ClsXYZ qa = new ClsXYZ((ClsXYZ)qList[0]);

            ClsXYZ pb = new ClsXYZ((ClsXYZ)pList[1]);
            ClsXYZ qb = new ClsXYZ((ClsXYZ)qList[1]);


            // Length of the first rung between the rows, e.g. rr 3 puts o2 at (0, -3).
            double rr = pa.Distance3D(qa);

            ClsXYZ o1 = new ClsXYZ();
            ClsXYZ po1 = new ClsXYZ();
            ClsXYZ o2 = new ClsXYZ();
            o2.y = o1.y - rr;
            ClsXYZ po2 = new ClsXYZ(o2);

            ClsXYZ pp = new ClsXYZ();
            ClsXYZ pq = new ClsXYZ();
            ClsXYZ pr = new ClsXYZ();
            ClsXYZ ps = new ClsXYZ();

            // pp and pr keep the two earlier positions of o1, and pq and ps those of o2. pr and ps
            // go to the intersection as reference points.
            pp.Set(o1);
            pq.Set(o2);
            pr.Set(o1);
            ps.Set(o2);

            // Outline style is width 2, type 0. The second style, width 1, type 2, is for the
            // shared edges collected in eList.
            SET.ClsElm formElm = new SET.ClsElm();
            formElm.FigType = ClsElmType.Fig_LINE;
            formElm.LineWidth = 2;
            formElm.LineType = 0;

            SET.ClsElm eFormElm = new SET.ClsElm();
            eFormElm.FigType = ClsElmType.Fig_LINE;
            eFormElm.LineWidth = 1;
            eFormElm.LineType = 2;

            ClsLine ln = new ClsLine(formElm, o1, o2);
            fList.Add(ln);

            int pCount = pList.Count;
            int qCount = qList.Count;
            int pCt = pCount;
            int qCt = qCount;
            // Edge counts per row, as in Search, so the loop runs once per triangle.
            if (SwFLisSame == 0)
            {
                pCt--;
                qCt--;
            }

            int pn = 0;
            int qn = 0;
            // Start angles give a first hint angle of 0 in both branches: -22.5 + 22.5 and 22.5 -
            // 22.5 degrees.
            double angP = -22.5 * Math.PI / 180.0;
            double angQ = 22.5 * Math.PI / 180.0;
            for (int pLk = 0; pLk < pCt + qCt; pLk++)
            {
                int sw = lMat[pLk];
                // An upper step after all upper edges are used becomes a lower step, and the
                // reverse. This keeps pn below pCt and qn below qCt even when the count of 1s in
                // lMat differs from pCt.
                if (sw == 1)
                {
                    if (pn >= pCt) sw = 0;
                }
                if (sw == 0)
                {
                    if (qn >= qCt) sw = 1;
                }
                // Upper step: po1 lies at |pa pb| from o1 and |qa pb| from o2, which lays triangle
                // pa, pb, qa flat.
                if (sw == 1)
                {
                    pa = pList.Get(pn);
                    pb = pList.Get(pn + 1);
                    qa = qList.Get(qn);
                    qb = qList.Get(qn + 1);
                    pn++;

                    double rp = pa.Distance3D(pb);
                    ClsArc arcP = new ClsArc(o1, rp);
                    double rq = qa.Distance3D(pb);
                    ClsArc arcQ = new ClsArc(o2, rq);
                    // Hint point at radius rp, 22.5 degrees past the last upper direction. Passed
                    // with pr, it picks one of the two circle crossings.
                    ClsXYZ pr2 = o1.polarToRect(rp, angP + 22.5 * Math.PI / 180.0);
                    if (Swppp == 1)
                    {
                        po1 = arcP.CrsRRNearPoint(arcQ, pr2, pr);
                    }
                    else
                    {
                        po1 = arcP.CrsLeftSidePoint(arcQ, angP);
                    }
                    // Direction from the current o1 to the new point. It is taken before o1 moves
                    // and is used by the next upper step.
                    angP = o1.aTan3(po1);

                    ln = new ClsLine(formElm, o1, po1);
                    fList.Add(ln);
                    // On the last step the closing rung to o2 is part of the outline. Earlier
                    // rungs are shared edges.
                    if (pLk == pCt + qCt - 1)
                    {
                        ln = new ClsLine(formElm, o2, po1);
                        fList.Add(ln);
                    }
                    else
                    {
                        // ta is the triangle just laid. tb is the next one: pb, qa, qb if the next
                        // step is lower, or a further upper point, pb, qa if it is upper again.
                        ClsTriAngle ta = new ClsTriAngle();
                        ta.Set(qa, pb, pa);
                        ClsTriAngle tb = new ClsTriAngle();
                        if (lMat[pLk + 1] == 0)
                        {
                            tb.Set(pb, qa, qb);
                        }
                        else
                        {
                            ClsXYZ qz = pList.Get(pn + 1);
                            tb.Set(qz, pb, qa);
                        }
                        if (Sw == 1)
                        {
                            ln = new ClsLine(eFormElm, o2, po1);
                            eList.Add(ln);
                        }
                        else
                        {
                            // A nonzero angle means the two faces are not flat together, so their
                            // shared edge is drawn.
                            double dtg = ta.GetAngle(tb);
                            if (Math.Abs(dtg) > 0.000001)
                            {
                                ln = new ClsLine(eFormElm, o2, po1);
                                eList.Add(ln);
                            }
                        }
                    }
                    // Shifts history before o1 moves: pr takes the old pp, then pp takes the old
                    // o1. Swapping these two lines would lose pp.
                    pr.Set(pp);
                    pp.Set(o1);
                    o1.Set(po1);
                }
                else
                {
                    pa = pList.Get(pn);
                    pb = pList.Get(pn + 1);
                    qa = qList.Get(qn);
                    qb = qList.Get(qn + 1);
                    qn++;

                    // Lower step: po2 lies at |pa qb| from o1 and |qa qb| from o2, which lays
                    // triangle pa, qa, qb flat.
                    double rp = pa.Distance3D(qb);
                    ClsArc arcP = new ClsArc(o1, rp);
                    double rq = qa.Distance3D(qb);
                    ClsArc arcQ = new ClsArc(o2, rq);
                    ClsXYZ qr2 = o2.polarToRect(rq, angQ - 22.5 * Math.PI / 180.0);
                    if (Swppp == 1)
                    {
                        po2 = arcP.CrsRRNearPoint(arcQ, qr2, ps);
                    }
                    else
                    {
                        po2 = arcP.CrsLeftSidePoint(arcQ, angQ);

                    }
                    angQ = o2.aTan3(po2);

                    ln = new ClsLine(formElm, o2, po2);
                    fList.Add(ln);
                    if (pLk == pCt + qCt - 1)
                    {
                        ln = new ClsLine(formElm, o1, po2);
                        fList.Add(ln);
                    }
                    else
                    {
                        ClsTriAngle ta = new ClsTriAngle();
                        ta.Set(qa, qb, pa);
                        ClsTriAngle tb = new ClsTriAngle();
                        if (lMat[pLk + 1] == 1)
                        {
                            tb.Set(pb, pa, qb);
                        }
                        else
                        {
                            ClsXYZ pz = qList.Get(qn + 1);
                            tb.Set(qb, pz, pa);
                        }
                        if (Sw == 1)
                        {
                            ln = new ClsLine(eFormElm, o1, po2);
                            eList.Add(ln);
                        }
                        else
                        {
                            double dtg = ta.GetAngle(tb);
                            if (Math.Abs(dtg) > 0.000001)
                            {
                                ln = new ClsLine(eFormElm, o1, po2);
                                eList.Add(ln);
                            }
                        }
                    }
                    // Same history shift as the upper branch, on the lower side.
                    ps.Set(pq);
                    pq.Set(o2);
                    o2.Set(po2);
                }
            }
            // fList holds outline lines and eList the shared edges. Both are added to the returned
            // list in that order.
            ClsFigList wFig = new ClsFigList();
            wFig.Add(fList);
            wFig.Add(eList);

            return wFig;
        }
        private void lMatOut(int No)
        {
            string std = "";
            int i = 0;
            for (int j = 0; j < No; j++)
            {
                i++;
                if (i > 9) i = 0;
                std = std + i.ToString("0");
            }
            ArrayList strList = new ArrayList();
            strList.Add(std);
            int ct0 = 0;
            int ct1 = 0;
            std = "";
            for (int j = 0; j < No; j++)
            {
                i = lMat[j];
                if (i == 1)
                {
                    ct1++;
                }
                else
                    ct0++;
                std = std + i.ToString("0");
            }
            strList.Add(std);
            std = " 0 = " + ct0.ToString();
            strList.Add(std);
            std = " 1 = " + ct1.ToString();
            strList.Add(std);
            string flnm = "Test.DAT";
            ClsSystem.PutStringData(flnm, strList);
        }

        /// <summary>
        /// Number of 1 steps minus the upper edge count. 0 means lMat advances the upper row
        /// exactly once per edge; 4 upper edges and five 1s give 1.
        /// </summary>
        public int Check()
        {
            int pCount = pList.Count;
            int qCount = qList.Count;

            int pCt = pCount;
            int qCt = qCount;
            if (SwFLisSame == 0)
            {
                pCt--;
                qCt--;
            }
            int ct1 = 0;
            for (int pLk = 0; pLk < pCt + qCt; pLk++)
            {
                if (lMat[pLk] == 1) ct1++;
            }
            int ndif = ct1 - pCt;
            return ndif;
        }
        /// <summary>
        /// lMat digits for the current step count as one string. Right after Search this equals
        /// Search's result.
        /// </summary>
        public string GetLmax()
        {
            int pCount = pList.Count;
            int qCount = qList.Count;

            int pCt = pCount;
            int qCt = qCount;
            if (SwFLisSame == 0)
            {
                pCt--;
                qCt--;
            }
            string z = "";
            for (int pLk = 0; pLk < pCt + qCt; pLk++)
            {
                int lm = lMat[pLk];
                z = z + lm.ToString();
            }
            return z;
        }
        /// <summary>
        /// Treats str as a mask in which each 1 clears the same position in lMat. Example: lMat
        /// 1101 with str 0100 gives 1001. 0s in lMat are never set.
        /// </summary>
        public void ChgLmat1(string str)
        {
            int lgth = str.Length;
            for (int i = 0; i < lgth; i++)
            {
                char ch = str[i];
                if (ch == '1')
                {
                    if (lMat[i] == 1) lMat[i] = 0;
                }
            }
        }
        /// <summary>
        /// Writes the vector type of each pCount by qCount cell as comma-separated rows. A header
        /// of cyclic column digits 1..9,0 comes first, and each row starts with its cyclic row
        /// digit.
        /// </summary>
        public void PrintOutPlenMat(string strFlnm)
        {
            int pCount = pList.Count;
            int qCount = qList.Count;
            ArrayList wList = new ArrayList();
            string std = " ,";
            int n1 = 0;
            for (int j = 0; j < qCount; j++)
            {
                n1++;
                if (n1 > 9) n1 = 0;
                std = std + n1.ToString() + ",";
            }
            wList.Add(std);
            n1 = 0;
            for (int i = 0; i < pCount; i++)
            {
                n1++;
                if (n1 > 9) n1 = 0;
                std = n1.ToString()+ ",";
                for (int j = 0; j < qCount; j++)
                {
                    ClsPpLen pLen = pLenMat[i, j];
                    std = std + pLen.PpVector.GetVtype().ToString() + ",";
                }
                wList.Add(std);
            }
            ClsSystem.PutStringData(strFlnm, wList);
        }
        /// <summary>
        /// Concatenates the digits of every string into lMat from index 0, so '1' becomes 1 and '0'
        /// becomes 0. Entries past the total length keep their old values.
        /// </summary>
        public void SetLMat(ArrayList strList)
        {
            int j = 0;
            foreach(string std in strList)
            {
                int lgth = std.Length;
                for (int i = 0; i < lgth; i++)
                {
                    char ch = std[i];
                    lMat[j] = ch - '0';
                    j++;
                }
            }
        }
        /// <summary>
        /// Single-string form of SetLMat.
        /// </summary>
        public void SetLMatB(string str)
        {
            int j = 0;
            int lgth = str.Length;
            for (int i = 0; i < lgth; i++)
            {
                char ch = str[i];
                lMat[j] = ch - '0';
                j++;
            }
        }
    }
}
