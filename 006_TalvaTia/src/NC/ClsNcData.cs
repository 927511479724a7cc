/*
 * Turns a profile made of lines and arcs into text records for an NC cutting path, and keeps the
 * points and settings that define that path. The points are a start point Sp, a cut start Op with
 * a direction point Dp, and a second pair Op2/Dp2 for another layer. The path builders take the
 * figure nearest Op and then keep taking the figure whose end touches the current point.
 * strListNcOutTmp turns each figure into move records, and the first point of its last record
 * becomes the next current point. The file writers save these lists as numbered Tmp files; the
 * reverse and taper methods read those files back. NcDef.OffsetRvs is shared state: while it is 1,
 * NcTmpOutMes writes the opposite offset side, so NcTmpRptReturnOut and NcFinalCutOut set it and
 * clear it again.
 */
namespace TalvaTia.NC {
    using System;
    using System.Drawing;
    using System.IO;
    using System.Collections;
    using TalvaTia.SET;
    using TalvaTia.Fig;
    using TalvaTia.FigList;
    using TalvaTia.SYS;

    /// <summary>
    /// A drawable figure (a ClsFig) holding one NC path: the origin, the start point, the cut start
    /// with its direction point, a second pair for a taper layer, the NC settings in NcDef, and the
    /// start figure. It draws the path, hit-tests it, saves and loads it, and writes the cutting
    /// record lists and Tmp files.
    /// </summary>
    public  class ClsNcData : ClsFig {
        /// <summary>
        /// When false, Draw uses the background colour, so drawing the path again erases it from
        /// the screen.
        /// </summary>
        public bool DrawSw = true;
        public int GCode = -1;
        public ClsXYZ Org = new ClsXYZ();//原点
        public ClsXYZ Sp = new ClsXYZ(); //開始点
        public ClsXYZ Op = new ClsXYZ(); //加工線開始点
        public ClsXYZ Dp = new ClsXYZ(); //加工線終了点
        /// <summary>
        /// Op2/Dp2 are the second pair used for a taper path. Draw shows them only when
        /// NcDef.NcType is 21, and NcOut2DTaperF builds the upper-layer path from them.
        /// </summary>
        public ClsXYZ Op2 = new ClsXYZ();//加工線開始点
        public ClsXYZ Dp2 = new ClsXYZ();//加工線終了点
        /// <summary>
        /// Holds the offset side (1 right, 2 left, going by the comments in strListNcOutTmp),
        /// OvCut, Nokosi, Modori, the approach settings, and OffsetRvs, which NcTmpOutMes reads on
        /// every record.
        /// </summary>
        public ClsNcDef NcDef = new ClsNcDef();
        /// <summary>
        /// NcOp is compared, copied and transformed here, but no path method reads it, and it is
        /// not written by Save or toString.
        /// </summary>
        private ClsXYZ NcOp = new ClsXYZ();//NCオフセットの交点
        private ClsFigList vecNcF = new ClsFigList();
        private ClsFigList vecNcP = new ClsFigList();
        /// <summary>
        /// The figure (a ClsLine or ClsArc) where the cut starts. Init sets it to null, and null
        /// makes the path builders pick the figure nearest Op; a non-null value is used as given.
        /// </summary>
        public object StartObj = new object();

        public ClsNcData()
            : base() {

            // Init runs after the field initialisers, so a new object starts with StartObj null,
            // colour 20 and element type Fig_NCDT.
            Init();
        }

        /// <summary>
        /// True only when all seven points match under ClsXYZ.IsSame. NcDef, Em, StartObj, DrawSw
        /// and GCode are not compared, so two paths with different settings can still count as the
        /// same.
        /// </summary>
        public bool IsSame(ClsNcData obj) {

            bool boolRet = false;

            if (Org.IsSame(obj.Org)) {
                if (Sp.IsSame(obj.Sp)) {
                    if (Op.IsSame(obj.Op)) {
                        if (Dp.IsSame(obj.Dp)) {
                            if (Op2.IsSame(obj.Op2)) {
                                if (Dp2.IsSame(obj.Dp2)) {
                                    if (NcOp.IsSame(obj.NcOp)) {
                                        boolRet = true;
                                    }
                                }
                            }
                        }
                    }
                }
            }


            return boolRet;
        }

        public ClsNcData(ClsNcData obj)
            : base() {

            // Fields are assigned directly rather than through Set, so this object and obj hold
            // the same point and NcDef instances. NcFinalCutOut gives its copy a new NcDef before
            // changing Offset. DrawSw and GCode are not copied.
            this.Em = obj.Em;
            this.NcDef = obj.NcDef;

            this.Org = obj.Org;
            this.Sp = obj.Sp;
            this.Op = obj.Op;
            this.Dp = obj.Dp;
            this.Op2 = obj.Op2;
            this.Dp2 = obj.Dp2;
            this.NcOp = obj.NcOp;
            this.StartObj = obj.StartObj;

        }

        public void Set(ClsNcData obj) {

            // Same assignments as the copy constructor, so the same sharing of point and NcDef
            // instances applies here.
            this.Em = obj.Em;
            this.NcDef = obj.NcDef;

            this.Org = obj.Org;
            this.Sp = obj.Sp;
            this.Op = obj.Op;
            this.Dp = obj.Dp;
            this.Op2 = obj.Op2;
            this.Dp2 = obj.Dp2;
            this.NcOp = obj.NcOp;

            this.StartObj = obj.StartObj;

        }

        public void Set(ClsSetData obj) {

            // Copies only the drawing attributes (colour, layer, line type, width) from the
            // settings; the geometry and NcDef are left unchanged.
            this.Em.FigColor = obj.LineCol;
            this.Em.Layer = obj.Layer;

            this.Em.LineType = obj.LineType;
            this.Em.LineWidth = obj.LineWidth;
        }

        //ｵﾌｾｯﾄ前の始点を登録
        public void SetStartObj(object dat) {

            // The type is matched by its full name string, so only exact ClsLine or ClsArc objects
            // are stored, as copies made by Set. Any other type leaves StartObj unchanged.
            if (dat.GetType().ToString() == ClsFigType.strClsLine)//line
            {
                ClsLine lp = new ClsLine();
                lp.Set((ClsLine)dat);
                this.StartObj = lp;
            }
            else if (dat.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc ap = new ClsArc();
                ap.Set((ClsArc)dat);
                this.StartObj = ap;
            }

        }

        public void Init() {

            // Colour 20 is the same index that the three-argument Draw passes, so a reset path
            // draws in its default colour.
            Em.Init();
            Em.FigColor = 20;
            Em.FigType = ClsElmType.Fig_NCDT;

            Org.Init();
            Sp.Init();
            Op.Init();
            Dp.Init();
            Op2.Init();
            Dp2.Init();
            // NcOp is not reset here, so it keeps its value across Init.
            NcDef.Init();

            StartObj = null;
        }

        public string Save() {
            return toString();
        }

        public string toString() {

            // Field order: Em, OvCut, Org, Sp, Op, Dp, Op2, Dp2, then NcDef. Load(string) reads
            // points 0 to 5 and OvCut from this layout, so the order must stay in step with it.
            // NcOp is not written.
            string strbuf = this.Em.ToString() + ",";

            strbuf += this.NcDef.OvCut.ToString() + ",";
            strbuf += this.Org.toString() + ",";
            strbuf += this.Sp.toString() + ",";
            strbuf += this.Op.toString() + ",";
            strbuf += this.Dp.toString() + ",";
            strbuf += this.Op2.toString() + ",";
            strbuf += this.Dp2.toString() + ",";
            strbuf += this.NcDef.toString();

            return strbuf;

        }

        public void Save(BinaryWriter obj) {

            // Write order is Em, OvCut, six points, NcDef. Load(int, BinaryReader) reads in
            // exactly this order, so a change to one needs the same change in the other.
            this.Em.Save(obj);

            obj.Write(this.NcDef.OvCut);
            this.Org.Save(obj);
            this.Sp.Save(obj);
            this.Op.Save(obj);
            this.Dp.Save(obj);
            this.Op2.Save(obj);
            this.Dp2.Save(obj);
            this.NcDef.Save(obj);

        }

        public int Load(int sw, BinaryReader br) {

            try {

                // sw 0 skips the Em block, for a stream whose element data was read elsewhere or
                // is absent. Every other field is read in Save's order.
                if (sw > 0) this.Em.Load(br);
                this.NcDef.OvCut = br.ReadDouble();
                this.Org.Load(br);
                this.Sp.Load(br);
                this.Op.Load(br);
                this.Dp.Load(br);
                this.Op2.Load(br);
                this.Dp2.Load(br);
                this.NcDef.Load(br);
            }
            catch (EndOfStreamException e) {
                System.Windows.Forms.MessageBox.Show(e.Message, "Check");
                return -1;
            }
            catch (IOException e) {
                System.Windows.Forms.MessageBox.Show(e.Message, "Check");
                return -1;
            }

            return 0;
        }

        public void setPoint(ClsXYZ sp, ClsXYZ op, ClsXYZ dp) {

            // Set copies the values into the existing points, so the caller keeps its own sp, op
            // and dp objects.
            this.Sp.Set(sp);
            this.Op.Set(op);
            this.Dp.Set(dp);
        }

        public void setPointTp(ClsXYZ sp, ClsXYZ op, ClsXYZ dp) {

            // Sp is shared by both layers; only the second pair Op2/Dp2 is replaced, which
            // NcOut2DTaperF later reads for the upper layer.
            this.Sp.Set(sp);
            this.Op2.Set(op);
            this.Dp2.Set(dp);
        }

        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer, int col, int width) {

            // Nothing is drawn for a missing Graphics, a deleted element, or a layer that CLayer
            // hides.
            if (Gp == null) return;
            if (Em.ChkDel()) return;
            if (!CLayer.ChkLayer(this.Em.Layer)) return;

            ClsXYZ sp = new ClsXYZ();
            ClsXYZ op = new ClsXYZ();
            ClsXYZ dp = new ClsXYZ();
            ClsXYZ op2 = new ClsXYZ();
            ClsXYZ dp2 = new ClsXYZ();

            // Every point is converted to display coordinates with the view settings in cp before
            // drawing; col indexes ClsColor.DefColor.
            sp = Sp.PosToDisp(cp);
            op = Op.PosToDisp(cp);
            dp = Dp.PosToDisp(cp);
            op2 = Op2.PosToDisp(cp);
            dp2 = Dp2.PosToDisp(cp);

            Pen p1 = new Pen(ClsColor.DefColor[col], width);

            if (!DrawSw) {
                p1 = new Pen(ClsColor.DefColor[ClsColor.BackColor], width);
            }

            // The path is shown as two lines, Sp to Op and then Op to Dp.
            Gp.DrawLine(p1, (float)sp.x, (float)sp.y, (float)op.x, (float)op.y);
            Gp.DrawLine(p1, (float)op.x, (float)op.y, (float)dp.x, (float)dp.y);
            if (this.NcDef.NcType == 21) {
                // The second pair is drawn only for NcType 21, and only when Op2 and Dp2 are more
                // than EPSS apart in display coordinates. This keeps an unset pair, where both
                // points are equal, off the screen.
                if (op2.Distance2D(dp2) > ClsCrossPoints.EPSS) {
                    Gp.DrawLine(p1, (float)sp.x, (float)sp.y, (float)op2.x, (float)op2.y);
                    Gp.DrawLine(p1, (float)op2.x, (float)op2.y, (float)dp2.x, (float)dp2.y);
                }
            }

            p1.Dispose();
        }

        public void Draw(Graphics Gp, ClsSetData cp, ClsLayer CLayer) {

            if (Em.ChkDel()) return;
            if (!CLayer.ChkLayer(this.Em.Layer)) return;

            // Draws with colour index 20 and the element's own line width. The deleted and layer
            // checks are repeated in the called overload.
            Draw(Gp, cp, CLayer, 20, this.Em.LineWidth);

        }

        /// <summary>
        /// Hit test on the first leg only, Sp to Op, using ClsLine.chkOnline with tolerance rr.
        /// Returns its result, or 0 for a deleted element; the Op to Dp leg is not tested.
        /// </summary>
        public int search(ClsXYZ pp, double rr) {

            ClsLine ss = new ClsLine();
            int strRet = 0;
            if (!Em.ChkDel()) {
                ss.Sp.Set(Sp);
                ss.Ep.Set(Op);
                strRet = ss.chkOnline(pp, rr);
            }
            return strRet;
        }

        public int searchEdge(ClsXYZ pp, double eps) {

            // Tests the end points of the leg Sp–Op first, and the leg Op–Dp only when the first
            // test returns 0. A deleted element returns 0.
            ClsLine str1 = new ClsLine(Sp, Op);
            int strRet = 0;
            if (!Em.ChkDel()) {
                strRet = str1.searchEdge(pp, eps);
                if (strRet == 0) {
                    ClsLine str2 = new ClsLine(Op, Dp);
                    strRet = str2.searchEdge(pp, eps);
                }
            }
            return strRet;

        }

        // 矩形判定
        public int chkInArea(ClsXYZ sp, ClsXYZ ep) {

            // Returns 1 only when Sp, Op and Dp all lie in the rectangle given by sp and ep; one
            // point outside gives 0.
            int strRet = 0;
            if (!Em.ChkDel()) {
                if (Sp.chkInArea(sp, ep) > 0) {
                    if (Op.chkInArea(sp, ep) > 0) {
                        if (Dp.chkInArea(sp, ep) > 0) strRet = 1;
                    }
                }
            }
            return strRet;
        }

