/*
 * Turns rows of point data into groups of points, then into lines and triangles between
 * neighbouring groups. GetCsvPointB groups parsed points by a number in each row, giving a list
 * whose nested lists are the groups. For each pair of neighbouring groups, MakeLineD pairs every
 * point with its nearest point in the other group. That pair list goes through SortData, RenumNb
 * and DelSame. The walk methods (MakeLineC, MakeLineCNo) then add the links a step-by-step march
 * between the two groups needs, reading a 2x2 lookup from ClsMatrix. MakeLineD draws a line for
 * each index pair, and MakeTriangles turns an ordered pair list into triangles.
 */
using System;
using System.Collections;
using System.Diagnostics;

using System.Windows.Forms;

using TalvaTia.SYS;
using TalvaTia.ClsStr;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;

namespace TalvaTia.ClsASC
{
    public class ClsMakeLine
    {
        /// <summary>
        /// Several methods below declare locals with these same names, which hide these fields
        /// inside those methods.
        /// </summary>
        public ClsXYZList PaList = new ClsXYZList();
        public ClsXYZList PbList = new ClsXYZList();

        /// <summary>
        /// A row containing '(' is loaded whole by Sp.Load and added straight to the top-level
        /// result. Any other row is split as number,x,y,z. Consecutive comma rows with the same
        /// number share one nested ClsFigList, and a change of number closes that group. Example:
        /// rows 1,0,0,0 then 1,1,0,0 then 2,0,1,0 give [[P(0,0,0),P(1,0,0)],[P(0,1,0)]]. A number
        /// that comes back after a change starts a new group rather than rejoining the old one.
        /// </summary>
        public ClsFigList GetCsvPointB(ArrayList strList)
        {
            ClsFigList FigList = new ClsFigList();
            ClsFigList PointPlane = new ClsFigList();
            int cnt = 0;
            int tpNo = 0;

            foreach (string str in strList)
            {
                int cr = ClsString.ChkStrInChar(str, '(');
                
                ClsPoint pP = new ClsPoint();
                pP.Init();
                if (cr > 0)
                {                    
                    pP.Sp.Load(0,str);
                    if (pP != null)
                    {
                        FigList.Add(pP);
                    }
                }
                else
                {
                    // Comma rows need at least four fields, because indexes 1 to 3 are read
                    // without a length check; fewer fields throw IndexOutOfRangeException.
                    string[] strAry = str.Split(',');
                    int iLeng = strAry[1].Length;
                    iLeng += strAry[2].Length;
                    iLeng += strAry[3].Length;

                    // A row is dropped only when x, y and z are all empty; a row with any
                    // coordinate text is kept, and every field goes through StrToDouble.
                    if (iLeng > 0)
                    {
                        pP.Sp.x = ClsValue.StrToDouble(strAry[1]);
                        pP.Sp.y = ClsValue.StrToDouble(strAry[2]);
                        pP.Sp.z = ClsValue.StrToDouble(strAry[3]);
                    }
                    else
                    {
                        pP = null;
                    }
                    if (pP != null)
                    {
                        // The group number is the first field after strValB and StrToInt.
                        string strTp = ClsValue.strValB(strAry[0]);
                        int tpNoB = ClsValue.StrToInt(strTp); //点面No取得

                        // cnt only seeds tpNo from the first kept comma row, so that row joins the
                        // empty group instead of closing it and adding an empty list.
                        if (cnt == 0)
                        {
                            cnt++;
                            tpNo = tpNoB;
                        }
                        if (tpNo == tpNoB)
                        {
                            PointPlane.Add(pP);
                        }
                        else
                        {
                            tpNo = tpNoB;
                            // The finished group is added as one nested item, and the current
                            // point opens the next group.
                            FigList.Add(PointPlane);
                            PointPlane = new ClsFigList();
                            PointPlane.Add(pP);
                        }
                    }
                }
            }

            // The last group is still open when the loop ends, so it is added here; input with no
            // comma rows adds no empty group.
            if (PointPlane.Count > 0)
            {
                FigList.Add(PointPlane);
            }

            return FigList;
        }

