/*
 * Applies editing and construction commands to the figure list vecFigElm, the list every command
 * reads from and adds its results to. Most commands start with the same pick step. When sp and ep
 * are closer than ClsCrossPoints.EPSS, the pick is a point pick at sp, using the tolerance from
 * getL(Csd); otherwise it is an area pick over the rectangle from sp to ep. The cf code then picks
 * the action: delete, copy, move, rotate, taper, info output, or re-apply settings. Other methods
 * build a development from upper and lower point lists, which can be gathered over several calls
 * in pUList and pDList, split a picked triangle at a centre point, or fill a region with hatch
 * lines.
 */
using System;
using System.Diagnostics;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

using TalvaTia.Fig;
using TalvaTia.SET;
using TalvaTia.SYS;
using TalvaTia.Dim;
using TalvaTia.DpDevelop;

namespace TalvaTia.FigList
{
    public partial class ClsVecFigElm
    {
        /// <summary>
        /// Command codes compared against the cf argument of figEdit1, figDelLink and figEdit0;
        /// figEdit0 uses the literal values 1 to 5, which equal these constants.
        /// </summary>
        public const int EDIT_DELET = 1;
        public const int EDIT_COPY = 2;
        public const int EDIT_MOVE = 3;
        public const int EDIT_MOVER = 4;
        public const int EDIT_COPYR = 5;
        public const int EDIT_INFOM = 6;
        public const int EDIT_TAPER = 7;
        public const int EDIT_SYM_MOVEL = 10;
        public const int EDIT_SYM_MOVEP = 11;
        public const int EDIT_SYM_COPYL = 12;
        public const int EDIT_SYM_COPYP = 13;
        public const int EDIT_EDGE_MOVE = 20;

        /// <summary>
        /// vecDrF holds the figures picked by the last figEdit1, figDelLink, figDevMakePoint or
        /// figDevelop01 call, because those methods replace it with their search result. figEdit0,
        /// figEdit2, figEdit20 and figEditDimension declare a local vecDrF that hides this field,
        /// so they leave it unchanged.
        /// </summary>
        public ClsFigList vecFigElm = new ClsFigList();
        public ClsFigList vecDrF = new ClsFigList();
        public ClsFigList vecCsl = new ClsFigList();
        public ClsFigList vecUnd = new ClsFigList();
        public ClsFigList vecSym = new ClsFigList();
        public ClsFigList vecTmp = new ClsFigList();
        /// <summary>
        /// Neither Init nor Set touches vecTmp or vecOrg.
        /// </summary>
        public ClsFigList vecOrg = new ClsFigList();
        private ClsFigList vecHoj = new ClsFigList();
        private ClsFigList vecSrc = new ClsFigList();
        /// <summary>
        /// Upper and lower edge point lists for the development. figDevelop01 appends to them on
        /// each call, and figDevelop02 replaces both from files. Init and Set do not clear or copy
        /// them, so they keep their points from earlier calls.
        /// </summary>
        private ClsXYZList pUList = new ClsXYZList();
        private ClsXYZList pDList = new ClsXYZList();

        public ClsVecFigElm()
        {
            Init();
        }

        /// <summary>
        /// Clears seven of the lists; vecTmp, vecOrg, pUList and pDList are left as they are.
        /// </summary>
        public void Init()
        {
            vecFigElm.Clear();
            vecDrF.Clear();
            vecCsl.Clear();
            vecHoj.Clear();
            vecSrc.Clear();
            vecUnd.Clear();
            vecSym.Clear();
        }

        /// <summary>
        /// Copies the same seven lists that Init clears from obj, through ClsFigList.Set; vecTmp,
        /// vecOrg and the two point lists are not copied.
        /// </summary>
        public void Set(ClsVecFigElm obj)
        {
            vecFigElm.Set(obj.vecFigElm);
            vecDrF.Set(obj.vecDrF);
            vecCsl.Set(obj.vecCsl);
            vecHoj.Set(obj.vecHoj);
            vecSrc.Set(obj.vecSrc);
            vecUnd.Set(obj.vecUnd);
            vecSym.Set(obj.vecSym);
        }