        public int chkInAreaEdge(ClsXYZ sp, ClsXYZ ep) {

            // Counts how many of Sp, Op and Dp lie in the rectangle, from 0 to 3. For example, Sp
            // and Op inside and Dp outside gives 2. A deleted element gives 0.
            int strRet = 0;
            if (!Em.ChkDel()) {
                if (Sp.chkInArea(sp, ep) > 0) strRet++;
                if (Op.chkInArea(sp, ep) > 0) strRet++;
                if (Dp.chkInArea(sp, ep) > 0) strRet++;
            }
            return strRet;
        }


        /// <summary>
        /// Builds the record list for a closed profile: Org, ST10 at Sp, the lead-in, the offset
        /// start figure, the chain of connected figures, the closing piece with over-cut, the
        /// lead-out, and ED11. It removes the figures it uses from VecTmp, and strListNcOutTmp
        /// removes the NC points it uses from VecNcp, so both lists are changed for the caller.
        /// </summary>
        public ArrayList NcTmpOut(ClsFigList VecTmp, ClsFigList VecNcp) {

            ArrayList strRetData = new ArrayList();
            ArrayList strListWk = new ArrayList();

            strRetData.Add(NcTmpOutMes("Org ", "", Org));
            strRetData.Add(NcTmpOutMes("ST10", "", Sp));

            int count = -1;

            ////////////////////距離で選択
            if (StartObj == null) {
                count = VecTmp.getNearFig(Op);
                if (count == -1) return strRetData;
                StartObj = VecTmp[count];
                VecTmp.RemoveAt(count);
            }
            else {
                VecTmp.Delete(StartObj);
            }

            // SwNcCircle picks which circle check replaces StartObj: 1 uses ChkCircle, any other
            // value uses ChkCircle2. Both are passed Op.
            if (this.NcDef.SwNcCircle == 1) {
                StartObj = VecTmp.ChkCircle(StartObj, Op);//円終わりチェック
            }
            else {
                StartObj = VecTmp.ChkCircle2(StartObj, Op);//円終わりチェック
            }

            // ApproachFig 0 means a direct lead-in: ST11 sits at Op. Any other value builds an
            // approach arc from Sp onto the first figure, using the offset side and ApproachR.
            if (this.NcDef.ApproachFig == 0) {
                strRetData.Add(NcTmpOutMes("ST11", "", Op));
            }
            else {
                ClsArc ap = new ClsArc();
                if (StartObj.GetType().ToString() == ClsFigType.strClsLine)//line
                {
                    // For a line, the approach arc is built on the segment Op to Dp, not on
                    // StartObj's own end points.
                    ClsLine lp = new ClsLine(Op, Dp);
                    ap = lp.GetStartArc(Sp, NcDef.Offset, NcDef.ApproachR);
                }
                else if (StartObj.GetType().ToString() == ClsFigType.strClsArc)//arc
                {
                    // For an arc, a copy is given Op and Dp as its ends. The order depends on
                    // which end searchEdge finds Dp at (1 or 2), so the copy runs the same way as
                    // the cut before GetStartArc uses it.
                    ClsArc ap2 = new ClsArc();
                    ap2.Set((ClsArc)StartObj);
                    int aw = ap2.searchEdge(this.Dp, ClsCrossPoints.EPSS);
                    if (aw == 1) {
                        ap2.Set(ap2.Cp, ap2.rr, Dp, Op);
                    }
                    else if (aw == 2) {
                        ap2.Set(ap2.Cp, ap2.rr, Op, Dp);
                    }
                    ap = ap2.GetStartArc(this.Sp, Op, NcDef.Offset, NcDef.ApproachR);

                }

                // searchEdge2 reports which end of the approach arc belongs to the Sp–Op side.
                // ST11 goes at the other end: Ep for result 1, Sp otherwise. The arc move is then
                // written from that point.
                int ai = ap.searchEdge2(Sp, Op);
                ClsXYZ aip = new ClsXYZ();
                if (ai == 1) {
                    aip = ap.Ep;
                }
                else {
                    aip = ap.Sp;
                }

                strRetData.Add(NcTmpOutMes("ST11", "", aip));

                string ase = NcTmpOutSub(ap, aip);
                strRetData.Add(ase);
                aip.Load(0, ase);

            }

            //始めのオフセット　　逆にして早く線が取れるように
            object obj = ClsFigA.GetStartObj(StartObj, Op, Dp, this.NcDef.Offset);

            // sp is the current end of the chain. It starts at Dp, where the first move is taken
            // to end, but becomes Op when the offset start figure is a full circle, because a full
            // circle comes back to its start.
            ClsXYZ sp = new ClsXYZ();
            sp.Set(Dp);

            int bChk = 0;

            if (StartObj.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc ap2 = (ClsArc)obj;
                if (ap2.IsCircle()) {
                    bChk = 1;
                    sp.Set(Op);
                }
            }

            // strListNcOutTmp splits the figure at any NC points lying on it and returns its
            // records. ListAdd appends them to the output.
            strListWk = this.strListNcOutTmp(obj, Op, VecNcp);
            ClsFigA.ListAdd(strRetData, strListWk);

            object obj2 = new object();

            count = 0;
            // Chain loop: take the figure whose end touches sp, remove it, write it from sp, then
            // read the first point of its last record as the new sp. It stops when no remaining
            // figure touches sp; figures not connected to the chain stay in VecTmp and are not
            // written.
            while (count != -1) {

                count = VecTmp.getSearchEdgeFig(sp);
                if (count != -1) {
                    obj2 = VecTmp[count];
                    VecTmp.RemoveAt(count);

                    ClsFig fp = new ClsFig();
                    strListWk = this.strListNcOutTmp(obj2, sp, VecNcp);
                    ClsFigA.ListAdd(strRetData, strListWk);
                    string st = (string)strListWk[strListWk.Count - 1];
                    sp.Load(0, st);
                }
            }

            ClsFig f1 = new ClsFig();

            // chkEdge tells whether the chain came back to an end of StartObj (1 or 2) or not (0).
            // With 0 the path is open: no closing piece and no ED10 is written, and the list ends
            // with ED11 only.
            int ii = ClsFigA.chkEdge(StartObj, sp);

            if (ii > 0) {
                // eop starts at Op, where cutting began. The closing piece runs from sp to eop,
                // and eop is moved on by OvCut so the cut overlaps its start.
                ClsXYZ eop = new ClsXYZ(Op);
                object obj3 = new object();

                if (StartObj.GetType().ToString() == ClsFigType.strClsLine)//line
                {
                    ClsLine lp = new ClsLine();
                    lp.Set((ClsLine)StartObj);
                    // ChkEdgePoint says which end of the start line the chain returned to. The
                    // other end is replaced by the over-cut point from GetOvCutPoint, and eop
                    // follows it.
                    int it = lp.ChkEdgePoint(sp);
                    if (it == 1) {
                        ClsXYZ ep1 = GetOvCutPoint(lp, lp.Ep, eop, NcDef.OvCut);
                        lp.Ep = ep1;
                        eop = ep1;
                    }
                    else if (it == 2) {
                        ClsXYZ ep1 = GetOvCutPoint(lp, lp.Sp, eop, NcDef.OvCut);
                        lp.Sp = ep1;
                        eop = ep1;
                    }
                    obj3 = lp;
                }
                else if (StartObj.GetType().ToString() == ClsFigType.strClsArc)//arc
                {
                    ClsArc ap = new ClsArc();
                    ap.Set((ClsArc)StartObj);
                    // A start arc whose ends meet (a full circle) is opened at eop and cut down to
                    // a half arc with GetHalfArc. One end is then set to eop and the other to the
                    // over-cut point, in the order chosen by ii.
                    if (ap.Sp.Distance2D(ap.Ep) < ClsCrossPoints.EPSS) {
                        ap.Sp.Set(eop);
                        ap.Ep.Set(eop);
                        ap = ap.GetHalfArc(eop);
                        if (ii == 1) {
                            ClsXYZ aip = GetOvCutPoint(ap, ap.Ep, eop, NcDef.OvCut);
                            ap.Sp = eop;
                            ap.Ep = aip;
                            eop = aip;
                        }
                        else if (ii == 2) {
                            ClsXYZ aip = GetOvCutPoint(ap, ap.Sp, eop, NcDef.OvCut);
                            ap.Ep = eop;
                            ap.Sp = aip;
                            eop = aip;
                        }
                    }
                    else {
                        // For an open start arc, only the end matching ii is moved to the over-cut
                        // point; the other end is kept.
                        if (ii == 1) {
                            ClsXYZ aip = GetOvCutPoint(ap, ap.Ep, eop, NcDef.OvCut);
                            ap.Ep = aip;
                            eop = aip;
                        }
                        else if (ii == 2) {
                            ClsXYZ aip = GetOvCutPoint(ap, ap.Sp, eop, NcDef.OvCut);
                            ap.Sp = aip;
                            eop = aip;
                        }
                    }
                    obj3 = ap;
                }

                // The offset form of the closing piece, running from sp to eop, on the same offset
                // side as the rest of the path.
                object obj4 = ClsFigA.GetEndObj(obj3, sp, eop, NcDef.Offset);

                // The closing records are skipped when the offset piece is an arc whose ends
                // coincide (ChkSpEp returns 1); a line always passes.
                if (ChkSpEp(obj4) == 0) {
                    strListWk = this.strListNcOutTmp(obj4, sp, VecNcp);
                    ClsFigA.ListAdd(strRetData, strListWk);
                }

                // Lead-out: ApproachFig 0 goes straight to ED10 at Sp; 1 writes an exit arc first;
                // any other value also goes straight to ED10. The tags written as "ED10 " and
                // "ED11 " carry a trailing space, which the StartsWith checks in the reading
                // methods still match.
                if (this.NcDef.ApproachFig == 0) {
                    strRetData.Add(NcTmpOutMes("ED10 ", "", Sp));
                }
                else if (this.NcDef.ApproachFig == 1) {
                    ClsArc ap = new ClsArc();
                    if (StartObj.GetType().ToString() == ClsFigType.strClsLine)//line
                    {
                        ClsLine lp = new ClsLine(Op, sp);
                        ap = lp.GetEndArc(Sp, NcDef.Offset, NcDef.ApproachR);
                    }
                    else if (StartObj.GetType().ToString() == ClsFigType.strClsArc)//arc
                    {
                        ClsArc ap2 = new ClsArc();
                        ap2.Set((ClsArc)StartObj);
                        // The start arc copy is given sp and Op as ends, ordered by which end
                        // searchEdge2 finds for Sp and sp. GetEndArc then runs it the same way as
                        // the final cut.
                        int aw = ap2.searchEdge2(Sp, sp);
                        if (aw == 1) {
                            ap2.Set(ap2.Cp, ap2.rr, sp, Op);
                        }
                        else if (aw == 2) {
                            ap2.Set(ap2.Cp, ap2.rr, Op, sp);
                        }
                        ap = ap2.GetEndArc(this.Sp, Op, NcDef.Offset, NcDef.ApproachR);
                    }

                    // The end choice is the opposite of the lead-in choice: result 1 picks Sp here
                    // but picked Ep for the approach arc. This is because the exit arc is written
                    // leaving the profile rather than entering it.
                    int ai = ap.searchEdge2(Sp, Op);
                    ClsXYZ aip = new ClsXYZ();
                    if (ai == 1) {
                        aip = ap.Sp;
                    }
                    else {
                        aip = ap.Ep;
                    }

                    string ase = NcTmpOutSub(ap, aip);

                    strRetData.Add(ase);
                    aip.Load(0, ase);

                    strRetData.Add(NcTmpOutMes("ED10 ", "", Sp));
                }
                else {
                    strRetData.Add(NcTmpOutMes("ED10 ", "", Sp));
                }

            }

            // ED11 at Sp ends the list on every path except the early return when no start figure
            // exists.
            strRetData.Add(NcTmpOutMes("ED11 ", "", Sp));
            return strRetData;
        }

        /// <summary>
        /// Builds records for a 3D chain in list order, without searching for connections or
        /// offsetting. The first figure must be a ClsLine, because it is cast directly; an empty
        /// list returns null. For example, Org (0,0,0) and a first line starting at (5,2,10) give
        /// ST10 at (0,0,10) and ST11 at (5,2,10).
        /// </summary>
        public ArrayList NcTmpOut3D(ClsFigList VecTmp) {

            // A new empty NC point list is passed to strListNcOutTmp, so no NCP or micro-joint
            // records appear in this output.
            ClsFigList VecNcp = new ClsFigList();
            ArrayList strRetData = new ArrayList();
            ArrayList strListWk = new ArrayList();

            ClsXYZ orgw = new ClsXYZ();
            ClsXYZ mp = new ClsXYZ();
            if (VecTmp.Count == 0) return null;

            ClsLine lp = (ClsLine)VecTmp[0];
            mp = lp.Sp;

            orgw.Set(this.Org);
            orgw.z = mp.z;

            strRetData.Add(NcTmpOutMes("Org ", "", Org));
            strRetData.Add(NcTmpOutMes("ST10", "", orgw));
            strRetData.Add(NcTmpOutMes("ST11", "", mp));

            ClsXYZ pp = new ClsXYZ();
            pp.Set(mp);

            foreach (object obj in VecTmp) {

                // Each figure is written from pp, and pp is then moved to the first point of that
                // figure's last record. This assumes each figure starts where the previous one
                // ended.
                strListWk = this.strListNcOutTmp(obj, pp, VecNcp);
                ClsFigA.ListAdd(strRetData, strListWk);
                string st = (string)strListWk[strListWk.Count - 1];
                pp.Load(0, st);

            }
            // The 3D path ends at Org rather than Sp, with both ED records.
            strRetData.Add(NcTmpOutMes("ED10 ", "", Org));
            strRetData.Add(NcTmpOutMes("ED11 ", "", Org));

            return strRetData;
        }