        /// <summary>
        /// Joins consecutive points into a chain: n points at one level give n-1 lines, e.g.
        /// P0,P1,P2 give P0-P1 and P1-P2. A nested list is handled by a recursive call and comes
        /// back as a nested line list at the same place. Items of other types are skipped and do
        /// not break the chain.
        /// </summary>
        public ClsFigList MakeLine(ClsFigList vFig)
        {
            ClsFigList vFigList = new ClsFigList();            
            int mFigNb = 0;
            ClsPoint Pp = new ClsPoint();

            foreach (object ro in vFig)
            {
                string Types = ro.GetType().ToString();

                if (Types == ClsFigType.strClsFigList)
                {                    
                    ClsFigList vFigb = (ClsFigList)ro;
                    ClsFigList vFigAd = this.MakeLine(vFigb);
                    vFigList.Add(vFigAd);
                }
                else if (Types == ClsFigType.strClsPoint)
                {
                    ClsPoint vPp = (ClsPoint)ro;

                    // The first point only becomes the start of the chain; mFigNb counts points,
                    // not all items.
                    if (mFigNb == 0)
                    {
                        Pp.Set(vPp);
                    }
                    else
                    {
                        ClsLine vLine = new ClsLine(Pp.Sp, vPp.Sp);
                        vFigList.Add(vLine);
                        Pp = new ClsPoint();
                        Pp.Set(vPp);
                                                
                    }
                    mFigNb++;
                }
            }
            return vFigList;
        }

        /// <summary>
        /// Looks at each neighbouring pair of items that are both nested lists, so n groups give at
        /// most n-1 pairs. For each pair it adds a list of nearest-point links and a list of walk
        /// lines, each only when non-empty. An item that is not a list breaks the pairing on both
        /// sides of it.
        /// </summary>
        public ClsFigList MakeLineB(ClsFigList vFig)
        {
            ClsFigList vFigList = new ClsFigList();
            int vcnt1 = vFig.Count;
            for (int n = 0; n < vcnt1 - 1; n++)
            {
                object A1 = vFig[n];
                object B1 = vFig[n + 1];

                if (A1.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    if (B1.GetType().ToString() == ClsFigType.strClsFigList)
                    {

                        ClsFigList vFigA = (ClsFigList)A1;
                        ClsFigList vFigB = (ClsFigList)B1;
                        
                        // The raw nearest-point pairs pass through SortData, RenumNb and DelSame
                        // in that order, and both calls below read only the final list.
                        ClsLinkNoList NoList = MakeLineD(vFigA,vFigB);
                        ClsLinkNoList NoList1 = NoList.SortData();
                        ClsLinkNoList NoList2 = NoList1.RenumNb();
                        ClsLinkNoList NoList3 = NoList2.DelSame();

                        // Pair indexes count points only, which matches what ConvertPtoXYZ returns
                        // for the same groups the pairs were built from.
                        ClsXYZList PaList = this.ConvertPtoXYZ(vFigA);
                        ClsXYZList PbList = this.ConvertPtoXYZ(vFigB);

                        ClsFigList vFigD = this.MakeLineD(NoList3, PaList, PbList);
                        if (vFigD.Count > 0)
                        {
                            vFigList.Add(vFigD);
                        }

                        ClsFigList vFigC = this.MakeLineC(NoList3,PaList,PbList);
                        if(vFigC.Count > 0)
                        {
                            vFigList.Add(vFigC);
                        }
                    }
                }
            }
            return vFigList;
        }