        /// <summary>
        /// Picks figures, with a point pick or an area pick depending on how far sp is from ep,
        /// stores them in the vecDrF field, then applies cf. Delete hands the picked list to
        /// vecFigElm.UndoDelCmd. Info writes a file and opens it. Taper sets ang on each picked
        /// figure. The copy and move codes build transformed figures and add them to vecFigElm in
        /// one call. Any other cf, such as the symmetry codes 10 to 13, leaves vecDrF filled but
        /// adds nothing, because no branch builds a sub-list for it.
        /// </summary>
        public void figEdit1(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                             ClsXYZ sp, ClsXYZ ep, ClsXYZ mv, int Cnt, double ang, int cf)
        {
            int i;
            int g_iErace = 127;
            int g_iThick = 6;
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            // Point-pick tolerance; figEdit1 passes it to Search1 only when the pick is a point
            // pick.
            double g_dEPS = getL(Csd);

            int n = 0;
            // Example: sp = (10,10,0) and ep = (10,10,0) are 0 apart, which is less than EPSS, so
            // n = 1 and the point search runs. If ep = (40,30,0), the distance is 36.06 and the
            // rectangle search runs instead.
            if (sp.Distance3D(ep) < ClsCrossPoints.EPSS) n = 1;
            else
            {
                ClsSquare obj = new ClsSquare();
                obj.Set(sp, ep, -1);
                vecDrF.Add(obj);
            }

            ClsFigList vec = vecFigElm.GetFigDataList();
            int leng1 = vec.Count;

            int g_iBig = g_iErace;
            // cf 7 is EDIT_TAPER. For it the searches get the value 6 instead of 127.
            if (cf == 7)
            {
                g_iBig = g_iThick;
            }

            // Both branches assign a new list to the vecDrF field, so after the search it holds
            // only the figures this call picked.
            if (n == 1)
            {
                vecDrF = vec.Search1(Gp, Csd, CLayer, g_iBig, np, g_dEPS);
            }
            else
            {
                vecDrF = vec.chkInArea(Gp, Csd, CLayer, sp, ep, g_iBig);
            }

            leng1 = vecDrF.Count;
            if (leng1 > 0)
            {
                // The whole picked list goes to UndoDelCmd in one call.
                if (cf == EDIT_DELET)
                {
                    vecFigElm.UndoDelCmd(vecDrF);

                }
                else if (cf == EDIT_INFOM)
                {
                    // The report is written to Info.Tmp in the working directory. Notepad is
                    // started only when ElmInfoOut returns a positive value.
                    String QQ = "Info.Tmp";
                    int RR = ClsValue.ElmInfoOut(QQ, vecDrF);
                    if (RR > 0) Process.Start("Notepad.exe", QQ);

                }
                else if (cf == EDIT_TAPER)
                {
                    // Each picked figure is changed in place, so vecFigElm is not added to or
                    // removed from.
                    leng1 = vecDrF.Count;
                    for (i = leng1 - 1; i >= 0; i--)
                    {
                        Object ob = vecDrF[i];
                        SetTaperAng(ob, ang);
                    }
                }
                else
                {
                    // A move is done as UndoDelCmd on the originals, then adding one transformed
                    // copy of each. Plain copy codes keep the originals and pass Cnt to copy or
                    // copyRoate.
                    if ((cf == EDIT_MOVER) || (cf == EDIT_MOVE))
                    {
                        vecFigElm.UndoDelCmd(vecDrF);
                    }

                    // New figures are gathered here and added after the loop in a single
                    // vecFigElm.Add call. This keeps them out of the list being walked, and gives
                    // one Add even when several figures were picked.
                    ClsFigList vecCopy = new ClsFigList();
                    leng1 = vecDrF.Count;
                    for (i = leng1 - 1; i >= 0; i--)
                    {
                        ClsFigList vecSub = new ClsFigList();
                        Object ob = vecDrF[i];

                        // Each call returns a new list. cf decides which transform is used and
                        // whether the count is 1 or Cnt; a cf with no match leaves vecSub empty.
                        if (cf == EDIT_MOVE) vecSub = copy(ob, mv, 1);
                        if (cf == EDIT_COPY) vecSub = copy(ob, mv, Cnt);
                        if (cf == EDIT_MOVER) vecSub = copyRoate(ob, mv, ang, 1);
                        if (cf == EDIT_COPYR) vecSub = copyRoate(ob, mv, ang, Cnt);
                        vecCopy.AddList(vecSub);
                    }
                    // With no transformed figures, for example when cf matched none of the four
                    // codes, vecFigElm is not touched.
                    if (vecCopy.Count > 0)
                    {
                        vecFigElm.Add(vecCopy);
                    }
                }

            }
        }

        /// <summary>
        /// Same pick as figEdit1, except that a point pick uses SearchEdgeLink instead of Search1.
        /// Only cf == EDIT_DELET changes vecFigElm, by passing the picked list to UndoDelCmd. For
        /// any other code the method just leaves the pick in the vecDrF field.
        /// </summary>
        public void figDelLink(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                               ClsXYZ sp, ClsXYZ ep, ClsXYZ mv, int Cnt, double ang, int cf)
        {
            int g_iErace = 127;
            int g_iThick = 6;
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);

            int n = 0;
            if (sp.Distance3D(ep) < ClsCrossPoints.EPSS) n = 1;
            else
            {
                ClsSquare obj = new ClsSquare();
                obj.Set(sp, ep, -1);
                vecDrF.Add(obj);
            }

