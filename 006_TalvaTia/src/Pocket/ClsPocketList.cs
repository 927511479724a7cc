/*
 * Holds pockets, or nested lists of pockets, and applies group operations to them: drawing,
 * gathering NC data, writing a tool-path text file, building offset contours and building point
 * lists. MakePocList(Sw, ...) builds a list of sublists, one per Z point, each holding successive
 * offset contours. MakeTmpFiles2 and Draw read that nested shape, while MakeTmpFiles, GetNcList,
 * MakePointP, MakePointZ and SetZ expect plain ClsPocket items. The file writers emit an origin
 * line and ST10, a start line per pocket followed by that pocket's own lines, then ED10 and ED11,
 * and pass everything to ClsSystem.PutStringData.
 */
namespace TalvaTia.Pocket
{
    using TalvaTia.SET;
    using TalvaTia.Dim;
    using TalvaTia.SYS;
    using TalvaTia.Fig;
    using TalvaTia.Plotter;
    using System;
    using System.Collections;
    using System.Drawing;
    using System.Drawing.Drawing2D;
    using System.Runtime.CompilerServices;

    public class ClsPocketList : ArrayList
    {
        public void Init()
        {
            this.Clear();
        }

        /// <summary>
        /// Draws each pocket; a nested ClsPocketList is expanded one level only, so its items must
        /// be pockets. Matching is on the exact type name, so anything else is cast to ClsPocket.
        /// </summary>
        public void Draw(Graphics Gp, ClsSetData Csd, ClsLayer CLayer, int col, int width)
        {
            foreach (object obj in this)
            {
                string Tp = obj.GetType().ToString();
                if (Tp == "TalvaTia.Pocket.ClsPocketList")
                {
                    ClsPocketList subList = (ClsPocketList)obj;
                    foreach (ClsPocket pocket in subList)
                    {
                        pocket.Draw(Gp, Csd, CLayer, col, width);
                    }
                }
                else
                {
                    ClsPocket pocket = (ClsPocket)obj;
                    pocket.Draw(Gp, Csd, CLayer, col, width);
                }
            }
        }

        /// <summary>
        /// Appends dList's items to this list; each item must be a ClsPocket or the cast throws.
        /// </summary>
        public void AddList(ClsPocketList dList)
        {
            foreach (ClsPocket pocket in dList)
            {
                this.Add(pocket);
            }
        }

        /// <summary>
        /// Concatenates every pocket's NC list in list order, so the list must be flat.
        /// </summary>
        public ArrayList GetNcList()
        {
            ArrayList ncList = new ArrayList();
            foreach (ClsPocket pocket in this)
            {
                ncList.AddRange(pocket.GetNcList());
            }
            return ncList;
        }

        /// <summary>
        /// Writes a flat list of pockets to strFlnm and returns a one-item list holding that name.
        /// The first non-null pocket is entered with ST11 at its start point, later ones with a G01
        /// to their start, and each is followed by its own MakeTmpList lines. Null entries are
        /// skipped without counting, so ST11 goes to the first real pocket.
        /// </summary>
        public ArrayList MakeTmpFiles(string strFlnm, ClsXYZ op, ClsXYZ sp)
        {
            ArrayList list = new ArrayList();
            // Trailing fields: G01 lines end with two zero values, while the Org, ST and ED lines
            // end with an empty field and 0.
            string str = ",0.000000,0.000000";
            string str2 = ",,0";
            string str3 = "Org," + op.toString6() + str2;
            string str4 = "ST10," + sp.toString6() + str2;
            list.Add(str3);
            list.Add(str4);
            int num = 0;
            int count = this.Count;

            for (int j = 0; j < count; j++)
            {
                ClsPocket pocket = (ClsPocket)this[j];
                if (pocket != null)
                {
                    ClsXYZ start = pocket.GetStartPoint();
                    if (num == 0)
                    {
                        string str5 = "ST11," + start.toString6() + str2;
                        list.Add(str5);
                    }
                    else
                    {
                        string str6 = "G01," + start.toString6() + str;
                        list.Add(str6);
                    }

                    ArrayList list2 = pocket.MakeTmpList();
                    foreach (string str7 in list2)
                    {
                        list.Add(str7);
                    }
                    num++;
                }
            }
            // Both end markers are written at sp, the same point as ST10.
            string str8 = "ED10," + sp.toString6() + str2;
            list.Add(str8);
            string str9 = "ED11," + sp.toString6() + str2;
            list.Add(str9);
            ClsSystem.PutStringData(strFlnm, list);

            ArrayList list3 = new ArrayList();
            list3.Add(strFlnm);
            return list3;
        }