        /// <summary>
        /// Links every point of A to its nearest point in B. Each B point that LinePointExist does
        /// not find among the lines so far is then linked to its nearest point in A, so B points
        /// missed by the first pass still get a link. Non-point items in either list are ignored.
        /// </summary>
        public ClsFigList MakeLineB(ClsFigList vFigA, ClsFigList vFigB)
        {
            ClsFigList vFigList = new ClsFigList();
             
            foreach (object ro in vFigA)
            {
                string Type = ro.GetType().ToString();
                if (Type == ClsFigType.strClsPoint)
                {
                    ClsPoint vPa = (ClsPoint)ro;
                    ClsLine vLine = this.MakeLineB(vPa, vFigB);
                    if (vLine != null) vFigList.Add(vLine);

                } 
            }

            foreach (object ro in vFigB)
            {
                string Type = ro.GetType().ToString();
                if (Type == ClsFigType.strClsPoint)
                {
                    ClsPoint vPa = (ClsPoint)ro;
                    if (vFigList.LinePointExist(vPa.Sp) == false)
                    {
                        ClsLine vLine = this.MakeLineB(vPa, vFigA);
                        if (vLine != null) vFigList.Add(vLine);
                    }
                }
            }
            return vFigList;
        }

        //FigListの場合
        public ClsFigList MakeLineC(ClsFigList vFigA, ClsFigList vFigB)
        {
            // Makes the same nearest-point links as the two-list MakeLineB, and also records each
            // link as an "a,b" string of A index and B index. That string list is saved to
            // NoList.Txt and opened in Notepad. It then drives the ArrayList walk overload, whose
            // lines are added as one nested list after the direct links.
            ClsFigList vFigList = new ClsFigList();
            ArrayList NoList = new ArrayList();

            ClsXYZList PaList = ConvertPtoXYZ(vFigA);
            ClsXYZList PbList = ConvertPtoXYZ(vFigB);

            int m = 0;
            int n = 0;

            foreach (ClsXYZ xyz in PaList)
            {
                n = MakeLineNo(xyz, PbList);
                if (n >= 0)
                {
                    ClsXYZ Pc = (ClsXYZ)PbList[n];
                    ClsLine lLine = new ClsLine(xyz, Pc);
                    vFigList.Add(lLine);

                    // The "a,b" form is what ClsMatrix.ChkNo splits on the comma.
                    string xylength = m.ToString() + "," + n.ToString();
                
                    NoList.Add(xylength);

                }
                m++;
            }
            
            // In this pass n is the B index and m is overwritten with the nearest A index, so each
            // recorded pair keeps the A,B order.
            n = 0;
            foreach (ClsXYZ xyz in PbList)
            {
                if (vFigList.LinePointExist(xyz) == false)
                {
                    m = MakeLineNo(xyz, PaList);
                    if (m >= 0)
                    {
                        ClsXYZ Pc = (ClsXYZ)PaList[m];
                        ClsLine lLine = new ClsLine(Pc, xyz);
                        vFigList.Add(lLine);

                        string xylength = m.ToString() + "," + n.ToString();
                        NoList.Add(xylength);
                    }
                }
                n++;
            }

            ClsSystem.PutStringData("NoList.Txt", NoList);
            // Process.Start launches Notepad and returns without waiting for it to close.
            Process.Start("Notepad.EXE", "NoList.Txt");
            
            //XYZList
            ClsFigList vLineList = MakeLineC(NoList, PaList,PbList);
            vFigList.Add(vLineList);

            return vFigList;
        }

        /// <summary>
        /// Builds the raw index pairs: (0,0), then each A index with its nearest B index, then each
        /// B index with its nearest A index, then (last A, last B), so both ends of the two groups
        /// are always linked. With both groups non-empty this gives |A|+|B|+2 pairs, duplicates
        /// included; 3 and 4 points give 9 pairs before DelSame. If a group has no points, its
        /// closing index is -1.
        /// </summary>
        public ClsLinkNoList MakeLineD(ClsFigList vFigA, ClsFigList vFigB)
        {
            ClsLinkNoList NoList = new ClsLinkNoList();

            ClsXYZList PaList = ConvertPtoXYZ(vFigA);
            ClsXYZList PbList = ConvertPtoXYZ(vFigB);

            int m = 0;
            int n = 0;
            NoList.Add(m, n);

            foreach (ClsXYZ xyz in PaList)
            {
                n = MakeLineNo(xyz, PbList);
                if (n >= 0)
                {
                    NoList.Add(m, n);
                }
                m++;
            }

            n = 0;
            foreach (ClsXYZ xyz in PbList)
            {
                m = MakeLineNo(xyz, PaList);
                if (m >= 0)
                {
                    NoList.Add(m, n);
                }
                n++;
            }

            m = PaList.Count - 1;
            n = PbList.Count - 1;
            NoList.Add(m, n);

            return NoList;
        }