        /// <summary>
        /// Returns 1 only for an arc whose ends are closer than EPSS (a closed or zero-length arc);
        /// lines and other types give 0.
        /// </summary>
        private int ChkSpEp(object obj) {

            int li = 0;
            if (obj.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc ap2 = (ClsArc)obj;
                if (ap2.Sp.Distance2D(ap2.Ep) < ClsCrossPoints.EPSS) li = 1;
            }
            return li;
        }

        /// <summary>
        /// A variant of NcTmpOut with explicit points pS, pO and pD; NcOut2DTaperF calls it once
        /// per layer. It reads figures and NC points from VecFig through GetNcDataFigList and
        /// GetNcPointList and uses no StartObj. Differences from the other overload: the approach
        /// end is found with searchEdge at pO, the closing piece is cut at pO with no over-cut, and
        /// ED11 is placed at Org.
        /// </summary>
        public ArrayList NcTmpOut(ClsXYZ pS, ClsXYZ pO, ClsXYZ pD, ClsFigList VecFig) {

            ArrayList strRetData = new ArrayList();
            ArrayList strListWk = new ArrayList();

            ClsFigList VecTmp = new ClsFigList();
            ClsFigList VecNcp = new ClsFigList();

            VecTmp = VecFig.GetNcDataFigList();
            VecNcp = VecFig.GetNcPointList();

            strRetData.Add(NcTmpOutMes("Org ", "", Org));
            strRetData.Add(NcTmpOutMes("ST10", "", pS));

            // The figure nearest pO becomes the start figure. It stays in VecTmp until its records
            // are written and is removed just before the chain loop.
            int count = VecTmp.getNearFig(pO);

            object obj = new object();
            obj = VecTmp[count];

            if (this.NcDef.ApproachFig == 0) {
                strRetData.Add(NcTmpOutMes("ST11", "", pO));
            }
            else {
                ClsArc ap = new ClsArc();
                if (obj.GetType().ToString() == ClsFigType.strClsLine)//line
                {
                    ClsLine lp = new ClsLine(pO, pD);
                    ap = lp.GetStartArc(pS, NcDef.Offset, NcDef.ApproachR);
                }
                else if (obj.GetType().ToString() == ClsFigType.strClsArc)//arc
                {
                    ClsArc ap2 = new ClsArc();
                    ap2.Set((ClsArc)obj);
                    int aw = ap2.searchEdge(pD, ClsCrossPoints.EPSS);
                    if (aw == 1) {
                        ap2.Set(ap2.Cp, ap2.rr, pD, pO);
                    }
                    else if (aw == 2) {
                        ap2.Set(ap2.Cp, ap2.rr, pO, pD);
                    }
                    ap = ap2.GetStartArc(pS, pO, NcDef.Offset, NcDef.ApproachR);

                }
                // ST11 goes at the approach arc end not found at pO: Ep for result 1, Sp
                // otherwise.
                int ai = ap.searchEdge(pO, ClsCrossPoints.EPSS);
                ClsXYZ aip = new ClsXYZ();
                if (ai == 1) {
                    aip = ap.Ep;
                }
                else {
                    aip = ap.Sp;
                }

                strRetData.Add(NcTmpOutMes("ST11", "", aip));

                string ase = NcTmpOutSub(ap, aip);
                strRetData.Add(ase);

                aip.Load(0, ase);

            }

            //始めのオフセット　　逆にして早く線が取れるように
            object obj2;

            obj2 = ClsFigA.GetStartObj(obj, pO, pD, NcDef.Offset);

            strListWk = this.strListNcOutTmp(obj2, pO, VecNcp);
            ClsFigA.ListAdd(strRetData, strListWk);

            VecTmp.RemoveAt(count);

            ClsXYZ sp = new ClsXYZ();
            sp.Set(pD);

            object obj1 = new object();

            count = 0;
            // Same chain loop as NcTmpOut: connected figures are taken from sp, and the new sp is
            // read from each last record.
            while (count != -1) {

                count = VecTmp.getSearchEdgeFig(sp);
                if (count != -1) {
                    obj1 = VecTmp[count];
                    VecTmp.RemoveAt(count);

                    ClsFig fp = new ClsFig();
                    strListWk = this.strListNcOutTmp(obj1, sp, VecNcp);
                    ClsFigA.ListAdd(strRetData, strListWk);
                    string st = (string)strListWk[strListWk.Count - 1];
                    sp.Load(0, st);
                }
            }

            ClsFig f1 = new ClsFig();

            // Closing is done only when the chain returns to an end of the start figure; an open
            // chain ends with ED11 alone.
            int ii = ClsFigA.chkEdge(obj, sp);

            if (ii > 0) {

                //終りのオフセット      braep
                object obj3 = new object();
                // The start figure copy has the end reported by chkEdge replaced by pO, so the
                // closing piece ends exactly at the cut start, without over-cut.
                if (obj.GetType().ToString() == ClsFigType.strClsLine)//line
                {
                    ClsLine lp = new ClsLine();
                    lp.Set((ClsLine)obj);
                    if (ii == 1) lp.Ep = pO;
                    if (ii == 2) lp.Sp = pO;
                    obj3 = lp;
                }
                if (obj.GetType().ToString() == ClsFigType.strClsArc)//arc
                {
                    ClsArc ap = new ClsArc();
                    ap.Set((ClsArc)obj);
                    if (ii == 1) ap.Ep = pO;
                    if (ii == 2) ap.Sp = pO;
                    obj3 = ap;
                }

                object obj4 = new object();
                obj4 = ClsFigA.GetEndObj(obj3, sp, pO, NcDef.Offset);

                strListWk = this.strListNcOutTmp(obj4, sp, VecNcp);
                ClsFigA.ListAdd(strRetData, strListWk);

                // Any non-zero ApproachFig writes an exit arc here; in NcTmpOut only the value 1
                // does.
                if (this.NcDef.ApproachFig == 0) {
                    strRetData.Add(NcTmpOutMes("ED10 ", "", pS));
                }
                else {
                    ClsArc ap = new ClsArc();
                    if (obj.GetType().ToString() == ClsFigType.strClsLine)//line
                    {
                        ClsLine lp = new ClsLine(pO, sp);
                        ap = lp.GetEndArc(pS, NcDef.Offset, NcDef.ApproachR);
                    }
                    else if (obj.GetType().ToString() == ClsFigType.strClsArc)//arc
                    {
                        ClsArc ap2 = new ClsArc();
                        ap2.Set((ClsArc)obj);
                        int aw = ap2.searchEdge(sp, ClsCrossPoints.EPSS);
                        if (aw == 1) {
                            ap2.Set(ap2.Cp, ap2.rr, sp, pO);
                        }
                        else if (aw == 2) {
                            ap2.Set(ap2.Cp, ap2.rr, pO, sp);
                        }
                        ap = ap2.GetEndArc(pS, pO, NcDef.Offset, NcDef.ApproachR);

                    }
                    // searchEdge at pO picks the end; result 1 gives Sp, the opposite of the
                    // lead-in choice.
                    int ai = ap.searchEdge(pO, ClsCrossPoints.EPSS);
                    ClsXYZ aip = new ClsXYZ();
                    if (ai == 1) {
                        aip = ap.Sp;
                    }
                    else {
                        aip = ap.Ep;
                    }
                    string ase = NcTmpOutSub(ap, aip);
                    strRetData.Add(ase);

                    aip.Load(0, ase);

                    strRetData.Add(NcTmpOutMes("ED10 ", "", pS));
                }
            }

            // ED11 is placed at Org here, while NcTmpOut places it at Sp.
            strRetData.Add(NcTmpOutMes("ED11 ", "", Org));

            return strRetData;
        }

        /// <summary>
        /// Builds a pass that stops short of closing the profile. The last part of the start figure
        /// is shortened by Nokosi, and the end point is moved by Modori along the direction from Op
        /// to Sp. sw 1 sets Nokosi and Modori to 0 in the working copy cndWk; NcDef itself is
        /// unchanged. No Org record is written; the list starts at ST10.
        /// </summary>
        public ArrayList NcTmpRptOut(int sw, ClsFigList VecTmp, ClsFigList VecNcp) {

            ArrayList strRetData = new ArrayList();
            ArrayList strListWk = new ArrayList();
            ClsFig mp = new ClsFig();

            ClsNcDef cndWk = new ClsNcDef();
            cndWk.Set(NcDef);
            if (sw == 1) {
                cndWk.Nokosi = 0;
                cndWk.Modori = 0;
            }

            // The start figure is the one nearest Op; StartObj is not read here.
            int count = VecTmp.getNearFig(Op);

            object obj2 = new object();
            obj2 = VecTmp[count];

            strRetData.Add(NcTmpOutMes("ST10", "", Sp));
            strRetData.Add(NcTmpOutMes("ST11", "", Op));

            ///始めのオフセット　　逆にして早く線が取れるように
            object obj = new object();
            obj = ClsFigA.GetStartObj(obj2, Op, Dp, NcDef.Offset);


            // A full-circle start figure needs no chain: one shortened arc from Op is written,
            // then ED10 and ED11, and the method returns. VecTmp is left unchanged in that case.
            if (obj2.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc ap = new ClsArc();
                ap.Set((ClsArc)obj2);
                if (ap.IsCircle()) {
                    ap = ap.GetNokosiArc(Op, Dp, Sp, NcDef.Nokosi);
                    ClsXYZ ep = ap.GetOtherPoint(Op);
                    object arcObj = new object();
                    arcObj = ap;
                    strListWk = this.strListNcOutTmp(arcObj, Op, VecNcp);
                    ClsFigA.ListAdd(strRetData, strListWk);
                    // The test reads NcDef.Modori but the distance is cndWk.Modori. With sw 1 the
                    // distance is 0, so ep stays at the arc end instead of moving to Sp. For
                    // example, Sp (0,0), Op (10,0) and Modori 2: Sp minus Op normalised is (-1,0),
                    // times 2 gives (-2,0), so ep moves 2 units in -x.
                    if (NcDef.Modori > 0) {
                        ClsXYZ pp = new ClsXYZ();
                        pp.Set(Sp);
                        pp.minus(Op);
                        pp.normal();
                        pp.Multiple(cndWk.Modori);
                        ep.plus(pp);
                    }
                    else {
                        ep.Set(Sp);
                    }
                    strRetData.Add(NcTmpOutMes("ED10 ", "", ep));
                    strRetData.Add(NcTmpOutMes("ED11 ", "", Sp));
                    return strRetData;
                }
            }

            strListWk = this.strListNcOutTmp(obj, Op, VecNcp);
            ClsFigA.ListAdd(strRetData, strListWk);

            VecTmp.RemoveAt(count);


            // spf is the current chain end, starting at Dp as in NcTmpOut.
            ClsXYZ spf = new ClsXYZ();
            spf.Set(Dp);

            object obj1 = new object();

            count = 0;
            while (count != -1) {

                count = VecTmp.getSearchEdgeFig(spf);
                if (count != -1) {
                    obj1 = VecTmp[count];
                    VecTmp.RemoveAt(count);

                    strListWk = this.strListNcOutTmp(obj1, spf, VecNcp);
                    ClsFigA.ListAdd(strRetData, strListWk);
                    string st = (string)strListWk[strListWk.Count - 1];
                    spf.Load(0, st);
                }
            }

            ClsFig f1 = new ClsFig();

            int ii = ClsFigA.chkEdge(obj2, spf);//順番が逆転スル


            //終りのオフセット      braep
            ClsXYZ wp = new ClsXYZ();
            wp.Set(Op);

            if (ii > 0) {

                object obj3 = new object();
                if (obj2.GetType().ToString() == ClsFigType.strClsLine)//line
                {
                    ClsLine lp = new ClsLine();
                    lp.Set((ClsLine)obj2);

                    if (ii == 1) lp.Ep = Op;
                    if (ii == 2) lp.Sp = Op;

                    // The line is cut to the crossing point GetCrsOnLine gives for Op and Nokosi,
                    // and wp moves there. If no single crossing is found (cf not 1), the line
                    // keeps Op as its end and wp stays at Op.
                    ClsCrossPoints cp = lp.GetCrsOnLine(Op, cndWk.Nokosi);
                    if (cp.cf == 1) {
                        wp = cp.pa;
                        if (ii == 1) lp.Ep = cp.pa;
                        if (ii == 2) lp.Sp = cp.pa;
                    }

                    obj3 = lp;
                }

                if (obj2.GetType().ToString() == ClsFigType.strClsArc)//arc
                {
                    ClsArc ap = new ClsArc();
                    ap.Set((ClsArc)obj2);
                    // For an arc, GetNokosiArc shortens it. wp becomes the end of the shortened
                    // arc that is not spf, so the pass stops there.
                    ap = ap.GetNokosiArc(Op, Dp, Sp, cndWk.Nokosi);
                    wp = ap.GetOtherPoint(spf);
                    obj3 = ap;
                }

                object obj4 = new object();
                obj4 = ClsFigA.GetEndObj(obj3, spf, wp, NcDef.Offset);

                strListWk = this.strListNcOutTmp(obj4, spf, VecNcp);
                ClsFigA.ListAdd(strRetData, strListWk);
                // As in the circle case, the condition reads NcDef.Modori but the distance comes
                // from cndWk. Without Modori, wp jumps to Sp, so ED10 is placed at the start
                // point.
                if (NcDef.Modori > 0) {
                    ClsXYZ pp = new ClsXYZ();
                    pp.Set(Sp);
                    pp.minus(Op);
                    pp.normal();
                    pp.Multiple(cndWk.Modori);
                    wp.plus(pp);
                }
                else {
                    wp.Set(Sp);
                }
            }

            strRetData.Add(NcTmpOutMes("ED10 ", "", wp));
            strRetData.Add(NcTmpOutMes("ED11 ", "", Sp));

            return strRetData;
        }