        /// <summary>
        /// Same file layout as MakeTmpFiles, but for a list of pocket sublists such as
        /// MakePocList(Sw, ...) builds. The counter resets for each sublist, so each sublist opens
        /// with its own ST11 and its later pockets follow with G01.
        /// </summary>
        public ArrayList MakeTmpFiles2(string strFlnm, ClsXYZ op, ClsXYZ sp)
        {
            ArrayList list = new ArrayList();
            string str = ",0.000000,0.000000";
            string str2 = ",,0";
            string str3 = "Org," + op.toString6() + str2;
            string str4 = "ST10," + sp.toString6() + str2;
            list.Add(str3);
            list.Add(str4);

            foreach (ClsPocketList list2 in this)
            {
                int num = 0;
                int count = list2.Count;
                for (int j = 0; j < count; j++)
                {
                    ClsPocket pocket = (ClsPocket)list2[j];
                    if (pocket != null)
                    {
                        ClsXYZ start = pocket.GetStartPoint();
                        if (num == 0)
                        {
                            string str5 = "ST11," + start.toString6() + str2;
                            list.Add(str5);
                        }
                        else
                        {
                            string str6 = "G01," + start.toString6() + str;
                            list.Add(str6);
                        }

                        ArrayList list3 = pocket.MakeTmpList();
                        foreach (string str7 in list3)
                        {
                            list.Add(str7);
                        }
                        num++;
                    }
                }

            }
            string str8 = "ED10," + sp.toString6() + str2;
            list.Add(str8);
            string str9 = "ED11," + sp.toString6() + str2;
            list.Add(str9);

            ClsSystem.PutStringData(strFlnm, list);

            ArrayList list4 = new ArrayList();
            list4.Add(strFlnm);
            return list4;
        }

        /// <summary>
        /// Produces up to nn successive offsets of cPoc at distance ll, each built from the
        /// previous one. The loop stops when CheckFigData on the new contour is negative, or when
        /// Chk between the two contours' AreaMaxMin returns a positive value. cPoc is overwritten
        /// with each accepted contour, so after the call it holds the last one. An nn of zero or
        /// less returns an empty list and leaves cPoc untouched.
        /// </summary>
        public ClsPocketList MakePocList(ClsPocket cPoc, double ll, int nn, int Offset)
        {
            ClsPocketList list = new ClsPocketList();

            ClsPocketList list11 = new ClsPocketList();

            for (int i = 0; i < nn; i++)
            {
                ClsPocket pocket0 = cPoc.GetMiddleDirectList(1, Offset, ll);
                pocket0 = pocket0.LinesCross2();
                list11.Add(pocket0);

                ClsPocket pocket = cPoc.GetOffset01(Offset, ll);
                ClsPocket pocket2 = pocket.RemoveOff();
                ClsPocket pocket3 = pocket2.GetLines();
                ClsPocket pocket4 = pocket3.ChkOnLines();
                pocket = pocket2.RemoveOff(pocket4);
                ClsPocket pocket6 = pocket2.GetOffsetFigCrossCalc3(1);

                int IsCross = pocket6.CheckFigData();
                if (IsCross < 0)
                {
                    break;
                }
                // AreaMaxMin is recomputed on both contours before Chk compares them, since cPoc
                // changes on every pass.
                cPoc.GetAreaMaxMin();
                pocket6.GetAreaMaxMin();
                IsCross = cPoc.AreaMaxMin.Chk(pocket6.AreaMaxMin);
                if (IsCross > 0)
                {
                    break;
                }
                list.Add(pocket6);
                // Replacing cPoc's contents makes the next pass offset from the contour just
                // accepted.
                cPoc.Init();
                cPoc.AddList(pocket6);
            }
            return list;
        }