            ClsFigList vec = vecFigElm.GetFigDataList();
            int leng1 = vec.Count;

            int g_iBefo = g_iErace;
            // For EDIT_TAPER the search value is 6, otherwise 127, the same rule as in figEdit1.
            if (cf == EDIT_TAPER) g_iBefo = g_iThick;

            if (n == 1)
            {
                ClsFigList Vec = vecFigElm.GetFigDataList();
                vecDrF = Vec.SearchEdgeLink(Gp, Csd, CLayer, g_iBefo, np, g_dEPS);
            }
            else
                vecDrF = vec.chkInArea(Gp, Csd, CLayer, sp, ep, g_iBefo);

            leng1 = vecDrF.Count;
            if (leng1 > 0)
            {
                if (cf == EDIT_DELET)
                {
                    vecFigElm.UndoDelCmd(vecDrF);
                }
            }
        }

        /// <summary>
        /// Tests each figure one at a time by its index and redraws every figure. Hits and misses
        /// are drawn with different modes, and the hit mode also depends on whether cf is positive.
        /// With cf 1, 3 or 4 each hit is passed to UndoDelCmd inside the loop, as soon as it is
        /// found. After the loop, cf selects info output, taper, or copy and move, as in figEdit1.
        /// A cf of 0 or less only redraws and changes no list.
        /// </summary>
        public void figEdit0(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                             ClsXYZ sp, ClsXYZ ep, ClsXYZ mv, int Cnt, double ang, int cf)
        {
            int i = 0;
            int j = 0;
            int g_iErace = 127;
            int g_iThick = 6;

            // This local list hides the vecDrF field, so this method never changes the field.
            ClsFigList vecDrF = new ClsFigList();
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);

            int n = 0;
            if (sp.Distance3D(ep) < ClsCrossPoints.EPSS) n = 1;

            ClsFigList vec = vecFigElm.GetFigDataList();
            int leng1 = vec.Count;