        /// <summary>
        /// Marches along both point lists from index 0 together, adding the lines that close each
        /// step between neighbouring pairs. Both lists need at least two points, because the first
        /// pass reads index 1 of each. Each pass moves exactly one of na or nb forward by one. The
        /// loop stops once na reaches the last A index or nb reaches the last B index, so it runs
        /// at most m+n-3 passes.
        /// </summary>
        public ClsFigList MakeLineC(ArrayList NoList, ClsXYZList PaList, ClsXYZList PbList)
        {
            ClsFigList vFigList = new ClsFigList();
            int m = PaList.Count;
            int n = PbList.Count;

            int na = 0;
            int nb = 0;

            while (true)
            {
                //マトリクス（4形枠）
                ClsMatrix Mx = new ClsMatrix();
                // Mx.cMat[i,j] is 1 when the pair (na+i, nb+j) is already in NoList; cMat[1,1] is
                // filled but not read here.
                Mx.Set(na, nb, NoList);

                ClsXYZ P1a = (ClsXYZ)PaList[na];
                ClsXYZ P1b = (ClsXYZ)PbList[nb];

                //(0,0)
                if (Mx.cMat[0, 0] == 0)
                {
                    // The current pair is drawn only when it is not already listed.
                    ClsLine lLine = new ClsLine(P1a, P1b);
                    vFigList.Add(lLine);
                }

                // When neither neighbour step is listed, the shorter diagonal is drawn. If dA > dB
                // it draws P1a-P2b and steps along B; otherwise it draws P2a-P1b and steps along
                // A, so a tie steps along A. Example: dA 5 and dB 3 give P1a-P2b and nb+1.
                if ((Mx.cMat[1, 0] == 0) && (Mx.cMat[0, 1] == 0))
                {
                    //角度を１歩進める
                    ClsXYZ P2a = (ClsXYZ)PaList[na + 1];
                    ClsXYZ P2b = (ClsXYZ)PbList[nb + 1];

                    double dA = P2a.Distance3D(P1b);
                    double dB = P2b.Distance3D(P1a);

                    if (dA > dB)
                    {
                        Mx.cMat[0, 1] = 1;
                        ClsLine lLine = new ClsLine(P1a, P2b);
                        vFigList.Add(lLine);
                    }
                    else
                    {
                        Mx.cMat[1, 0] = 1;
                        ClsLine lLine = new ClsLine(P2a, P1b);
                        vFigList.Add(lLine);
                    }
                }
              
                // The flag set above makes the chosen diagonal drive this advance; when both
                // neighbours are already listed, B is advanced.
                if (Mx.cMat[0, 1] == 1)
                {
                    nb++;
                }
                else
                if (Mx.cMat[1, 0] == 1)
                {
                    na++;
                }

                // Breaking here keeps the next pass's reads of na+1 and nb+1 inside both lists.
                if (na >= m - 1) { break; }
                if (nb >= n - 1) { break; }
                
            }
            return vFigList;
        }