        /// <summary>
        /// Reads a record file and writes it in reverse order, so the tool runs the same path
        /// backwards. OffsetRvs is 1 while it runs, so NcTmpOutMes writes the opposite offset side;
        /// it is cleared before the file is written. Always returns 0.
        /// </summary>
        public int NcTmpRptReturnOut(string InFileName, string OutFileName) {
            ArrayList iList = new ArrayList();
            iList = ClsSystem.GetStringData(InFileName);

            this.NcDef.OffsetRvs = 1;

            ArrayList tList = new ArrayList();
            tList = iList;

            ArrayList oList = new ArrayList();

            int iSize = tList.Count;
            // Record i is rewritten using the point of record i-1, which is where the reversed
            // move ends; for the first record, k is clamped to 0 and its own point is used.
            // Example: ST10 A, ST11 B, G01 C, ED10 D, ED11 E becomes ST10 D, ST11 C, G01 to B,
            // ED10 A, ED11 A.
            for (int i = iSize - 1; i >= 0; i--) {
                int k = i - 1;
                if (k < 0) k = 0;
                string sStri = (string)tList[i];
                string sStrk = (string)tList[k];
                string sStro = "";
                ClsXYZ pp = new ClsXYZ();
                pp.Load(0, sStrk);

                sStro = NcReturnConvert(sStri, pp);
                oList.Add(sStro);

                // When the previous record is an NC point marker, it is written unchanged right
                // after the converted move, and the extra i-- skips it, so the marker is not
                // converted as a move itself.
                if (sStrk.StartsWith("NCP2")) {//NCP戻し
                    oList.Add(sStrk);
                    i--;
                }
                else if (sStrk.StartsWith("NCP")) {//NCP戻し
                    oList.Add(sStrk);
                    i--;
                }
                else if (sStrk.StartsWith("NCTP")) {//NCP戻し
                    oList.Add(sStrk);
                    i--;
                }
            }

            this.NcDef.OffsetRvs = 0;
            ClsSystem.PutStringData(OutFileName, oList);
            return 0;
        }

        private ArrayList NcpConvert(ArrayList strList) {

            ArrayList retSList = new ArrayList();

            string s1;
            string s2 = "";
            int iLen = strList.Count;
            for (int i = 0; i < iLen - 1; i++) {
                s1 = (string)strList[i];
                s2 = (string)strList[i + 1];
                if (s2.StartsWith("NCP2")) {
                    retSList.Add(s2);
                    i++;
                }
                else if (s2.StartsWith("NCP")) {
                    retSList.Add(s2);
                    i++;
                }
                else if (s2.StartsWith("NCTP")) {
                    retSList.Add(s2);
                    i++;
                }
                retSList.Add(s1);
            }
            retSList.Add(s2);
            return retSList;
        }

        /// <summary>
        /// Builds "Mes,point,MesA,offset", with the offset side taken from NcDef. While OffsetRvs
        /// is above 0 the side is flipped: 1 becomes 2, and 2 becomes 3 and is then wrapped to 1. A
        /// side of 0 becomes 1 under the flip.
        /// </summary>
        public string NcTmpOutMes(string Mes, string MesA, ClsXYZ pp) {
            int wk = this.NcDef.Offset;
            if (this.NcDef.OffsetRvs > 0) {
                wk++;
                if (wk > 2) wk = 1;
            }
            string strRet = Mes + "," + pp.toString() + "," + MesA + "," + wk.ToString();
            return strRet;
        }

        /// <summary>
        /// Builds one move record from pp to the other end of a line or arc. For a line it is "G01,
        /// end, Ch, Th"; for an arc it is the end, centre, radius, Ch and Th, with numbers fixed to
        /// six decimals. Other object types give an empty string.
        /// </summary>
        public string NcTmpOutSub(object Obj, ClsXYZ pp) {
            ClsXYZ pp2 = new ClsXYZ();
            string st = "";

            if (Obj.GetType().ToString() == ClsFigType.strClsLine)//line
            {
                ClsLine lp = new ClsLine();
                lp = (ClsLine)Obj;
                // searchEdge at pp picks the destination: result 1 (pp at Sp) goes to Ep, and
                // result 2 goes to Sp.
                int io = lp.searchEdge(pp, ClsCrossPoints.EPSS);
                if (io == 1) pp2 = lp.Ep;
                if (io == 2) pp2 = lp.Sp;
                st = "G01, " + pp2.toString() + ",";
                st = st + lp.Ch.ToString("0.000000") + ",";
                st += lp.Th.ToString("0.000000");
            }

            if (Obj.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc ap = new ClsArc();
                ap = (ClsArc)Obj;
                int io = ap.searchEdge(pp, ClsCrossPoints.EPSS);
                // A full circle has both ends at pp, so its direction comes from whether this
                // object's Sp is inside it. Inside gives G02, or G03 when Offset is 1; outside
                // gives the reverse. This picks the turning direction that matches the offset
                // side.
                if (ap.IsCircle()) {
                    if (ap.InCircle(Sp) == 1) {
                        io = 2;
                        if (NcDef.Offset == 1) io = 1;
                    }
                    else {
                        io = 1;
                        if (NcDef.Offset == 1) io = 2;
                    }
                }
                // The code follows the destination: going to Ep is written as G03, and going to Sp
                // as G02.
                if (io == 1) { pp2 = ap.Ep; st = "G03, "; }
                if (io == 2) { pp2 = ap.Sp; st = "G02, "; }
                st = st + pp2.toString() + ",";
                st = st + ap.Cp.toString() + ",";
                st = st + ap.rr.ToString("0.000000") + ",";
                st = st + ap.Ch.ToString("0.000000") + ",";
                st += ap.Th.ToString("0.000000");

            }

            return st;
        }

        /// <summary>
        /// Unlike NcTmpOutSub, pp itself is the written end point. The arc code is chosen from
        /// chkEdge: 1 gives G02 and 2 gives G03, the reverse of NcTmpOutSub's mapping. Numbers use
        /// default ToString formatting.
        /// </summary>
        public string StrNcOutTmp2(object Obj, ClsXYZ pp) {

            int li = ClsFigA.chkEdge(Obj, pp);

            string strRet = "";

            if (Obj.GetType().ToString() == ClsFigType.strClsLine)//line
            {
                ClsLine lp = (ClsLine)Obj;

                strRet = "G01, " + pp.toString() + ",";
                strRet = strRet + lp.Ch.ToString() + "," + lp.Th.ToString();

            }

            if (Obj.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc at = new ClsArc();
                at = (ClsArc)Obj;

                if (li == 1) strRet = "G02, ";
                if (li == 2) strRet = "G03, ";


                strRet = strRet + pp.toString() + "," + at.Cp.toString() + "," + at.rr.ToString() + ",";
                strRet = strRet + at.Ch.ToString() + "," + at.Th.ToString();

            }


            return strRet;
        }
        /// <summary>
        /// Moves every ClsPoint in VecNcp that lies on the figure into a new list, removing it from
        /// VecNcp so no later figure can claim it. The loop runs backwards so RemoveAt does not
        /// shift entries still to be checked; the result comes out in reverse order and the caller
        /// sorts it.
        /// </summary>
        private ClsFigList GetNcPointOnLineList(object obj, ClsFigList VecNcp) {

            ClsFigList VecNcpWk = new ClsFigList();

            int iSize = VecNcp.Count;
            int i = 0;

            if (obj.GetType().ToString() == ClsFigType.strClsLine)//line
            {
                ClsLine lp = (ClsLine)obj;
                for (i = iSize - 1; i >= 0; i--) {
                    ClsPoint pp = (ClsPoint)VecNcp[i];
                    if (lp.chkOnline(pp.Sp) > 0) {
                        VecNcpWk.Add(pp);
                        VecNcp.RemoveAt(i);
                    }
                }
            }

            if (obj.GetType().ToString() == ClsFigType.strClsArc)//arc 
            {
                ClsPoint pp = new ClsPoint();
                ClsArc ap = (ClsArc)obj;
                for (i = iSize - 1; i >= 0; i--) {
                    pp = (ClsPoint)VecNcp[i];
                    if (ap.chkOnline(pp.Sp) > 0) {
                        VecNcpWk.Add(pp);
                        VecNcp.RemoveAt(i);
                    }
                }
            }
            return VecNcpWk;
        }