            // Walks from the last index to the first. The index i is what search and chkInArea
            // test, so the figure fetched into ob is the one being tested.
            for (i = leng1 - 1; i >= 0; i--)
            {
                Object ob = new Object();
                ob = vec[i];

                int g_iBefo = g_iErace;
                if (cf == EDIT_TAPER)
                {
                    g_iBefo = g_iThick;
                }

                if (n == 1)
                {
                    // A return value above zero counts as a hit; zero or less counts as a miss.
                    j = vec.search(g_iBefo, i, np, g_dEPS);
                }
                else
                {
                    j = vec.chkInArea(i, sp, ep, g_iBefo);
                }
                if (j > 0)
                {
                    vecDrF.Add(ob);
                    if (cf > 0)
                    {
                        ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -2);
                        // 1, 3 and 4 are EDIT_DELET, EDIT_MOVE and EDIT_MOVER. They remove the
                        // original here, per figure, while the copies are added only after the
                        // loop.
                        if ((cf == 1) || (cf == 3) || (cf == 4))
                        {
                            vecFigElm.UndoDelCmd(ob);
                        }
                    }
                    else
                        ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -1);
                }
                else
                {
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, 0);
                }
            }

            if (cf > 0)
            {
                if (cf == EDIT_INFOM)
                {
                    String QQ = "Info.Tmp";
                    int RR = ClsValue.ElmInfoOut(QQ, vecDrF);
                    if (RR > 0) Process.Start("Notepad.exe", QQ);

                }
                else if (cf == EDIT_TAPER)
                {
                    leng1 = vecDrF.Count;
                    for (i = leng1 - 1; i >= 0; i--)
                    {
                        Object ob = vecDrF[i];
                        SetTaperAng(ob, ang);
                    }
                }
                else
                {
                    ClsFigList vecCopy = new ClsFigList();
                    leng1 = vecDrF.Count;
                    for (i = leng1 - 1; i >= 0; i--)
                    {
                        ClsFigList vecSub = new ClsFigList();
                        Object ob = vecDrF[i];

                        // Literal codes: 3 is EDIT_MOVE and 4 is EDIT_MOVER, which copy with count
                        // 1; 2 is EDIT_COPY and 5 is EDIT_COPYR, which pass Cnt. For delete (1)
                        // none matches, so vecCopy stays empty and nothing is added.
                        if (cf == 3) vecSub = copy(ob, mv, 1);
                        if (cf == 2) vecSub = copy(ob, mv, Cnt);
                        if (cf == 4) vecSub = copyRoate(ob, mv, ang, 1);
                        if (cf == 5) vecSub = copyRoate(ob, mv, ang, Cnt);
                        vecCopy.AddList(vecSub);
                    }
                    if (vecCopy.Count > 0)
                    {
                        vecFigElm.Add(vecCopy);
                    }
                }
            }
        }

        /// <summary>
        /// Narrows the list first. A point pick keeps what SearchNearestFig returns, and an area
        /// pick keeps what chkInArea(sp, ep) returns. Each remaining figure is then tested again by
        /// its index, and hits are collected and redrawn. When cf is positive, every hit is passed
        /// to UndoDelCmd, then updated with SetElmData(ob, Csd) and added back. So the same objects
        /// leave vecFigElm and come back with the current settings applied.
        /// </summary>
        public void figEdit2(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                             ClsXYZ sp, ClsXYZ ep, int cf)
        {
            int g_iErace = 127;
            ClsFigList vecDrF = new ClsFigList();
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);

            int n = 0;
            double g_dEPS = getL(Csd);

            if (sp.Distance3D(ep) < ClsCrossPoints.EPSS) n = 1;

            ClsFigList vec = vecFigElm.GetFigDataList();
            if (n == 1)
            {
                vec = vec.SearchNearestFig(g_iErace, np, g_dEPS);
            }
            else
            {
                vec = vec.chkInArea(sp, ep);
            }

            int leng1 = vec.Count;

            for (int i = leng1 - 1; i >= 0; i--)
            {
                Object ob = new Object();
                ob = vec[i];
                int iss = 0;
                int g_iBefo = g_iErace;
                if (n == 1)
                {
                    // The index i refers to the narrowed list vec, not to vecFigElm, so the second
                    // test runs against the reduced set.
                    iss = vec.search(g_iBefo, i, np, g_dEPS);
                }
                else
                {
                    iss = vec.chkInArea(i, sp, ep, g_iBefo);
                }
                if (iss > 0)
                {
                    vecDrF.Add(ob);
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -1);
                }
            }
            if (cf > 0)
            {
                foreach (Object ob in vecDrF)
                {
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -2);
                    vecFigElm.UndoDelCmd(ob);
                }
                // All hits are removed first and re-added afterwards, in reverse order of vecDrF.
                // vecDrF is then cleared, although it is local and gone when the method returns.
                leng1 = vecDrF.Count;
                for (int i = leng1 - 1; i >= 0; i--)
                {
                    Object ob = vecDrF[i];
                    SetElmData(ob, Csd);
                    vecFigElm.Add(ob);
                }
                vecDrF.Clear();
            }
        }


        /// <summary>
        /// Does the same as figEdit2, but skips the narrowing step: every figure in the full list
        /// is tested by its index. A point pick can therefore hit several figures, not only those
        /// SearchNearestFig would keep.
        /// </summary>
        public void figEdit20(Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                             ClsXYZ sp, ClsXYZ ep, int cf)
        {
            int g_iErace = 127;
            ClsFigList vecDrF = new ClsFigList();
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);

            int n = 0;
            double g_dEPS = getL(Csd);

            if (sp.Distance3D(ep) < ClsCrossPoints.EPSS) n = 1;

            ClsFigList vec = vecFigElm.GetFigDataList();

            int leng1 = vec.Count;

            for (int i = leng1 - 1; i >= 0; i--)
            {
                Object ob = new Object();
                ob = vec[i];
                int iss = 0;
                int g_iBefo = g_iErace;
                if (n == 1)
                {
                    iss = vec.search(g_iBefo, i, np, g_dEPS);
                }
                else
                {
                    iss = vec.chkInArea(i, sp, ep, g_iBefo);
                }
                if (iss > 0)
                {
                    vecDrF.Add(ob);
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -1);
                }
            }
            if (cf > 0)
            {
                foreach (Object ob in vecDrF)
                {
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -2);
                    vecFigElm.UndoDelCmd(ob);
                }
                leng1 = vecDrF.Count;
                for (int i = leng1 - 1; i >= 0; i--)
                {
                    Object ob = vecDrF[i];
                    SetElmData(ob, Csd);
                    vecFigElm.Add(ob);
                }
                vecDrF.Clear();
            }
        }

        /// <summary>
        /// Point-picks among the figures from getSrchFigLC, using the search value 6. Only when cf
        /// is 1 does it take the first hit, ask GetSrchEdgeFig for points along it from sp with
        /// spacing argument div, write them to strFlnm, and open that file in Notepad. Later hits
        /// are ignored.
        /// </summary>
        public void figDevMakePoint(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, String strFlnm,
                double div, ClsXYZ sp, int cf)
        {
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);

            ClsFigList vec = vecFigElm.getSrchFigLC();
            int leng1 = vec.Count;

            int thick = 6;
            int g_iBefo = thick;

            vecDrF = vec.Search1(Gp, Csd, CLayer, g_iBefo, np, g_dEPS);
            leng1 = vecDrF.Count;
            if (leng1 > 0)
            {
                if (cf == 1)
                {
                    ClsXYZList PList = vec.GetSrchEdgeFig(vecDrF[0], sp, div);
                    ArrayList vv = PList.GetDataList();
                    ClsSystem.PutStringData(strFlnm, vv);
                    Process.Start("Notepad.exe", strFlnm);
                }
            }
        }
        /// <summary>
        /// Gathers edge points for a development over several calls. Each call point-picks a figure
        /// and, for a non-zero cf, takes the points of the first hit. With cf 1 they are raised by
        /// zh and appended to pUList; with any other non-zero cf they are appended to pDList. The
        /// new points are written to strFlnm each time. cf 2 also appends to pDList and then builds
        /// the development from everything gathered so far. Example: call with cf 1 on the upper
        /// edge, then with cf 2 on the lower edge.
        /// </summary>
        public void figDevelop01(int Sw, Graphics Gp, ClsSetData Csd, ClsLayer CLayer, String strFlnm,
                double div, double zh, ClsXYZ sp, int cf)
        {
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);

            ClsFigList vec = vecFigElm.getSrchFigLC();

            int thick = 6;
            int g_iBefo = thick;


            vecDrF = vec.Search1(Gp, Csd, CLayer, g_iBefo, np, g_dEPS);
            int leng1 = vecDrF.Count;
            if (leng1 > 0)
            {
                // Any non-zero cf, 2 included, gathers points. So the cf 2 call adds its points to
                // pDList before the development below uses them.
                if (cf != 0)
                {
                    ClsXYZList PList = vec.GetSrchEdgeFig(vecDrF[0], sp, div);
                    if (cf == 1)
                    {
                        // (0, 0, zh) is passed to Plus, which gives a new list that replaces
                        // PList; the points written to the file are therefore the raised ones.
                        // Example: zh = 50 turns a picked point (10, 0, 0) into (10, 0, 50).
                        ClsXYZ z = new ClsXYZ(0.0, 0.0, zh);
                        PList = PList.Plus(z);
                        pUList.AddList(PList);

                    }
                    else
                        pDList.AddList(PList);


                    ArrayList vv = PList.GetDataList();
                    ClsSystem.PutStringData(strFlnm, vv);
                }
                if (cf == 2)
                {
                    // Keep this call order. Upper and lower lists are set first, then
                    // GetWeightCenter, Move, SetMinimumPoint, MakeMatrix and Search, and only then
                    // MakeDevelop. figDevelop02 uses the same order.
                    ClsDevelop D = new ClsDevelop();
                    D.SetUpper(pUList);
                    D.SetLower(pDList);
                    D.GetWeightCenter();
                    D.Move();
                    D.SetMinimumPoint();
                    D.MakeMatrix();
                    String QQ = D.Search();
                    ClsFigList TT = D.MakeDevelop(Sw);
                    // The first two elements of the result from MakeDevelop are added to
                    // vecFigElm; the code expects it to hold at least two.
                    vecFigElm.Add(TT[0]);
                    vecFigElm.Add(TT[1]);
                }
            }
        }
        /// <summary>
        /// Reads the upper and lower point lists from strFlnmA and strFlnmB, replacing any points
        /// gathered by figDevelop01, and runs the same ClsDevelop sequence. It writes the matrix to
        /// Mat.Data. When Check returns non-zero, it builds a check report in Check.DAT and opens
        /// it in Notepad. The development figures are added to vecFigElm whether or not the check
        /// found anything.
        /// </summary>
        public void figDevelop02(int Sw, Graphics Gp, ClsSetData Csd, ClsLayer CLayer,
                                    String strFlnmA, String strFlnmB)
        {
            ArrayList WW = ClsSystem.GetStringData(strFlnmA);
            pUList.Set(WW);
            WW = ClsSystem.GetStringData(strFlnmB);
            pDList.Set(WW);

            ClsDevelop D = new ClsDevelop();
            D.SetUpper(pUList);
            D.SetLower(pDList);
            // The point counts give the last indices passed to the estimation calls. Example: 10
            // upper and 8 lower points give m - 1 = 9 and n - 1 = 7.
            int m = pUList.Count;
            int n = pDList.Count;
            D.GetWeightCenter();
            D.Move();
            D.SetMinimumPoint();
            D.MakeMatrix();
            String QQ = D.Search();
            D.PrintOutPlenMat("Mat.Data");
            int kk = D.Check();
            if (kk != 0)
            {
                // WW, which held the lower file's lines, is reused from here on as the list of
                // report lines.
                WW.Clear();
                WW.Add(QQ);
                QQ = D.GetLmax();
                ClsDpEstimation D2 = new ClsDpEstimation();
                D2.Set(QQ);

                QQ = D2.GetCheckSatus(m - 1, n - 1, D.pLenMat);
                WW.Add(QQ);
                QQ = D2.GetCheckPlate(m - 1, n - 1);
                WW.Add(QQ);

                // A positive result means the checks are run a second time: D.ChgLmat1 is applied
                // with D2.pChk, then GetLmax and both checks run again. The second set of lines
                // comes after an empty line in the report.
                kk = D2.CheckPchg0();
                if (kk > 0)
                {
                    WW.Add("");
                    D.ChgLmat1(D2.pChk);
                    QQ = D.GetLmax();
                    WW.Add(QQ);
                    D2.Set(QQ);
                    QQ = D2.GetCheckSatus(m - 1, n - 1, D.pLenMat);
                    WW.Add(QQ);
                    QQ = D2.GetCheckPlate(m - 1, n - 1);
                    WW.Add(QQ);
                }

                ClsSystem.PutStringData("Check.DAT", WW);
                Process.Start("NotePad.EXE", "Check.DAT");
            }

            // Uses the matrix as left by ChgLmat1 when that step ran, and the first two elements
            // of the result become figures.
            ClsFigList vecDev = D.MakeDevelop(Sw);
            vecFigElm.Add(vecDev[0]);
            vecFigElm.Add(vecDev[1]);
        }

        /// <summary>
        /// Tests each figure in vecFigElm itself, not a list from GetFigDataList, with the search
        /// value 32 at the point sp. Misses are redrawn; hits are redrawn only when cf is 0 or
        /// less. It returns the hits when cf is positive and null otherwise, so callers passing cf
        /// &lt;= 0 must expect null. No figure is changed or removed.
        /// </summary>
        public ClsFigList figEditDimension(Graphics Gp, ClsDimensionSet SDim, ClsSetData Csd, ClsLayer CLayer, ClsXYZ sp, int cf)
        {
            int i = 0;
            int j = 0;
            int g_iErace = 32;

            ClsFigList vecDrF = new ClsFigList();
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);

            int n = vecFigElm.Count;

            for (i = n - 1; i >= 0; i--)
            {
                Object ob = new Object();
                ob = vecFigElm[i];
                j = vecFigElm.search(g_iErace, i, np, g_dEPS);
                if (j > 0)
                {
                    vecDrF.Add(ob);
                    if (cf <= 0)
                        ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -1);
                }
                else
                {
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, 0);
                }
            }

            if (cf > 0)
            {
                return vecDrF;
            }

            return null;
        }

        /// <summary>
        /// Follows a chain of connected lines from the pick point. The lines come from
        /// GetSearchFig(2), and every element must be a ClsLine or the cast throws. When a line is
        /// hit, it moves into vecTri and leaves vec, the pick point jumps to that line's far end,
        /// and the tolerance narrows to EPSS. With cf positive and exactly three lines found, it
        /// adds the triangle's centre point as a ClsPoint and shows the areas in a message box.
        /// </summary>
        public void figGetTriAngle(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ sp, int cf)
        {
            int i = 0;
            int j = 0;
            int g_iFine = 2;
            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);
            i = 1;

            ClsFigList vec = vecFigElm.GetSearchFig(g_iFine);
            ClsFigList vecTri = new ClsFigList();

            int n = vec.Count;
            for (int k = n - 1; k >= 0; k--)
            {
                ClsLine vv = (ClsLine)vec[k];

                if (i == 1)
                {
                    j = vv.search(np, g_dEPS);
                }

                if (j > 0)
                {
                    vecTri.Add(vv);
                    vec.Remove(vv);
                    // The loop's k-- then makes k equal vec.Count - 1, so after each hit the scan
                    // starts again from the end of the shortened list. A line earlier in the list
                    // can therefore still join the chain.
                    k = vec.Count;
                    // Example: a click near line A's Ep is within EPSS of Ep but far from Sp, so
                    // the next search point is A.Sp. A click near Sp makes Ep the next point. The
                    // tighter EPSS tolerance then accepts only lines that touch that end.
                    if (vv.Sp.Distance2D(np) > ClsCrossPoints.EPSS)
                    {
                        np.Set(vv.Sp);
                        g_dEPS = ClsCrossPoints.EPSS;
                    }
                    else
                    {
                        if (vv.Ep.Distance2D(np) > ClsCrossPoints.EPSS)
                        {
                            np.Set(vv.Ep);
                            g_dEPS = ClsCrossPoints.EPSS;
                        }
                    }
                }
            }

            // The chain is redrawn with one mode and the remaining lines with another, but only
            // when at least one line was found.
            if (vecTri.Count > 0)
            {
                vecTri.Draw(Gp, Csd, CLayer, -1);
                vec.Draw(Gp, Csd, CLayer, 0);
            }

            if (cf > 0)
            {
                n = vecTri.Count;
                if (n == 3)
                {
                    ClsXYZList pPoList = new ClsXYZList();
                    foreach (object o1 in vecTri)
                    {
                        ClsLine vv = (ClsLine)o1;
                        pPoList.Add(vv);
                    }
                    // The three lines are added to a point list and passed to Seiri. Only a result
                    // of exactly three points goes on; otherwise nothing is added and no message
                    // is shown.
                    pPoList = pPoList.Seiri();

                    if (pPoList.Count == 3)
                    {
                        ClsTriAngle TA01 = new ClsTriAngle();
                        TA01.Set((ClsXYZ)pPoList[0], (ClsXYZ)pPoList[1], (ClsXYZ)pPoList[2]);

                        ClsXYZ WR = TA01.GetWeightCenter();
                        ClsPoint oPoint = new ClsPoint();
                        oPoint.Set(WR);
                        vecFigElm.Add(oPoint);

                        // The three sub-triangles join WR to each side in turn: points 0 and 1,
                        // then 1 and 2, then 2 and 0.
                        ClsTriAngle TA02 = new ClsTriAngle();
                        TA02.Set(WR, (ClsXYZ)pPoList[0], (ClsXYZ)pPoList[1]);
                        ClsTriAngle TA03 = new ClsTriAngle();
                        TA03.Set(WR, (ClsXYZ)pPoList[1], (ClsXYZ)pPoList[2]);
                        ClsTriAngle TA04 = new ClsTriAngle();
                        TA04.Set(WR, (ClsXYZ)pPoList[2], (ClsXYZ)pPoList[0]);

                        double p1 = TA01.AreaS();
                        double p2 = TA02.AreaS();
                        double p3 = TA03.AreaS();
                        double p4 = TA04.AreaS();
                        // p1 becomes the whole area divided by the first sub-triangle's area and
                        // is shown last. Example: a whole area of 12 with a first sub-area of 4
                        // gives 3. A zero first sub-area gives a division by zero in doubles, not
                        // an exception.
                        p1 = p1 / p2;
                        String strTmp = " 全体面積 =" + TA01.AreaS() + "\n";
                        strTmp = strTmp + " 三角形1 =" + p2 + "\n";
                        strTmp = strTmp + " 三角形2 =" + p3 + "\n";
                        strTmp = strTmp + " 三角形3 =" + p4 + "\n";
                        strTmp = strTmp + WR.toString() + "\n";
                        strTmp = strTmp + p1.ToString();
                        MessageBox.Show(strTmp, "CHeck");
                    }
                }
                else
                    MessageBox.Show("三角形のデータを認識できません", "Check ");
            }
        }
        /// <summary>
        /// Builds hatch lines inside a boundary. With type 0 the boundary is the figures from
        /// vecFigElm inside the sp to ep rectangle, which are also redrawn as hits or misses. With
        /// any other type it is the lines of a ClsSquare set from sp and ep. Bit 1 of sw adds lines
        /// at angle th1, in radians, spaced pit1 apart; bit 2 does the same with th2 and pit2, and
        /// sw = 3 gives both. Pieces with a length above zero from getCrossPoint are added to
        /// vecFigElm in one call.
        /// </summary>
        public void figHatch(int type, Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ sp, ClsXYZ ep,
                            double th1, double pit1, double th2, double pit2, int sw)
        {
            int i = 0;
            int j = 0;
            int g_iErace = 6;

            ClsFigList vecNe = new ClsFigList();

            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);

            if (type == 0)
            {
                ClsFigList vec = vecFigElm.GetFigDataList();
                int n = vec.Count;

                for (i = n - 1; i >= 0; i--)
                {
                    Object ob = new Object();
                    ob = vec[i];
                    j = vec.chkInArea(i, sp, ep, g_iErace);
                    if (j > 0)
                    {
                        vecNe.Add(ob);
                        ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -1);
                    }
                    else
                    {
                        ClsFigA.Draw(0, ob, Gp, Csd, CLayer, 0);
                    }
                }
            }
            else
            {
                ClsSquare sq = new ClsSquare();
                sq.Init();
                sq.Set(sq.Em, sp, ep);
                vecNe = sq.GetLineList();
            }

            // An empty boundary, such as an area pick that found nothing, adds no hatch.
            if (vecNe.Count > 0)
            {
                ClsFigList vecNew = new ClsFigList();

                ClsMaxMin pMm = vecNe.GetMaxMin();
                ClsXYZ cCenter = new ClsXYZ();
                // The hatch is centred on the midpoint of the boundary's bounding-box corners.
                cCenter = pMm.Max.GetMiddlePoint(pMm.Min);
                // The box diagonal is used as the half-length of each trial line. Example: a box
                // from (0,0) to (30,40) gives len = 50, so each trial line runs 100 through its
                // centre and is longer than any chord of the box.
                double len = pMm.Max.Distance3D(pMm.Min);
                ClsLine vv = new ClsLine();
                ClsLine kk = new ClsLine();
                int pp = 0;
                if ((sw & 1) > 0)
                {
                    // Steps outward from the centre, one pitch per pass, perpendicular to th1.
                    // With pit1 = 5 the offsets are 0, 5, 10 and so on. The loop ends on the first
                    // line that getCrossPoint reports as not crossing the boundary (null), or after
                    // one pass when the pitch is zero, and a
                    // zero-length result is skipped but does not end the loop.
                    do
                    {
                        ClsXYZ Center1 = new ClsXYZ();
                        Center1 = cCenter.polarToRect(pit1 * pp, th1 + Math.PI / 2.0);
                        vv.Sp = Center1.polarToRect(len, th1);
                        vv.Ep = Center1.polarToRect(len, th1 + Math.PI);
                        kk = vecNe.getCrossPoint(vv);
                        if (kk != null)
                        {
                            if (kk.Length() > 0) vecNew.Add(kk);
                        }
                        ++pp;
                    } while (kk != null && pit1 != 0);
                    // The same stepping on the opposite side of the centre, so the hatch covers
                    // both halves of the boundary. A zero pitch has no other side: the one pass
                    // above already drew the centre line.
                    if (pit1 != 0)
                    {
                        pp = 1;
                        do
                        {
                            ClsXYZ Center1 = new ClsXYZ();
                            Center1 = cCenter.polarToRect(pit1 * pp, th1 - Math.PI / 2.0);
                            vv.Sp = Center1.polarToRect(len, th1);
                            vv.Ep = Center1.polarToRect(len, th1 + Math.PI);
                            kk = vecNe.getCrossPoint(vv);
                            if (kk != null)
                            {
                                if (kk.Length() > 0) vecNew.Add(kk);
                            }
                            ++pp;
                        } while (kk != null);
                    }
                }
                // Second family of lines, with the same two-sided stepping as the first but using
                // th2 and pit2. It runs whether or not bit 1 was set, so sw = 3 adds both
                // families.
                if ((sw & 2) > 0)
                {
                    pp = 0;
                    do
                    {
                        ClsXYZ Center1 = new ClsXYZ();
                        Center1 = cCenter.polarToRect(pit2 * pp, th2 + Math.PI / 2.0);
                        vv.Sp = Center1.polarToRect(len, th2);
                        vv.Ep = Center1.polarToRect(len, th2 + Math.PI);
                        kk = vecNe.getCrossPoint(vv);
                        if (kk != null)
                        {
                            if (kk.Length() > 0) vecNew.Add(kk);
                        }
                        ++pp;
                    } while (kk != null && pit2 != 0);
                    if (pit2 != 0)
                    {
                        pp = 1;
                        do
                        {
                            ClsXYZ Center1 = new ClsXYZ();
                            Center1 = cCenter.polarToRect(pit2 * pp, th2 - Math.PI / 2.0);
                            vv.Sp = Center1.polarToRect(len, th2);
                            vv.Ep = Center1.polarToRect(len, th2 + Math.PI);
                            kk = vecNe.getCrossPoint(vv);
                            if (kk != null)
                            {
                                if (kk.Length() > 0) vecNew.Add(kk);
                            }
                            ++pp;
                        } while (kk != null);
                    }
                }

                // All hatch lines from both families go into vecFigElm in one Add, and none is
                // added when every trial returned null or a zero length.
                if (vecNew.Count > 0)
                {
                    vecFigElm.Add(vecNew);
                }
            }
        }

        /// <summary>
        /// Picks the figures of vecFigElm inside the sp to ep rectangle, using the search value 6,
        /// and redraws hits and misses with different modes. The picked figures stay in the local
        /// vecNe; no list of this class is changed, so the effect is the redraw alone.
        /// </summary>
        public void figHatch(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, ClsXYZ sp, ClsXYZ ep)
        {
            int i = 0;
            int j = 0;
            int g_iErace = 6;

            ClsFigList vecNe = new ClsFigList();

            ClsXYZ np = new ClsXYZ();
            np.Set(sp);
            double g_dEPS = getL(Csd);

            int n = vecFigElm.Count;

            for (i = n - 1; i >= 0; i--)
            {
                Object ob = new Object();
                ob = vecFigElm[i];
                j = vecFigElm.chkInArea(i, sp, ep, g_iErace);
                if (j > 0)
                {
                    vecNe.Add(ob);
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, -1);
                }
                else
                {
                    ClsFigA.Draw(0, ob, Gp, Csd, CLayer, 0);
                }
            }
        }

    }
}