        /// <summary>
        /// Makes a single offset by ll, on side 1 when Offset is 1 and side -1 otherwise. It
        /// returns the GetOffsetFigCrossCalcExceptStEd result directly, without the checks that
        /// MakePocList applies.
        /// </summary>
        public ClsPocket MakePocListDanmen(ClsPocket cPoc, double ll, int Offset)
        {
            int Side = 1;

            if (Offset != 1) Side = -1;
            ClsPocket pocket = cPoc.GetOffset01(Side, ll);

            ClsPocket pocket2 = pocket.RemoveOff();
            ClsPocket pocket6 = pocket2.GetOffsetFigCrossCalcExceptStEd();

            return pocket6;
        }

        /// <summary>
        /// For each point, offsets a copy of cPoc once by |x| - ll, then offsets that result up to
        /// nn times by ll. With x = 5 and ll = 1 the intermediate contour sits at 4 and the sublist
        /// holds contours at 5, 6 and so on. Sw equal to 1 reverses each sublist's order, and every
        /// contour in it gets the point's z. A point whose first offset yields nothing adds no
        /// sublist.
        /// </summary>
        public ClsPocketList MakePocList(int Sw, ClsPocket cPoc, ClsXYZList pList, double ll, int nn, int Offset)
        {
            ClsPocketList list = new ClsPocketList();

            foreach (ClsXYZ cPt1 in pList)
            {
                // Only the magnitude of x is used, so points on either side of zero give the same
                // offsets.
                double x = Math.Abs(cPt1.x);

                ClsPocketList list22 = new ClsPocketList();

                // MakePocList overwrites its source contour, so it is handed a copy and every
                // point's first offset starts from the original contour.
                ClsPocket cPoc1 = new ClsPocket();
                cPoc1.AddList(cPoc);
                list22 = list22.MakePocList(cPoc1, (x - ll), 1, Offset);

                if (list22.Count > 0)
                {
                    ClsPocket pocket1 = (ClsPocket)list22[0];
                    ClsPocketList list21 = new ClsPocketList();

                    list21 = list21.MakePocList(pocket1, ll, nn, Offset);

                    if (Sw == 1)
                    {
                        list21.Reverse();
                    }

                    list21.SetZ(cPt1.z);

                    list.Add(list21);
                }
            }
            return list;
        }

        /// <summary>
        /// Gathers each pocket's points for cTool.Pt, shifted by OffsetXZ with Tr and Rr negated,
        /// in pocket order; MakePointZ below does the same through each pocket's MakePointZ.
        /// </summary>
        public ClsXYZList MakePointP(ClsTool cTool)
        {
            ClsXYZList list = new ClsXYZList();

            foreach (ClsPocket cPoc in this)
            {
                ClsXYZList list2 = cPoc.MakePointP(cTool.Pt);
                ClsXYZList pList = list2.OffsetXZ(-cTool.Tr, -cTool.Rr);
                list.AddList(pList);
            }
            return list;
        }

        public ClsXYZList MakePointZ(ClsTool cTool)
        {
            ClsXYZList list = new ClsXYZList();
            foreach (ClsPocket cPoc in this)
            {
                ClsXYZList list2 = cPoc.MakePointZ(cTool.Pt);
                ClsXYZList pList = list2.OffsetXZ(-cTool.Tr, -cTool.Rr);
                list.AddList(pList);
            }
            return list;
        }

        /// <summary>
        /// Sets every pocket's Z; MakePocList(Sw, ...) uses it to tag each sublist with its point's
        /// z.
        /// </summary>
        public void SetZ(double zz)
        {
            foreach (ClsPocket cPoc in this)
            {
                cPoc.SetZ(zz);
            }
        }
    }
}