        /// <summary>
        /// Writes the records for one figure entered at pp: moves split at each NC point on the
        /// figure, with marker or micro-joint records between them. The closing move to the far end
        /// is always last, because callers read its first point to find where the chain continues.
        /// NC points on the figure are removed from vecNcp.
        /// </summary>
        public ArrayList strListNcOutTmp(object obj, ClsXYZ pp, ClsFigList vecNcp) {
            ClsFigList VecNcpWk = GetNcPointOnLineList(obj, vecNcp);
            ArrayList strList = new ArrayList();
            string strRet = "";

            int ii = ClsFigA.chkEdge(obj, pp);

            int iSize = VecNcpWk.Count;
            int i = 0;

            if (obj.GetType().ToString() == ClsFigType.strClsLine)//line
            {
                ClsLine lp = (ClsLine)obj;
                // The points are sorted by SortPoint from pp, so the moves are written in cutting
                // order.
                VecNcpWk = lp.SortPoint(pp, VecNcpWk);
                int io = lp.searchEdge(pp, ClsCrossPoints.EPSS);
                ClsXYZ p1 = new ClsXYZ();
                ClsXYZ p2 = new ClsXYZ();
                // p1 is the end at pp, where writing begins, and p2 is the far end. io 1 means pp
                // is at Sp.
                if (io == 1) {
                    p1 = lp.Sp;
                    p2 = lp.Ep;
                }
                else if (io == 2) {
                    p1 = lp.Ep;
                    p2 = lp.Sp;
                }
                ClsLine ll = new ClsLine();
                ll.Set(lp);
                iSize = VecNcpWk.Count;
                i = 0;
                for (i = 0; i < iSize; i++) {
                    ClsPoint pf = (ClsPoint)VecNcpWk[i];
                    // tp 1, 5 and 6 (NCP, NCP2 and NCTP) each write a move from p1 to the point,
                    // then the marker. A point exactly at p1 (distance 0) is skipped, and so is
                    // its marker.
                    if (pf.tp == 1) {
                        ll.Set(p1, pf.Sp);
                        if (p1.Distance2D(pf.Sp) > 0.0) {
                            strRet = NcTmpOutSub(ll, p1);
                            strList.Add(strRet);
                            strRet = NcTmpOutMes("NCP", pf.NcStr, pf.Sp);
                            strList.Add(strRet);
                            p1 = pf.Sp;
                        }
                    }
                    else if (pf.tp == 5) {
                        ll.Set(p1, pf.Sp);
                        if (p1.Distance2D(pf.Sp) > 0.0) {
                            strRet = NcTmpOutSub(ll, p1);
                            strList.Add(strRet);
                            strRet = NcTmpOutMes("NCP2", pf.NcStr, pf.Sp);
                            strList.Add(strRet);
                            p1 = pf.Sp;
                        }
                    }
                    else if (pf.tp == 6) {
                        ll.Set(p1, pf.Sp);
                        if (p1.Distance2D(pf.Sp) > 0.0) {
                            strRet = NcTmpOutSub(ll, p1);
                            strList.Add(strRet);
                            strRet = NcTmpOutMes("NCTP", pf.NcStr, pf.Sp);
                            strList.Add(strRet);
                            p1 = pf.Sp;
                        }
                    }
                    else if (pf.tp == 2) {
                        ll.Set(p1, pf.Sp);
                        ClsCrossPoints cp;
                        cp = ll.GetMicroJointPoint(pf.Sp, pf.Nokosi * 0.5);
                        ClsLine l1 = new ClsLine(p1, cp.pa);
                        double t1 = p1.aTan3(cp.pa);
                        if (NcDef.Offset == 1)//右ｵﾌｾｯﾄ
                        {
                            t1 = t1 + (Math.PI * 0.5);
                        }
                        else//左ｵﾌｾｯﾄ
                        {
                            t1 = t1 - (Math.PI * 0.5);
                        }
                        ClsCrossPoints c2 = new ClsCrossPoints();
                        c2.pa = cp.pa.polarToRect(pf.Modori, t1);
                        c2.pb = cp.pb.polarToRect(pf.Modori, t1);
                        strRet = NcTmpOutSub(l1, p1);
                        strList.Add(strRet);

                        strRet = NcTmpOutMes("ME10", "", c2.pa);
                        strList.Add(strRet);

                        // ME11 and MS10 are written only when pf.Nokosi is above 0. ME10 and MS11
                        // are always written, and cutting continues from cp.pb.
                        if (pf.Nokosi > 0) {
                            strRet = NcTmpOutMes("ME11", "", c2.pa);
                            strList.Add(strRet);

                            strRet = NcTmpOutMes("MS10", "", c2.pb);
                            strList.Add(strRet);
                        }

                        strRet = NcTmpOutMes("MS11", "", cp.pb);
                        strList.Add(strRet);
                        p1 = cp.pb;
                    }
                    else if (pf.tp == 3) {
                        ll.Set(p1, pf.Sp);
                        ClsCrossPoints cp;
                        cp = ll.GetMicroJointPoint(pf.Sp, pf.Nokosi * 0.5);
                        ClsLine l1 = new ClsLine(p1, cp.pa);
                        double t1 = p1.aTan3(cp.pa);
                        if (NcDef.Offset == 1)//右ｵﾌｾｯﾄ
                        {
                            t1 = t1 + (Math.PI * 0.5);
                        }
                        else//左ｵﾌｾｯﾄ
                        {
                            t1 = t1 - (Math.PI * 0.5);
                        }
                        ClsCrossPoints c2 = new ClsCrossPoints();
                        c2.pa = cp.pa.polarToRect(pf.Modori, t1);
                        c2.pb = cp.pb.polarToRect(pf.Modori, t1);
                        strRet = NcTmpOutSub(l1, p1);
                        strList.Add(strRet);

                        strRet = NcTmpOutMes("ME20", "", c2.pa);
                        strList.Add(strRet);

                        if (pf.Nokosi > 0) {
                            strRet = NcTmpOutMes("ME21", "", c2.pa);
                            strList.Add(strRet);

                            strRet = NcTmpOutMes("MS20", "", c2.pb);
                            strList.Add(strRet);
                        }

                        strRet = NcTmpOutMes("MS21", "", cp.pb);
                        strList.Add(strRet);
                        p1 = cp.pb;
                    }

                }
                // The last move goes from wherever the splits stopped to the far end p2. With no
                // NC points, this is the only record.
                ll.Set(p1, p2);
                strRet = NcTmpOutSub(ll, p1);
                strList.Add(strRet);

            }

            //-------------------------------------------------------------------------------------
            if (obj.GetType().ToString() == ClsFigType.strClsArc) //arc
            {
                ClsPoint pp2 = new ClsPoint();
                ClsArc ap = (ClsArc)obj;
                VecNcpWk = ap.SortPoint(pp, VecNcpWk);
                iSize = VecNcpWk.Count;
                int io = ap.searchEdge(pp, ClsCrossPoints.EPSS);
                // apwk is a working copy of the arc. Its ends are moved along the split points
                // while the original ap keeps the full ends, which the last move reuses.
                ClsArc apwk = new ClsArc(ap);
                // io 1, forward from Sp: for each point, apwk.Ep is set to the point, the part
                // from apwk.Sp is written, and apwk.Sp then advances to the point.
                if (io == 1) { //p1----------p2
                    i = 0;
                    for (i = 0; i < iSize; i++) {
                        pp2 = (ClsPoint)VecNcpWk[i];
                        if (pp2.tp == 1) {
                            if (apwk.Sp.Distance2D(pp2.Sp) > 0.0) {
                                apwk.Ep = pp2.Sp;
                                strRet = NcTmpOutSub(apwk, apwk.Sp);
                                strList.Add(strRet);
                                strRet = NcTmpOutMes("NCP", pp2.NcStr, pp2.Sp);
                                strList.Add(strRet);
                                apwk.Sp = pp2.Sp;
                            }
                        }
                        if (pp2.tp == 5) {
                            if (apwk.Sp.Distance2D(pp2.Sp) > 0.0) {
                                apwk.Ep = pp2.Sp;
                                strRet = NcTmpOutSub(apwk, apwk.Sp);
                                strList.Add(strRet);
                                strRet = NcTmpOutMes("NCP2", pp2.NcStr, pp2.Sp);
                                strList.Add(strRet);
                                apwk.Sp = pp2.Sp;
                            }
                        }
                        if (pp2.tp == 6) {
                            if (apwk.Sp.Distance2D(pp2.Sp) > 0.0) {
                                apwk.Ep = pp2.Sp;
                                strRet = NcTmpOutSub(apwk, apwk.Sp);
                                strList.Add(strRet);
                                strRet = NcTmpOutMes("NCTP", pp2.NcStr, pp2.Sp);
                                strList.Add(strRet);
                                apwk.Sp = pp2.Sp;
                            }
                        }
                        if (pp2.tp == 2) {
                            if (apwk.Sp.Distance2D(pp2.Sp) > 0.0) {
                                apwk.Ep = pp2.Sp;
                                ClsCrossPoints cp;
                                cp = apwk.GetMicroJointPoint(pp2.Sp, pp2.Nokosi * 0.5);
                                // On an arc the side direction is the angle from the centre to the
                                // point, turned by 180 degrees for Offset 1. The side points c2
                                // therefore lie on the centre line, at distance Modori beyond or
                                // before cp.pa and cp.pb.
                                double t1 = apwk.Cp.aTan3(pp2.Sp);
                                if (NcDef.Offset == 1)//右ｵﾌｾｯﾄ
                        {
                                    t1 = t1 + Math.PI;
                                }
                                ClsCrossPoints c2 = new ClsCrossPoints();
                                c2.pa = cp.pa.polarToRect(pp2.Modori, t1);
                                c2.pb = cp.pb.polarToRect(pp2.Modori, t1);
                                /////
                                apwk.Ep = cp.pa;
                                strRet = NcTmpOutSub(apwk, apwk.Sp);
                                strList.Add(strRet);

                                strRet = NcTmpOutMes("ME10", "", c2.pa);
                                strList.Add(strRet);

                                if (pp2.Nokosi > 0) {

                                    strRet = NcTmpOutMes("ME11", "", c2.pa);
                                    strList.Add(strRet);

                                    strRet = NcTmpOutMes("MS10", "", c2.pb);
                                    strList.Add(strRet);
                                }

                                strRet = NcTmpOutMes("MS11", "", cp.pb);
                                strList.Add(strRet);
                                apwk.Sp = cp.pb;
                            }
                        }
                        if (pp2.tp == 3) {
                            if (apwk.Sp.Distance2D(pp2.Sp) > 0.0) {
                                apwk.Ep = pp2.Sp;
                                ClsCrossPoints cp;
                                cp = apwk.GetMicroJointPoint(pp2.Sp, pp2.Nokosi * 0.5);
                                double t1 = apwk.Cp.aTan3(pp2.Sp);
                                if (NcDef.Offset == 1)//右ｵﾌｾｯﾄ
                        {
                                    t1 = t1 + Math.PI;
                                }
                                ClsCrossPoints c2 = new ClsCrossPoints();
                                c2.pa = cp.pa.polarToRect(pp2.Modori, t1);
                                c2.pb = cp.pb.polarToRect(pp2.Modori, t1);
                                /////
                                apwk.Ep = cp.pa;
                                strRet = NcTmpOutSub(apwk, apwk.Sp);
                                strList.Add(strRet);

                                strRet = NcTmpOutMes("ME20", "", c2.pa);
                                strList.Add(strRet);

                                if (pp2.Nokosi > 0) {

                                    strRet = NcTmpOutMes("ME21", "", c2.pa);
                                    strList.Add(strRet);

                                    strRet = NcTmpOutMes("MS20", "", c2.pb);
                                    strList.Add(strRet);
                                }

                                strRet = NcTmpOutMes("MS21", "", cp.pb);
                                strList.Add(strRet);
                                apwk.Sp = cp.pb;
                            }
                        }

                    }
                    // The final part runs from the last split point to the arc's own Ep.
                    apwk.Ep = ap.Ep;
                    strRet = NcTmpOutSub(apwk, apwk.Sp);
                    strList.Add(strRet);
                }
                else if (io == 2) {//p2----------p1
                    i = iSize - 1;
                    for (; i >= 0; i--) {
                        pp2 = (ClsPoint)VecNcpWk[i];
                        if (pp2.tp == 1) {
                            apwk.Sp = pp2.Sp;
                            if (apwk.Ep.Distance2D(pp2.Sp) > 0.0) {
                                strRet = NcTmpOutSub(apwk, apwk.Ep);
                                strList.Add(strRet);
                                strRet = NcTmpOutMes("NCP", pp2.NcStr, pp2.Sp);
                                strList.Add(strRet);
                                apwk.Ep = pp2.Sp;
                            }
                        }
                        if (pp2.tp == 5) {
                            apwk.Sp = pp2.Sp;
                            if (apwk.Ep.Distance2D(pp2.Sp) > 0.0) {
                                strRet = NcTmpOutSub(apwk, apwk.Ep);
                                strList.Add(strRet);
                                strRet = NcTmpOutMes("NCP2", pp2.NcStr, pp2.Sp);
                                strList.Add(strRet);
                                apwk.Ep = pp2.Sp;
                            }
                        }
                        if (pp2.tp == 6) {
                            apwk.Sp = pp2.Sp;
                            if (apwk.Ep.Distance2D(pp2.Sp) > 0.0) {
                                strRet = NcTmpOutSub(apwk, apwk.Ep);
                                strList.Add(strRet);
                                strRet = NcTmpOutMes("NCTP", pp2.NcStr, pp2.Sp);
                                strList.Add(strRet);
                                apwk.Ep = pp2.Sp;
                            }
                        }
                        if (pp2.tp == 2) {
                            if (apwk.Ep.Distance2D(pp2.Sp) > 0.0) {
                                apwk.Sp = pp2.Sp;
                                ClsCrossPoints cp;
                                cp = apwk.GetMicroJointPoint(pp2.Sp, pp2.Nokosi * 0.5);
                                double t1 = apwk.Cp.aTan3(pp2.Sp);
                                if (NcDef.Offset == 2)//左ｵﾌｾｯﾄ
                        {
                                    t1 = t1 + Math.PI;
                                }
                                ClsCrossPoints c2 = new ClsCrossPoints();
                                c2.pa = cp.pa.polarToRect(pp2.Modori, t1);
                                c2.pb = cp.pb.polarToRect(pp2.Modori, t1);
                                /////
                                apwk.Sp = cp.pa;
                                strRet = NcTmpOutSub(apwk, apwk.Ep);
                                strList.Add(strRet);

                                strRet = NcTmpOutMes("ME10", "", c2.pa);
                                strList.Add(strRet);

                                if (pp2.Nokosi > 0) {
                                    strRet = NcTmpOutMes("ME11", "", c2.pa);
                                    strList.Add(strRet);

                                    strRet = NcTmpOutMes("MS10", "", c2.pb);
                                    strList.Add(strRet);
                                }

                                strRet = NcTmpOutMes("MS11", "", cp.pb);
                                strList.Add(strRet);
                                apwk.Sp = cp.pb;
                            }
                        }
                        if (pp2.tp == 3) {
                            if (apwk.Ep.Distance2D(pp2.Sp) > 0.0) {
                                apwk.Sp = pp2.Sp;
                                ClsCrossPoints cp;
                                cp = apwk.GetMicroJointPoint(pp2.Sp, pp2.Nokosi * 0.5);
                                double t1 = apwk.Cp.aTan3(pp2.Sp);
                                if (NcDef.Offset == 2)//左ｵﾌｾｯﾄ
                        {
                                    t1 = t1 + Math.PI;
                                }
                                ClsCrossPoints c2 = new ClsCrossPoints();
                                c2.pa = cp.pa.polarToRect(pp2.Modori, t1);
                                c2.pb = cp.pb.polarToRect(pp2.Modori, t1);
                                /////
                                apwk.Sp = cp.pa;
                                strRet = NcTmpOutSub(apwk, apwk.Ep);
                                strList.Add(strRet);

                                strRet = NcTmpOutMes("ME20", "", c2.pa);
                                strList.Add(strRet);

                                if (pp2.Nokosi > 0) {
                                    strRet = NcTmpOutMes("ME21", "", c2.pa);
                                    strList.Add(strRet);

                                    strRet = NcTmpOutMes("MS20", "", c2.pb);
                                    strList.Add(strRet);
                                }

                                strRet = NcTmpOutMes("MS21", "", cp.pb);
                                strList.Add(strRet);
                                apwk.Sp = cp.pb;
                            }
                        }

                    }
                    // The final part of the backward pass runs to the arc's own Sp.
                    apwk.Sp = ap.Sp;
                    strRet = NcTmpOutSub(apwk, apwk.Ep);
                    strList.Add(strRet);
                }
            }

            return strList;
        }
        //ｵﾌｾｯﾄ分伸ばす時に交点が取れないとき最初が短くなるように、、始点側を伸ばす。・・・切削事の
        //終点が閉じてなければ始点側伸ばすこと切削
        public ClsXYZ GetOvCutPoint(object Obj, ClsXYZ pp/*始点側*/, ClsXYZ op, double ll) {

            ClsXYZ wip = new ClsXYZ();
            wip = op;
            double rr = Math.Abs(ll);

            int ii = ClsFigA.chkEdge(Obj, pp);

            if (Obj.GetType().ToString() == ClsFigType.strClsLine)//line
            {
                ClsLine lp = (ClsLine)Obj;
                ClsXYZ vp = op.GetVector(pp);
                wip.Set(op);
                wip = wip.Vector(vp, ll);
                return wip;
            }
            //切削オフセットオーバーカッテイングしない事
            if (Obj.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc ap = (ClsArc)Obj;
                int ia = ap.whichNearEdgeAng(pp); // 角度の一番近い点
                // When whichNearEdgeAng returns 0, the arc is first cut down to its half starting
                // at op, so the crossing is looked for on that half only.
                if (ia == 0) {
                    ap = ap.GetHalfArc(op);
                }
                ClsArc ap2 = new ClsArc();
                ap2.Set(op, rr);
                ClsCrossPoints cp = new ClsCrossPoints();
                cp = ap.crsrr(ap2);
                ii = 0;
                if (cp.cf > 0) {
                    if (cp.cf > 1) {
                        ;
                    }
                    else {
                        cp.pb = cp.pa;
                        wip = cp.pa;
                    }
                    if (cp.pa.Distance3D(cp.pb) > 0.0) {
                        double la = op.Distance2D(cp.pa) - rr;
                        double lb = op.Distance2D(cp.pb) - rr;
                        wip = cp.pb;
                        if (la < lb) wip = cp.pa;
                    }
                }

                return wip;
            }
            return wip;
        }