        //MakingLine
        public ClsFigList MakeLineC(ClsLinkNoList NoList, ClsXYZList PaList, ClsXYZList PbList)
        {
            // The same walk as the ArrayList overload, but pairs are looked up in a ClsLinkNoList.
            ClsFigList vFigList = new ClsFigList();
            int m = PaList.Count;
            int n = PbList.Count;

            int na = 0;
            int nb = 0;

            while (true)
            {
                //マトリクス（4形枠）
                ClsMatrix Mx = new ClsMatrix();
                Mx.Set(na, nb, NoList);

                ClsXYZ P1a = (ClsXYZ)PaList[na];
                ClsXYZ P1b = (ClsXYZ)PbList[nb];

                //(0,0)
                if (Mx.cMat[0, 0] == 0)
                {
                    ClsLine lLine = new ClsLine(P1a, P1b);
                    vFigList.Add(lLine);
                }

                if ((Mx.cMat[1, 0] == 0) && (Mx.cMat[0, 1] == 0))
                {
                    //角度を１歩進める
                    ClsXYZ P2a = (ClsXYZ)PaList[na + 1];
                    ClsXYZ P2b = (ClsXYZ)PbList[nb + 1];

                    double dA = P2a.Distance3D(P1b);
                    double dB = P2b.Distance3D(P1a);

                    if (dA > dB)
                    {
                        Mx.cMat[0, 1] = 1;
                        ClsLine lLine = new ClsLine(P1a, P2b);
                        vFigList.Add(lLine);
                    }
                    else
                    {
                        Mx.cMat[1, 0] = 1;
                        ClsLine lLine = new ClsLine(P2a, P1b);
                        vFigList.Add(lLine);
                    }
                }

                if (Mx.cMat[0, 1] == 1)
                {
                    nb++;
                }
                else
                    if (Mx.cMat[1, 0] == 1)
                    {
                        na++;
                    }

                if (na >= m - 1) { break; }
                if (nb >= n - 1) { break; }

            }
            return vFigList;
        }


        //CodeList
        public ClsFigList MakeLineD(ClsLinkNoList NoList, ClsXYZList PaList, ClsXYZList PbList)
        {
            // Draws one line per pair, from PaList[Na] to PbList[Nb], so every index must lie
            // inside its list; duplicate pairs give duplicate lines.
            ClsFigList vFigList = new ClsFigList();
            int m = PaList.Count;
            int n = PbList.Count;

            foreach (ClsLinkNo NoXY in NoList)
            {
                int na = NoXY.Na;
                int nb = NoXY.Nb;

                ClsXYZ P1 = (ClsXYZ)PaList[na];
                ClsXYZ P2 = (ClsXYZ)PbList[nb];
                
                ClsLine vLine = new ClsLine(P1, P2);
                vFigList.Add(vLine);
            }
            return vFigList;
        }

        /// <summary>
        /// Keeps only ClsPoint items, in order, and takes their Sp, so position k in the result is
        /// the k-th point, not the k-th item.
        /// </summary>
        public ClsXYZList ConvertPtoXYZ(ClsFigList vFig)
        {
            ClsXYZList vFigList = new ClsXYZList();
            
            foreach (object ro in vFig)
            {
                string Types = ro.GetType().ToString();

                if (Types == ClsFigType.strClsPoint)
                {
                    ClsPoint Pp = (ClsPoint)ro;
                    ClsXYZ xyz = Pp.Sp;
                    vFigList.Add(xyz);
                }
            }
            return vFigList;
        }

        /// <summary>
        /// Links Pp to the nearest point in vFig by 3D distance. The first point seeds the best
        /// distance, and only a strictly shorter one replaces it, so ties keep the earlier point:
        /// distances 4, 2, 2 pick the second. Returns null when vFig holds no points.
        /// </summary>
        public ClsLine MakeLineB(ClsPoint Pp, ClsFigList vFig)
        {
            int nFlag = -1;
            double vLeng = 0.0;

            ClsPoint Pp2 = new ClsPoint();
            
            int nFig = 0;
            foreach (object ro in vFig)
            {
                string Types = ro.GetType().ToString();

                if (Types == ClsFigType.strClsPoint)
                {
                    ClsPoint vPp = (ClsPoint)ro;
                    double vLengB = Pp.Sp.Distance3D(vPp.Sp);
                    if ((nFlag == -1) || (vLeng > vLengB))
                    {
                        nFlag = nFig;
                        vLeng = vLengB;
                        Pp2.Set(vPp);
                    }
                }

                nFig++;
            }

            ClsLine vLine = new ClsLine();

            if (nFlag != -1)
            {
                vLine.Set(Pp.Sp, Pp2.Sp);
            }
            else
            {
                vLine = null;
            }
            return vLine;
        }