        /// <summary>
        /// Parses the comma text written by toString. The comma positions are found first; fewer
        /// than 26 fields only logs a message, and parsing continues anyway. The points are loaded
        /// by their index 0 to 5. OvCut is the text between comma positions 4 and 5, and NcDef
        /// reads its own part with GetData. Returns this so calls can be chained.
        /// </summary>
        public ClsNcData Load(string str) {

            ArrayList stList = new ArrayList();
            stList = ClsValue.GetCtComma(str);

            int iCnt = stList.Count;
            if (iCnt < 26) {
                ClsSystem.Out(" Data Error ClsNcData Data Count =" + iCnt);
            }

            int ii = str.Length - 1;

            this.Em.Load(str);

            this.Org.Load(0, str);
            this.Sp.Load(1, str);
            this.Op.Load(2, str);
            this.Dp.Load(3, str);
            this.Op2.Load(4, str);
            this.Dp2.Load(5, str);

            this.NcDef.OvCut = ClsValue.StrToDouble(str.Substring((int)stList[4] + 1, (int)stList[5] - (int)stList[4] - 1));
            NcDef.GetData(str);

            return this;
        }

        /// <summary>
        /// Rewrites one record for the reverse path. Start and end tags swap (ST10 and ED11, ST11
        /// and ED10, ME10 and MS11, ME11 and MS10, ME20 and MS21, ME21 and MS20) and keep field 4
        /// as the extra text. pn is the point of the record that came before. MS10 and MS20 keep
        /// their own point pp instead, since in reverse their side point belongs to the other end.
        /// Unknown tags give an empty string.
        /// </summary>
        public string NcReturnConvert(string str, ClsXYZ pn) {

            string strRet = "";
            string stw;
            ClsXYZ pp = new ClsXYZ();
            ClsXYZ sp = new ClsXYZ();
            double g;
            double x;
            double y;
            double rr;
            pp.Load(0, str);
            if (str.StartsWith("ED11"))//終点
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ST10", stw, pn);
            }
            if (str.StartsWith("ED10"))//NC終了
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ST11", stw, pn);
            }
            if (str.StartsWith("ST11"))//NC始点
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ED10", stw, pn);
            }
            if (str.StartsWith("ST10"))//始点
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ED11", stw, pn);
            }
            if (str.StartsWith("ME10"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("MS11", stw, pn);
            }
            if (str.StartsWith("ME11"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("MS10", stw, pn);
            }
            if (str.StartsWith("MS10"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ME11", stw, pp);
            }
            if (str.StartsWith("MS11"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ME10", stw, pn);
            }
            if (str.StartsWith("ME20"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("MS21", stw, pn);
            }
            if (str.StartsWith("ME21"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("MS20", stw, pn);
            }
            if (str.StartsWith("MS20"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ME21", stw, pp);
            }
            if (str.StartsWith("MS21"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = NcTmpOutMes("ME20", stw, pn);
            }
            // Marker records keep their text, with field 4 appended again; "NCP2" also matches the
            // NCP check, which builds the same string.
            if (str.StartsWith("NCP2"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = str + "," + stw;
            }
            if (str.StartsWith("NCP"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = str + "," + stw;
            }

            if (str.StartsWith("NCTP"))//初
            {
                stw = ClsValue.GetStrCommaPos(str, 4);
                strRet = str + "," + stw;
            }

            // A G01 record keeps fields 4 and 5 and takes pn as its new end point.
            if (str.StartsWith("G01"))//
            {
                x = ClsValue.GetDoubleCommaPos(str, 4);
                y = ClsValue.GetDoubleCommaPos(str, 5);
                stw = x.ToString() + "," + y.ToString();
                strRet = "G01, " + pn.toString() + "," + stw;
            }
            // Going backwards reverses the turning direction, so G02 becomes G03 and G03 becomes
            // G02. The centre (point index 1) and field 7 are kept, and pn is the new end point.
            if (str.StartsWith("G02"))//
            {
                sp.Load(1, str);

                string st = ClsValue.GetStrCommaPos(str, 7);
                g = ClsValue.StrToDouble(st);

                strRet = "G03, " + pn.toString() + "," + sp.toString() + "," + g.ToString();
            }
            if (str.StartsWith("G03"))//
            {
                sp.Load(1, str);

                string st = ClsValue.GetStrCommaPos(str, 7);
                g = ClsValue.StrToDouble(st);
                strRet = "G02, " + pn.toString() + "," + sp.toString() + "," + g.ToString();
            }
            return strRet;
        }


        /// <summary>
        /// Flips the offset side: 1 to 2, 2 to 1. A value of 0 becomes 1, and any value above 2
        /// also becomes 1 (for example 5 goes to 6 and wraps to 1).
        /// </summary>
        public int OffsetChg(int offset) {
            offset++;
            if (offset > 2) offset = 1;
            return offset;
        }

        /// <summary>
        /// Builds the short final cut over the part the repeat pass left uncut, starting at Op
        /// along the start figure for a length of Nokosi plus OvCut. OffsetRvs is 1 while the
        /// records are built, so every tag record carries the flipped side. The StartObj parameter
        /// hides the field of the same name.
        /// </summary>
        public ArrayList NcFinalCutOut(object StartObj, ClsFigList VecNcp) {

            ArrayList strRetData = new ArrayList();
            string strsp; ClsFig mp = new ClsFig();

            NcDef.OffsetRvs = 1;

            strsp = "ST10," + Sp.toString();
            strRetData.Add(NcTmpOutMes("ST10", "", Sp));
            strRetData.Add(NcTmpOutMes("ST11", "", Op));

            // For a line copy, the end chkEdge finds at Dp is moved to Op. When GetCrsOnLine finds
            // exactly one crossing at distance Nokosi plus OvCut, the other end is moved there and
            // spf follows it.
            int ii = ClsFigA.chkEdge(StartObj, Dp);

            ClsXYZ spf = new ClsXYZ(Op);

            object obj = new object();

            if (StartObj.GetType().ToString() == ClsFigType.strClsLine)//line
            {
                ClsLine lp = new ClsLine();
                lp.Set((ClsLine)StartObj);
                if (ii == 1) lp.Sp = Op;
                if (ii == 2) lp.Ep = Op;
                ClsCrossPoints cp = lp.GetCrsOnLine(Op, this.NcDef.Nokosi + this.NcDef.OvCut);
                if (cp.cf == 1) {
                    spf = cp.pa;

                    if (ii == 1) lp.Ep = cp.pa;
                    if (ii == 2) lp.Sp = cp.pa;
                }

                obj = lp;
            }

            if (StartObj.GetType().ToString() == ClsFigType.strClsArc)//arc
            {
                ClsArc ap = new ClsArc();
                ap.Set((ClsArc)StartObj);
                // For an arc, GetNokosiArcRet gives the piece of length Nokosi plus OvCut from Op,
                // and spf becomes its other end.
                ap = ap.GetNokosiArcRet(Op, Dp, Sp, NcDef.Nokosi + this.NcDef.OvCut);
                spf = ap.GetOtherPoint(Op);
                obj = ap;
            }

            object obj1 = new object();
            obj1 = obj;
            // A copy with its own NcDef and the flipped Offset writes the move, so NcTmpOutSub
            // chooses the full-circle direction for the opposite side. This NcDef keeps its
            // Offset.
            ClsNcData nd = new ClsNcData();
            nd.Set(this);
            nd.NcDef = new ClsNcDef();
            nd.NcDef.Set(NcDef);
            int io = NcDef.Offset;
            io++;
            if (io > 2) io = 1;
            nd.NcDef.Offset = io;

            string st = nd.NcTmpOutSub(obj1, Op);

            strRetData.Add(st);

            // The end point spf is moved by Modori along the unit direction from Op toward Sp, so
            // the tool leaves the cut toward the start point before ED10.
            ClsXYZ t0 = new ClsXYZ(Op);
            ClsXYZ t1 = new ClsXYZ();
            t1.Set(Sp);
            t1.minus(t0);
            t1.normal();
            t1.Multiple(NcDef.Modori);
            spf.plus(t1);

            strRetData.Add(NcTmpOutMes("ED10 ", "", spf));
            strRetData.Add(NcTmpOutMes("ED11 ", "", Sp));

            // OffsetRvs must be cleared here, or every later NcTmpOutMes call on this object would
            // keep writing the flipped side.
            NcDef.OffsetRvs = 0;
            return strRetData;
        }

        public ArrayList NcOut2DF(int FileNo, string strDir, ClsFigList vNcFig, ClsFigList vNcPnt) {


            ArrayList strList = new ArrayList();
            ArrayList strRetData = new ArrayList();

            // One file, named Tmp followed by FileNo (FileNo 3 gives Tmp3.Tmp), holds the full
            // NcTmpOut list. The returned list holds just that path.
            string flnm = "Tmp" + FileNo.ToString() + ".Tmp";
            string fileName = ClsSystem.MakeDirFlnm(strDir, flnm);
            strList.Add(fileName);

            strRetData = this.NcTmpOut(vNcFig, vNcPnt);

            ClsSystem.PutStringData(fileName, strRetData);

            return strList;
        }

        public ArrayList NcOut2DRpt1F(int FileNo, string strDir, ClsFigList vNcFig, ClsFigList vNcPnt) {

            ArrayList strList = new ArrayList();
            ArrayList strRetData = new ArrayList();

            // Three names in a row, FileNo to FileNo+2: the repeat pass, its reverse, and the
            // final cut.
            for (int i = FileNo; i < FileNo + 3; i++) {
                string flnm = "Tmp" + i.ToString() + ".Tmp";
                string fileName = ClsSystem.MakeDirFlnm(strDir, flnm);
                strList.Add(fileName);
            }
            // StartObj must be set before NcFinalCutOut, which reads it. The figure nearest Op is
            // taken here, before NcTmpRptOut removes figures from vNcFig.
            if (StartObj == null) {
                int count = vNcFig.getNearFig(Op);
                StartObj = vNcFig[count];
            }
            else {
                ;
            }

            strRetData = this.NcTmpRptOut(0, vNcFig, vNcPnt);
            ClsSystem.PutStringData((string)strList[0], strRetData);

            // The reversed file is made by reading back the first file, so the first write must
            // finish before this call.
            this.NcTmpRptReturnOut((string)strList[0], (string)strList[1]);

            // vNcPnt has already lost the NC points used by the repeat pass, so the final cut sees
            // only points that are left.
            strRetData = this.NcFinalCutOut(StartObj, vNcPnt);

            ClsSystem.PutStringData((string)strList[2], strRetData);

            return strList;
        }

        public ArrayList NcOut2DRpt2F(int FileNo, string strDir, ClsFigList vNcFig, ClsFigList vNcPnt) {

            ArrayList strList = new ArrayList();
            ArrayList strRetData = new ArrayList();

            // Two names: the repeat pass and the final cut, with no reversed pass between them.
            for (int i = FileNo; i < FileNo + 2; i++) {
                string flnm = "Tmp" + i.ToString() + ".Tmp";
                string fileName = ClsSystem.MakeDirFlnm(strDir, flnm);
                strList.Add(fileName);
            }
            if (StartObj == null) {
                int count = vNcFig.getNearFig(Op);
                StartObj = vNcFig[count];
            }
            else {
                ;
            }

            strRetData = this.NcTmpRptOut(0, vNcFig, vNcPnt);
            ClsSystem.PutStringData((string)strList[0], strRetData);

            strRetData = this.NcFinalCutOut(StartObj, vNcPnt);

            ClsSystem.PutStringData((string)strList[1], strRetData);

            return strList;
        }

        /// <summary>
        /// Builds a repeat pass with micro-joints and writes it to TmpMain.Tmp. DivideMicroJoint
        /// splits it at each MS20 into numbered files, and each micro-joint span found by RptJoint
        /// becomes one five-record cut through GetRptCut. Those cuts, plus the final cut when
        /// Nokosi is above 0, are joined into one list.
        /// </summary>
        public ArrayList NcOutCtRpt(int FileNo, string strDir, ClsFigList vNcFig, ClsFigList vNcPnt) {

            ArrayList strList = new ArrayList();
            ArrayList strRetData = new ArrayList();

            if (StartObj == null) {
                int count = vNcFig.getNearFig(Op);
                StartObj = vNcFig[count];
            }
            else {
                ;
            }

            strRetData = this.NcTmpRptOut(0, vNcFig, vNcPnt);
            string flnmm = "TmpMain.Tmp";
            string fileNamem = ClsSystem.MakeDirFlnm(strDir, flnmm);
            ClsSystem.PutStringData(fileNamem, strRetData);

            strList = this.DivideMicroJoint(FileNo, strDir, strRetData);

            ArrayList flnmList1 = this.RptJoint(0, strDir, strRetData);
            ArrayList flnmList = new ArrayList();
            int iSize = flnmList1.Count;
            foreach (object obj in flnmList1) {
                strRetData = this.GetRptCut((string)obj);
                foreach (string st in strRetData) {
                    flnmList.Add(st);
                }
            }

            if (this.NcDef.Nokosi > 0) {
                strRetData = this.NcFinalCutOut(StartObj, vNcPnt);
                foreach (string st in strRetData) {
                    flnmList.Add(st);
                }

                // The combined file takes the next free number after the split files; for example
                // FileNo 5 with three split files gives Tmp8.Tmp. Only in this case is its name
                // added to the returned list.
                FileNo = FileNo + strList.Count;

                flnmm = "Tmp" + FileNo.ToString() + ".Tmp";
                fileNamem = ClsSystem.MakeDirFlnm(strDir, flnmm);
                strList.Add(fileNamem);
            }

            // When Nokosi is 0, fileNamem still names TmpMain.Tmp, so the combined list is written
            // over the main pass file and no new name is returned.
            ClsSystem.PutStringData(fileNamem, flnmList);

            return strList;
        }

        public ArrayList NcOutCtRpt2nd(int FileNo, string strDir, ClsFigList vNcFig, ClsFigList vNcPnt) {

            ArrayList strList = new ArrayList();
            ArrayList strRetData = new ArrayList();

            if (StartObj == null) {
                int count = vNcFig.getNearFig(Op);
                StartObj = vNcFig[count];
            }
            else {
                ;
            }

            // The repeat pass here uses the point list after RemoveRetPoint. The result goes to
            // the fixed file TmpMain2.Tmp, and the returned list stays empty.
            ClsFigList vNcPntr = vNcPnt.RemoveRetPoint();

            strRetData = this.NcTmpRptOut(0, vNcFig, vNcPntr);
            string flnmm = "TmpMain2.Tmp";
            string fileNamem = ClsSystem.MakeDirFlnm(strDir, flnmm);
            ClsSystem.PutStringData(fileNamem, strRetData);

            return strList;
        }

        /// <summary>
        /// Writes two paths from the same Sp: the lower layer bLay with Op/Dp to the first file,
        /// and the upper layer aLay with Op2/Dp2 to the second. NcTaperData pairs the two record by
        /// record, so their record counts must match. If they differ, a message box is shown and
        /// null is returned, and both files remain written.
        /// </summary>
        public ArrayList NcOut2DTaperF(int FileNo, string strDir, ClsFigList vecFig, int bLay, int aLay) {

            ArrayList strList = new ArrayList();
            ArrayList strRetData = new ArrayList();



            for (int i = FileNo; i < FileNo + 2; i++) {
                string flnm = "Tmp" + i.ToString() + ".Tmp";
                string fileName = ClsSystem.MakeDirFlnm(strDir, flnm);
                strList.Add(fileName);
            }

            ClsFigList vecFigb = vecFig.GetSrchFigLayer(bLay);

            strRetData = this.NcTmpOut(this.Sp, this.Op, this.Dp, vecFigb);
            int cntb = strRetData.Count;
            ClsSystem.PutStringData((string)strList[0], strRetData);

            ClsFigList vecFiga = vecFig.GetSrchFigLayer(aLay);

            strRetData = this.NcTmpOut(this.Sp, this.Op2, this.Dp2, vecFiga);
            int cnta = strRetData.Count;
            ClsSystem.PutStringData((string)strList[1], strRetData);
            if (cntb != cnta) {
                string st = " 図形データの数が一致しません\n\n";
                st = st + "下=" + cntb + " 上=" + cnta + "\n";
                System.Windows.Forms.MessageBox.Show(st);
                return null;
            }
            else
                return strList;
        }

        /// <summary>
        /// Pairs two path files record by record into two aligned output files, for tapered
        /// cutting. strList[0] is read as data_a and strList[1] as data_b. Each index pairs st1
        /// from data_b with st2 from data_a, and tags are matched case-insensitively. Both lists
        /// get the same number of entries per step, so they stay one-to-one.
        /// </summary>
        public ArrayList NcTaperData(int FileNo, string strDir, ArrayList strList, double inTor, double otTor) {

            ArrayList strWk = new ArrayList();
            ArrayList flnmData = new ArrayList();
            ArrayList data_1 = new ArrayList();
            ArrayList data_2 = new ArrayList();
            ArrayList data_a = new ArrayList();
            ArrayList data_b = new ArrayList();
            int i;

            for (i = FileNo; i < FileNo + 2; i++) {
                string flnm = "Tmp" + i.ToString() + ".Tmp";
                string fileName = ClsSystem.MakeDirFlnm(strDir, flnm);
                flnmData.Add(fileName);
            }

            data_a = ClsSystem.GetStringData((string)strList[0]);
            data_b = ClsSystem.GetStringData((string)strList[1]);

            // The loop runs over data_b's count and reads data_a at the same index, so data_a
            // needs at least as many records.
            int eCnt = data_b.Count;

            i = data_a.Count;

            int divNo_1 = 0;
            int divNo_2 = 0;

            ClsXYZ pp_1 = new ClsXYZ();
            ClsXYZ pp_2 = new ClsXYZ();

            ArrayList retsData_1 = new ArrayList();
            ArrayList retsData_2 = new ArrayList();
            int iSize = 0;

            for (int ii = 0; ii < eCnt; ii++) {
                string st1 = (string)data_b[ii];
                string st2 = (string)data_a[ii];
                st1 = st1.ToUpper();
                st2 = st2.ToUpper();

                // Tag records must appear on both sides at the same index. ST and ED tags are
                // renamed to the 90 series; a pair that does not match stops the loop, and only
                // the records paired so far are written.
                if (st1.StartsWith("ORG")) {
                    if (st2.StartsWith("ORG")) {
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("ST10")) {
                    if (st2.StartsWith("ST10")) {
                        retsData_1.Add(st1.Replace("ST10", "ST90"));
                        retsData_2.Add(st2.Replace("ST10", "ST90"));
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("ST11")) {
                    if (st2.StartsWith("ST11")) {
                        retsData_1.Add(st1.Replace("ST11", "ST91"));
                        retsData_2.Add(st2.Replace("ST11", "ST91"));
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("ED10")) {
                    if (st2.StartsWith("ED10")) {
                        retsData_1.Add(st1.Replace("ED10", "ED90"));
                        retsData_2.Add(st2.Replace("ED10", "ED90"));
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("ED11")) {
                    if (st2.StartsWith("ED11")) {
                        retsData_1.Add(st1.Replace("ED11", "ED91"));
                        retsData_2.Add(st2.Replace("ED11", "ED91"));
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("NCP2")) {
                    // The marker records keep their tags (the results of Replace are not stored):
                    // NcMakeTaper's convertTp sends NCP, NCP2 and NCTP records to their template blocks.
                    st1.Replace("NCP2", "G01");
                    if (st2.StartsWith("NCP2")) {
                        st2.Replace("NCP2", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G01")) {
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G02")) {
                        // When the other side is an arc, it is split into GetDivNo(inTor, otTor)
                        // pieces, and the single record on this side is repeated once per piece so
                        // the lists stay aligned.
                        ClsArc arcWk = new ClsArc();
                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);
                        data_2 = arcWk.GetTaperDataG02(iSize);
                        iSize = data_2.Count;
                        for (int jj = 0; jj < iSize; jj++) {
                            retsData_1.Add(st1);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G03")) {
                        ClsArc arcWk = new ClsArc();
                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);
                        data_2 = arcWk.GetTaperDataG03(iSize);
                        iSize = data_2.Count;
                        for (int jj = 0; jj < iSize; jj++) {
                            retsData_1.Add(st1);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("NCP")) {

                    st1.Replace("NCP", "G01");
                    if (st2.StartsWith("NCP")) {
                        st2.Replace("NCP", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G01")) {
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G02")) {
                        ClsArc arcWk = new ClsArc();
                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);
                        data_2 = arcWk.GetTaperDataG02(iSize);
                        iSize = data_2.Count;
                        for (int jj = 0; jj < iSize; jj++) {
                            retsData_1.Add(st1);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G03")) {
                        ClsArc arcWk = new ClsArc();
                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);
                        data_2 = arcWk.GetTaperDataG03(iSize);
                        iSize = data_2.Count;
                        for (int jj = 0; jj < iSize; jj++) {
                            retsData_1.Add(st1);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("NCTP")) {
                    st1.Replace("NCTP", "G01");
                    if (st2.StartsWith("NCP2")) {
                        st2.Replace("NCP2", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("NCP")) {
                        st2.Replace("NCP", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("NCTP")) {
                        st2.Replace("NCTP", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G01")) {
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G02")) {
                        ClsArc arcWk = new ClsArc();
                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);
                        data_2 = arcWk.GetTaperDataG02(iSize);
                        iSize = data_2.Count;
                        for (int jj = 0; jj < iSize; jj++) {
                            retsData_1.Add(st1);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G03")) {
                        ClsArc arcWk = new ClsArc();
                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);
                        data_2 = arcWk.GetTaperDataG03(iSize);
                        iSize = data_2.Count;
                        for (int jj = 0; jj < iSize; jj++) {
                            retsData_1.Add(st1);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("G01")) {
                    ClsLine lineWk = new ClsLine();
                    // pp_1 and pp_2 hold the previous record's point on each side; GetTmpData uses
                    // them as the start of the move being split.
                    lineWk.GetTmpData(pp_1, st1);
                    if (st2.StartsWith("NCP2")) {
                        st2.Replace("NCP2", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("NCP")) {
                        st2.Replace("NCP", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("NCTP")) {
                        st2.Replace("NCTP", "G01");
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G01")) {
                        retsData_1.Add(st1);
                        retsData_2.Add(st2);
                    }
                    else if (st2.StartsWith("G02")) {
                        ClsArc arcWk = new ClsArc();

                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);

                        data_2 = arcWk.GetTaperDataG02(iSize);

                        divNo_2 = data_2.Count;

                        data_1 = lineWk.GetTaperDataG01(divNo_2);

                        for (int jj = 0; jj < divNo_2; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G03")) {
                        ClsArc arcWk = new ClsArc();
                        arcWk.GetTmpData(pp_2, st2);
                        iSize = arcWk.GetDivNo(inTor, otTor);
                        data_2 = arcWk.GetTaperDataG03(iSize);
                        divNo_2 = data_2.Count;
                        data_1 = lineWk.GetTaperDataG01(divNo_2);
                        for (int jj = 0; jj < divNo_2; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("G02")) {
                    ClsArc arcWk = new ClsArc();
                    arcWk.GetTmpData(pp_1, st1);
                    divNo_1 = arcWk.GetDivNo(inTor, otTor);
                    if (st2.StartsWith("NCP2")) {
                        st2.Replace("NCP2", "G01");
                        data_1 = arcWk.GetTaperDataG02(divNo_1);
                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(st2);
                        }
                    }
                    else if (st2.StartsWith("NCP")) {
                        st2.Replace("NCP", "G01");
                        data_1 = arcWk.GetTaperDataG02(divNo_1);
                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(st2);
                        }
                    }
                    else if (st2.StartsWith("NCTP")) {
                        st2.Replace("NCTP", "G01");
                        data_1 = arcWk.GetTaperDataG02(divNo_1);
                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(st2);
                        }
                    }
                    else if (st2.StartsWith("G01")) {
                        data_1 = arcWk.GetTaperDataG02(divNo_1);
                        divNo_1 = data_1.Count;
                        ClsLine lineWk = new ClsLine();
                        lineWk.GetTmpData(pp_2, st2);
                        data_2 = lineWk.GetTaperDataG01(divNo_1);
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G02"))
                    {
                        ClsArc arcWk2 = new ClsArc();
                        arcWk2.GetTmpData(pp_2, st2);
                        iSize = arcWk2.GetDivNo(inTor, otTor);
                        if (divNo_1 < iSize) divNo_1 = iSize;

                        data_1 = arcWk.GetTaperDataG02(divNo_1);
                        data_2 = arcWk2.GetTaperDataG02(divNo_1);

                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G03"))
                    {
                        ClsArc arcWk2 = new ClsArc();
                        arcWk2.GetTmpData(pp_2, st2);
                        iSize = arcWk2.GetDivNo(inTor, otTor);
                        if (divNo_1 < iSize) divNo_1 = iSize;

                        data_1 = arcWk.GetTaperDataG02(divNo_1);
                        data_2 = arcWk2.GetTaperDataG03(divNo_1);

                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else {
                        break;
                    }
                }
                else if (st1.StartsWith("G03")) {
                    ClsArc arcWk = new ClsArc();
                    arcWk.GetTmpData(pp_1, st1);
                    divNo_1 = arcWk.GetDivNo(inTor, otTor);
                    if (st2.StartsWith("NCP2")) {
                        st2.Replace("NCP2", "G01");
                        data_1 = arcWk.GetTaperDataG03(divNo_1);
                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(st2);
                        }
                    }
                    else if (st2.StartsWith("NCP")) {
                        st2.Replace("NCP", "G01");
                        data_1 = arcWk.GetTaperDataG03(divNo_1);
                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(st2);
                        }
                    }
                    else if (st2.StartsWith("NCTP")) {
                        st2.Replace("NCTP", "G01");
                        data_1 = arcWk.GetTaperDataG03(divNo_1);
                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(st2);
                        }
                    }
                    else if (st2.StartsWith("G01")) {
                        data_1 = arcWk.GetTaperDataG03(divNo_1);
                        divNo_1 = data_1.Count;
                        ClsLine lineWk = new ClsLine();
                        lineWk.GetTmpData(pp_2, st2);
                        data_2 = lineWk.GetTaperDataG01(divNo_1);
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G02"))
                    {
                        ClsArc arcWk2 = new ClsArc();
                        arcWk2.GetTmpData(pp_2, st2);
                        iSize = arcWk2.GetDivNo(inTor, otTor);
                        if (divNo_1 < iSize) divNo_1 = iSize;

                        data_1 = arcWk.GetTaperDataG03(divNo_1);
                        data_2 = arcWk2.GetTaperDataG02(divNo_1);

                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else if (st2.StartsWith("G03"))
                    {
                        ClsArc arcWk2 = new ClsArc();
                        arcWk2.GetTmpData(pp_2, st2);
                        iSize = arcWk2.GetDivNo(inTor, otTor);
                        if (divNo_1 < iSize) divNo_1 = iSize;

                        data_1 = arcWk.GetTaperDataG03(divNo_1);
                        data_2 = arcWk2.GetTaperDataG03(divNo_1);

                        divNo_1 = data_1.Count;
                        for (int jj = 0; jj < divNo_1; jj++) {
                            retsData_1.Add(data_1[jj]);
                            retsData_2.Add(data_2[jj]);
                        }
                    }
                    else {
                        break;
                    }
                }


                // The previous-point trackers take the first point of the original records, not of
                // the split pieces, so the next move starts where this one ended.
                pp_1.Load(0, st1);
                pp_2.Load(0, st2);

            }
            // data_a's side goes to the first new file and data_b's side to the second, the same
            // order as the input names.
            ClsSystem.PutStringData((string)flnmData[0], retsData_2);
            ClsSystem.PutStringData((string)flnmData[1], retsData_1);

            return flnmData;
        }

        public ArrayList NcOutNoOffset(int FileNo, string strDir, ClsFigList vNcFig, ClsFigList vNcPnt) {


            ArrayList strList = new ArrayList();
            ArrayList strRetData = new ArrayList();

            // One file only, named from FileNo.
            for (int i = FileNo; i < FileNo + 1; i++) {
                string flnm = "Tmp" + i.ToString() + ".Tmp";
                string fileName = ClsSystem.MakeDirFlnm(strDir, flnm);
                strList.Add(fileName);
            }


            // The chain search starts from a newly constructed point, and the path also ends
            // there.
            ClsXYZ Ps = new ClsXYZ();

            strRetData = this.NcTmpNoOffset(vNcFig, vNcPnt, Ps);

            ClsSystem.PutStringData((string)strList[0], strRetData);

            return strList;
        }

        /// <summary>
        /// Writes the figures as they are, without offset, as one or more separate chains. The
        /// figures are copied into tmpVec, so vecFig keeps its entries; the NC points used are
        /// removed from VecNcp. Each chain starts at the figure end nearest the current point and
        /// follows connected figures until none is left. The loop runs until every figure is used.
        /// </summary>
        public ArrayList NcTmpNoOffset(ClsFigList vecFig, ClsFigList VecNcp, ClsXYZ ps) {

            ArrayList strRetData = new ArrayList();
            ArrayList strListWk = new ArrayList();
            ClsFigList tmpVec = new ClsFigList();
            tmpVec.AddList(vecFig);

            ClsXYZ tpp = new ClsXYZ();
            tpp = ps;

            object obj1;
            object obj2;

            int count = 0;
            while (tmpVec.Count > 0) {
                // After the first chain, each new chain first closes the previous one with ED10
                // and ED11 at the current point, then opens with ST10.
                if (count > 0) {
                    strRetData.Add(NcTmpOutMes("ED10 ", "", tpp));
                    strRetData.Add(NcTmpOutMes("ED11 ", "", tpp));
                }
                count++;
                strRetData.Add(NcTmpOutMes("ST10", "", tpp));

                // getNearFigEdge picks the figure with an end nearest tpp, and GetNextEdgePoint
                // gives the point where ST11 goes and where that figure's records start.
                int ii = tmpVec.getNearFigEdge(tpp);
                ClsXYZ pf = new ClsXYZ();
                pf = tmpVec.GetNextEdgePoint(tpp, ii);
                obj1 = new object();
                obj1 = tmpVec[ii];

                tmpVec.RemoveAt(ii);
                strRetData.Add(NcTmpOutMes("ST11", "", pf));
                tpp = pf;
                strListWk = this.strListNcOutTmp(obj1, tpp, VecNcp);
                ClsFig lp = new ClsFig();
                ClsFigA.ListAdd(strRetData, strListWk);
                string st = (string)strListWk[strListWk.Count - 1];
                ClsXYZ sp = new ClsXYZ();
                sp.Load(0, st);
                tpp = sp;


                // Follows connected figures from tpp as in the other chain loops. When this stops
                // with ii at -1, the outer loop starts a new chain with whatever is left.
                while (ii != -1) {

                    ii = tmpVec.getSearchEdgeFig(tpp);
                    if (ii != -1) {
                        obj2 = tmpVec[ii];
                        tmpVec.RemoveAt(ii);
                        strListWk = this.strListNcOutTmp(obj2, tpp, VecNcp);
                        ClsFigA.ListAdd(strRetData, strListWk);
                        st = (string)strListWk[strListWk.Count - 1];
                        tpp.Load(0, st);
                    }
                }
            }
            // The last chain closes at ps, the point the search started from.
            strRetData.Add(NcTmpOutMes("ED10 ", "", ps));
            strRetData.Add(NcTmpOutMes("ED11 ", "", ps));

            return strRetData;
        }

        /// <summary>
        /// Splits a record list into files Tmp{no}, Tmp{no+1} and so on, starting a new file just
        /// before each MS20. For example, A, MS20, B, MS20, C gives [A], [MS20, B] and [MS20, C].
        /// An MS20 with nothing before it does not create an empty file.
        /// </summary>
        public ArrayList DivideMicroJoint(int no, string strDir, ArrayList strList) {

            ArrayList flnmList = new ArrayList();
            int iSize = strList.Count;
            ArrayList strNcList = new ArrayList();

            for (int i = 0; i < iSize; i++) {
                string st = (string)strList[i];
                if (st.StartsWith("MS20")) {
                    if (strNcList.Count > 0) {
                        string strw = "Tmp" + no.ToString() + ".Tmp";
                        string flnw = ClsSystem.MakeDirFlnm(strDir, strw);
                        flnmList.Add(flnw);
                        ClsSystem.PutStringData(flnw, strNcList);
                        strNcList.Clear();
                        no++;
                    }
                }
                string st2 = st;
                strNcList.Add(st2);
            }
            if (strNcList.Count > 0) {
                string strw = "Tmp" + no.ToString() + ".Tmp";
                string flnw = ClsSystem.MakeDirFlnm(strDir, strw);
                flnmList.Add(flnw);
                ClsSystem.PutStringData(flnw, strNcList);
                strNcList.Clear();
                no++;
            }

            return flnmList;

        }

        /// <summary>
        /// Collects each micro-joint span into a file TmpMJ{no}: the record just before ME20, then
        /// every record through the next MS21. ME20 must not be the first record, because the
        /// record before it is read. For example, G01 a, ME20, ME21, MS20, MS21, G01 b gives the
        /// file G01 a, ME20, ME21, MS20, MS21.
        /// </summary>
        public ArrayList RptJoint(int no, string strDir, ArrayList strList) {

            ArrayList flnmList = new ArrayList();
            int iSize = strList.Count;
            ArrayList strNcList = new ArrayList();
            int dSw = 0;

            for (int i = 0; i < iSize; i++) {
                string st = (string)strList[i];
                if (st.StartsWith("ME20")) {
                    dSw = 1;
                    int jj = i - 1;
                    string stw = (string)strList[jj];//1ｺﾏ戻す。
                    strNcList.Add(stw);
                }
                if (dSw == 1) {
                    strNcList.Add(st);
                }

                if (st.StartsWith("MS21")) {
                    dSw = 0;
                    if (strNcList.Count > 0) {
                        string strw = "TmpMJ" + no.ToString() + ".Tmp";
                        string flnw = ClsSystem.MakeDirFlnm(strDir, strw);
                        flnmList.Add(flnw);
                        ClsSystem.PutStringData(flnw, strNcList);
                        strNcList.Clear();
                        no++;
                    }
                }

            }

            return flnmList;
        }

        /// <summary>
        /// Reduces one micro-joint file to five records: ST10 at the ME20 point, ST11 at the move's
        /// point, one move to the MS21 point with the move's other fields, and ED10 and ED11 at the
        /// MS20 point. If several moves appear, the last one decides the kind and fields.
        /// </summary>
        public ArrayList GetRptCut(string flnm) {

            ArrayList strList31 = new ArrayList();
            strList31 = ClsSystem.GetStringData(flnm);

            ClsXYZ ep = new ClsXYZ();
            ClsXYZ ee = new ClsXYZ();
            ClsXYZ op = new ClsXYZ();
            ClsXYZ wep = new ClsXYZ();
            ClsXYZ sp = new ClsXYZ();

            int io = 0;
            int fg = 0;
            double nk = 0;
            double md = 0;
            double sw = 0;
            int iSize = strList31.Count;
            for (int i = 0; i < iSize; i++) {
                string st = (string)strList31[i];
                if (st.StartsWith("G01"))//
                {
                    fg = 1;
                    op.Load(0, st);
                    // A G01 record keeps its fields 4 and 5. G02 and G03 records also keep the
                    // centre (point index 1) and fields 7, 8 and 9. fg records which kind was seen
                    // last.
                    nk = ClsValue.GetDoubleCommaPos(st, 4);
                    md = ClsValue.GetDoubleCommaPos(st, 5);
                }
                if (st.StartsWith("G02"))//
                {
                    fg = 2;
                    op.Load(0, st);
                    sp.Load(1, st);
                    sw = ClsValue.GetDoubleCommaPos(st, 7);
                    nk = ClsValue.GetDoubleCommaPos(st, 8);
                    md = ClsValue.GetDoubleCommaPos(st, 9);
                }
                if (st.StartsWith("G03"))//
                {
                    fg = 3;
                    op.Load(0, st);
                    sp.Load(1, st);
                    sw = ClsValue.GetDoubleCommaPos(st, 7);
                    nk = ClsValue.GetDoubleCommaPos(st, 8);
                    md = ClsValue.GetDoubleCommaPos(st, 9);
                }
                if (st.StartsWith("ME20"))//始め
                {
                    // io takes field 5, the offset side, from whichever marker was read last. The
                    // same value is written on all four tag records.
                    io = ClsValue.GetIntCommaPos(st, 5);
                    ep.Load(0, st);
                }
                if (st.StartsWith("MS21"))//終り
                {
                    io = ClsValue.GetIntCommaPos(st, 5);
                    ee.Load(0, st);
                }
                if (st.StartsWith("MS20"))//始め
                {
                    io = ClsValue.GetIntCommaPos(st, 5);
                    wep.Load(0, st);
                }
            }

            strList31.Clear();
            strList31.Add("ST10," + ep.toString() + ",," + io.ToString());
            strList31.Add("ST11," + op.toString() + ",," + io.ToString());
            string sta = "";
            // With no move record, fg stays 0 and the middle record is an empty string. Without an
            // MS20 (Nokosi 0), wep stays a new point.
            if (fg == 1) {
                sta = "G01," + ee.toString() + "," + nk.ToString() + "," + md.ToString();
            }
            if (fg == 2) {
                sta = "G02," + ee.toString() + "," + sp.toString() + "," + sw.ToString() + ",";
                sta = sta + nk.ToString() + "," + md.ToString();
            }
            if (fg == 3) {
                sta = "G03," + ee.toString() + "," + sp.toString() + "," + sw.ToString() + ",";
                sta = sta + nk.ToString() + "," + md.ToString();
            }
            strList31.Add(sta);
            strList31.Add("ED10," + wep.toString() + ",," + io.ToString());
            strList31.Add("ED11," + wep.toString() + ",," + io.ToString());

            return strList31;
        }

        public ClsNcData Affine(ClsAffine Affine) {
            // The copy constructor first shares every field, then each point is replaced by its
            // transformed result. NcDef and StartObj stay shared with this object, and StartObj is
            // not transformed.
            ClsNcData ret = new ClsNcData(this);
            ret.Org = Org.Affine(Affine);
            ret.Sp = Sp.Affine(Affine);
            ret.Op = Op.Affine(Affine);
            ret.Dp = Dp.Affine(Affine);
            ret.Op2 = Op2.Affine(Affine);
            ret.Dp2 = Dp2.Affine(Affine);
            ret.NcOp = NcOp.Affine(Affine);
            return ret;
        }
    }
}