        /// <summary>
        /// The same nearest-point search over plain coordinates, returning null when pList is
        /// empty.
        /// </summary>
        public ClsLine MakeLineB(ClsXYZ Pp, ClsXYZList pList)
        {
            int nFlag = -1;
            double vLeng = 0.0;

            ClsXYZ Pp2 = new ClsXYZ();

            int nFig = 0;
            foreach (ClsXYZ vPp in pList)
            {
                double vLengB = Pp.Distance3D(vPp);
                if ((nFlag == -1) || (vLeng > vLengB))
                {
                    nFlag = nFig;
                    vLeng = vLengB;
                    Pp2.Set(vPp);
                }

                nFig++;
            }

            ClsLine vLine = new ClsLine();

            if (nFlag != -1)
            {
                vLine.Set(Pp, Pp2);
            }
            else
            {
                vLine = null;
            }
            return vLine;
        }

        /// <summary>
        /// Returns the index in pList of the point nearest Pp, with ties going to the lower index,
        /// or -1 when pList is empty; callers test for -1 before indexing.
        /// </summary>
        public int MakeLineNo(ClsXYZ Pp, ClsXYZList pList)
        {
            int nFlag = -1;
            double vLeng = 0.0;

            ClsXYZ Pp2 = new ClsXYZ();

            int nFig = 0;
            foreach (ClsXYZ vPp in pList)
            {
                double vLengB = Pp.Distance3D(vPp);
                if ((nFlag == -1) || (vLeng > vLengB))
                {
                    nFlag = nFig;
                    vLeng = vLengB;
                    Pp2.Set(vPp);
                }

                nFig++;
            }
            return nFlag;
        }
        
        //MakingLine
        public ClsLinkNoList MakeLineCNo(ClsLinkNoList NoList, ClsXYZList PaList, ClsXYZList PbList)
        {
            // Runs the same walk as MakeLineC but returns the index pairs instead of lines. It
            // records (na,nb) when that pair is missing, and (na,nb+1) or (na+1,nb) for the chosen
            // diagonal. Lookups still read only NoList, so pairs recorded here are not seen by
            // later passes of this call.
            ClsLinkNoList vNoList = new ClsLinkNoList();
            int m = PaList.Count;
            int n = PbList.Count;

            int na = 0;
            int nb = 0;

            while (true)
            {
                //マトリクス（4形枠）
                ClsMatrix Mx = new ClsMatrix();
                Mx.Set(na, nb, NoList);

                ClsXYZ P1a = (ClsXYZ)PaList[na];
                ClsXYZ P1b = (ClsXYZ)PbList[nb];

                //(0,0)
                if (Mx.cMat[0, 0] == 0)
                {
                    ClsLine lLine = new ClsLine(P1a, P1b);
                    ClsLinkNo vNo = new ClsLinkNo();
                    vNo.Set(na,nb);
                    vNoList.Add(vNo);
                }

                if ((Mx.cMat[1, 0] == 0) && (Mx.cMat[0, 1] == 0))
                {
                    //角度を１歩進める
                    ClsXYZ P2a = (ClsXYZ)PaList[na + 1];
                    ClsXYZ P2b = (ClsXYZ)PbList[nb + 1];

                    double dA = P2a.Distance3D(P1b);
                    double dB = P2b.Distance3D(P1a);

                    if (dA > dB)
                    {
                        Mx.cMat[0, 1] = 1;
                        ClsLinkNo vNo = new ClsLinkNo();
                        vNo.Set(na,nb+1);
                        vNoList.Add(vNo);
                    }
                    else
                    {
                        Mx.cMat[1, 0] = 1;
                        ClsLinkNo vNo = new ClsLinkNo();
                        vNo.Set(na+1, nb);
                        vNoList.Add(vNo);
                    }
                }

                if (Mx.cMat[0, 1] == 1)
                {
                    nb++;
                }
                else
                    if (Mx.cMat[1, 0] == 1)
                    {
                        na++;
                    }

                if (na >= m - 1) { break; }
                if (nb >= n - 1) { break; }

            }



            return vNoList;
        }

        //Triangles
        public ClsFigList MakeTriangles(ClsLinkNoList NoList,ClsXYZList PaList,ClsXYZList PbList)
        {
            // Treats NoList as a path of pairs and makes one triangle per step to the next pair,
            // giving Count-1 triangles; NoList must hold at least one pair. A step that keeps Na
            // uses two B points and the A point. Any step that changes Na uses two A points and
            // the B point of the new pair. Example: (0,0) to (0,1) gives B0,B1,A0, then (0,1) to
            // (1,1) gives A0,A1,B1.
            ClsFigList vFigList = new ClsFigList();
            int nNb = NoList.Count;

            ClsLinkNo NoXY0 = (ClsLinkNo)NoList[0];

            for (int n = 1; n < nNb; n++)
            {
                ClsLinkNo NoXY1 = (ClsLinkNo)NoList[n];
                ClsXYZ A1 = new ClsXYZ();
                ClsXYZ A2 = new ClsXYZ();
                ClsXYZ A3 = new ClsXYZ();

                if (NoXY0.Na == NoXY1.Na)
                {
                    A1 = (ClsXYZ)PbList[NoXY0.Nb];
                    A2 = (ClsXYZ)PbList[NoXY1.Nb];
                    A3 = (ClsXYZ)PaList[NoXY0.Na];
                }
                else
                {
                    A1 = (ClsXYZ)PaList[NoXY0.Na];
                    A2 = (ClsXYZ)PaList[NoXY1.Na];
                    A3 = (ClsXYZ)PbList[NoXY1.Nb];
                }

                ClsTriAngle vTri = new ClsTriAngle();
                vTri.Set(A1, A2, A3);
                vFigList.Add(vTri);
                // The current pair becomes the start of the next step.
                NoXY0 = NoXY1;
            }
            return vFigList;
        }

         //CodeList
         public ClsFigList MakeLineBB(ClsFigList vFig)
        {
            // Works like the one-list MakeLineB, except that the walk's index pairs from
            // MakeLineCNo are merged into the processed nearest-point pairs and sorted again. All
            // pairs are then drawn as straight lines by MakeLineD, giving one nested line list per
            // neighbouring pair of groups.
            ClsFigList vFigList = new ClsFigList();
            int vcnt1 = vFig.Count;
            for (int n = 0; n < vcnt1 - 1; n++)
            {
                object A1 = vFig[n];
                object B1 = vFig[n + 1];

                if (A1.GetType().ToString() == ClsFigType.strClsFigList)
                {
                    if (B1.GetType().ToString() == ClsFigType.strClsFigList)
                    {

                        ClsFigList vFigA = (ClsFigList)A1;
                        ClsFigList vFigB = (ClsFigList)B1;
                        
                        ClsLinkNoList NoList = MakeLineD(vFigA,vFigB);
                        ClsLinkNoList NoList1 = NoList.SortData();
                        ClsLinkNoList NoList2 = NoList1.RenumNb();
                        ClsLinkNoList NoList3 = NoList2.DelSame();

                        ClsXYZList PaList = this.ConvertPtoXYZ(vFigA);
                        ClsXYZList PbList = this.ConvertPtoXYZ(vFigB);

                        ClsLinkNoList NoList4 = this.MakeLineCNo(NoList3, PaList, PbList);
                        // AddList is called for its effect on NoList3, so the SortData below works
                        // on the merged pairs.
                        if (NoList4.Count > 0) { NoList3.AddList(NoList4); }

                        ClsLinkNoList NoList5 = NoList3.SortData();

                        ClsFigList vFigD = this.MakeLineD(NoList5, PaList, PbList);
                        if (vFigD.Count > 0)
                        {
                            vFigList.Add(vFigD);
                        }
                    }
                }
            }
            return vFigList;
        }
    }
}
