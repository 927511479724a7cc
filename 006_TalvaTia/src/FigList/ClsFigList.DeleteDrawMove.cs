/*
 * Removes duplicate line and arc figures, draws figure lists, and moves or transforms their
 * entries. A list may hold nested ClsFigList groups, which each method handles by recursing into
 * them or copying them. Most methods pick a branch by comparing the runtime type name with
 * ClsFigType's strings, and in those methods entries whose type has no branch are passed over.
 * DeleteA(Object) removes a second match at once, while the list-based overloads keep the first
 * match and flag later ones through ClsFigA.SetDel. The three drawing methods that take a Csd
 * first load it into the csData field and apply SetSheetFmt when SwScale is 1. Move2 walks a chain
 * of touching lines and arcs and advances the caller's pe as it goes.
 */
using TalvaTia.Fig;
using TalvaTia.SET;
using System;
using System.Collections;
using System.Drawing;

namespace TalvaTia.FigList {
    public partial class ClsFigList : ArrayList {
        /// <summary>
        /// 同じ図形を消す
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int DeleteA(Object obj) {

            // Scans for entries of the same runtime type as obj, and compares only lines and arcs
            // with IsSame. ct counts matches: the first equal figure is kept and raises ct to 1,
            // and the next one is removed, which stops the scan. Example: with list [L, A, L'] and
            // obj equal to L and L', index 0 makes ct 1, index 2 is removed, and the method
            // returns 1. The result is 0 when nothing matched and 1 otherwise, whether or not a
            // removal happened.
            int ct = 0;
            // i follows the foreach position so that RemoveAt hits the current entry; it is
            // advanced at the bottom of every pass, matching or not.
            int i = 0;

            foreach (var value in this) {
                if (value.GetType().ToString() == obj.GetType().ToString()) {
                    // Casting obj to ClsLine is sound here because the outer test already made
                    // obj's type equal to value's.
                    if (value.GetType().ToString() == ClsFigType.strClsLine) {
                        ClsLine nn = (ClsLine)value;

                        if (nn.IsSame((ClsLine)obj)) {
                            if (ct > 0) {
                                // The break right after RemoveAt matters: continuing a foreach
                                // over an ArrayList after changing it makes the enumerator throw,
                                // so at most one entry is removed per call.
                                this.RemoveAt(i);
                                break;
                            }
                            else {
                                ct++;
                            }
                        }
                    }
                    // This is a separate if, not an else-if; since a value has a single type, at
                    // most one of the two branches can run.
                    if (value.GetType().ToString() == ClsFigType.strClsArc) {
                        ClsArc aa = (ClsArc)value;

                        if (aa.IsSame((ClsArc)obj)) {
                            if (ct > 0) {
                                this.RemoveAt(i);
                                break;
                            }
                            else {
                                ct++;
                            }
                        }
                    }
                }
                i++;
            }
            return ct;
        }
        /// <summary>
        /// 同じ図形を消す
        /// </summary>
        /// <param name="ct"></param>
        /// <param name="obj"></param>
        /// <returns></returns>
        public int DeleteA(int ct, Object obj) {

            // Works like the single-argument overload but starts from the caller's count. When ct
            // is already above 0, the very first equal line or arc in this list is removed.
            // Example: called with ct 1, list [L'] and obj equal to L' removes index 0 and returns
            // 1; called with ct 0, it keeps L' and returns 1.
            int i = 0;

            foreach (var value in this) {
                if (value.GetType().ToString() == obj.GetType().ToString()) {
                    if (value.GetType().ToString() == ClsFigType.strClsLine) {
                        ClsLine nn = (ClsLine)value;

                        if (nn.IsSame((ClsLine)obj)) {
                            if (ct > 0) {
                                // Again only one removal per call, and the loop must end right
                                // after it.
                                this.RemoveAt(i);
                                break;
                            }
                            else {
                                ct++;
                            }
                        }
                    }
                    if (value.GetType().ToString() == ClsFigType.strClsArc) {
                        ClsArc aa = (ClsArc)value;

                        if (aa.IsSame((ClsArc)obj)) {
                            if (ct > 0) {
                                this.RemoveAt(i);
                                break;
                            }
                            else {
                                ct++;
                            }
                        }
                    }
                }
                i++;
            }
            return ct;
        }

        /// <summary>
        /// 同じ図形を消す
        /// </summary>
        /// <param name="dList"></param>
        public void DeleteA(ClsFigList dList) {

            // For each figure in dList a fresh ct is started, so duplicates are judged per figure.
            // The first equal figure in this list is kept, and each later one is flagged through
            // ClsFigA.SetDel instead of being removed, so this list is not changed while it is
            // enumerated.
            foreach (var value in dList) {
                int ct = 0;

                foreach (var value1 in this) {
                    // A nested group is searched with the running count, and its return value
                    // replaces ct. A copy already seen at this level therefore gets the nested
                    // copy removed, and a copy found first inside the group counts as the kept
                    // one.
                    if (value1.GetType().ToString() == ClsFigType.strClsFigList) {
                        ClsFigList ff = (ClsFigList)value1;
                        ct = ff.DeleteA(ct, value);
                    }

                    // Entries already flagged are skipped, so they neither count as the kept copy
                    // nor get flagged again. This test also runs on nested-group entries, after
                    // the nested search above.
                    if (ClsFigA.ChkDel(value1)) { }
                    else if (value.GetType().ToString() == value1.GetType().ToString()) {
                        if (ClsFigA.IsSame(value, value1)) {
                            // Example: three equal unflagged figures meet ct values 0, 1 and 2;
                            // the first is left alone, and the second and third are flagged.
                            if (ct > 0) ClsFigA.SetDel(value1);
                            ct++;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 同じ図形を削除
        /// </summary>
        /// <param name="dList"></param>
        public void Delete(ClsFigList dList) {

            // Same keep-first, flag-later pass as DeleteA(ClsFigList), with one difference at
            // nested groups: they get ff.Delete(value) and are not handed ct, so what a nested
            // group holds never changes the count at this level.
            foreach (var value in dList) {
                int ct = 0;

                foreach (var value1 in this) {
                    if (value1.GetType().ToString() == ClsFigType.strClsFigList) {
                        ClsFigList ff = (ClsFigList)value1;
                        ff.Delete(value);
                    }

                    if (ClsFigA.ChkDel(value1)) { }
                    else if (value.GetType().ToString() == value1.GetType().ToString()) {
                        if (ClsFigA.IsSame(value, value1)) {
                            if (ct > 0) ClsFigA.SetDel(value1);
                            ct++;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// 削除対象を削除する
        /// </summary>
        public void Delete() {
            // The outer and inner loops run over the same list. For each outer entry, the inner
            // loop calls Delete() on every nested group and calls ClsFigA.Delete on the outer
            // entry once per non-group inner entry. With n entries of which g are groups, that
            // makes n·g recursive calls and n·(n−g) calls to ClsFigA.Delete.
            foreach (var value in this) {
                foreach (var value1 in this) {
                    if (value1.GetType().ToString() == ClsFigType.strClsFigList) {
                        ClsFigList ff = (ClsFigList)value1;
                        ff.Delete();
                    }
                    else {
                        ClsFigA.Delete(value);
                    }
                }
            }
        }

        /// <summary>
        /// Draws each non-group entry twice through ClsFigA.Draw, first with ClsColor.BackColor and
        /// then with colMode, so the second stroke lands on top of the first. A nested group is
        /// copied into a new ClsFigList with AddList, and that copy is drawn recursively. This
        /// overload passes cp straight on and does not touch csData.
        /// </summary>
        public void Draw(Graphics gp, ClsSetData cp, ClsLayer CLayer, int colMode) {
            int mmm = this.Count;

            foreach (var aValue in this) {
                if (aValue.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)aValue;
                    ClsFigList ff = new ClsFigList();
                    ff.AddList(fc);
                    ff.Draw(gp, cp, CLayer, colMode);
                }
                else {
                    ClsFigA.Draw(SwScale, aValue, gp, cp, CLayer,
                        ClsColor.BackColor);
                    ClsFigA.Draw(SwScale, aValue, gp, cp, CLayer, colMode);
                }
            }
        }

        /// <summary>
        /// Draws only the entry at index ii. csData is loaded from Csd and, when SwScale is 1, set
        /// to the sheet format. Most branches draw with csData, while ClsText and nested groups
        /// receive Csd as it was passed in.
        /// </summary>
        public void Draw(Graphics gp, ClsSetData Csd, ClsLayer CLayer, int ii,
                         int col) {
            csData.Set(Csd);

            if (SwScale == 1) csData.SetSheetFmt();

            // The Count check only guards against an empty list; ii itself must already be a valid
            // index.
            if (this.Count > 0) {
                Object value = new Object();
                value = this[ii];
                int colA = col;

                // col selects the colour: -1 gives colour 19, -2 gives the background colour, and
                // any value above -1 is replaced per figure by Em.GetFigCol(Csd). Example: col 5
                // on a line draws in the line's own colour, not 5. Other negative values pass
                // through unchanged.
                if (col == -1) colA = 19;

                if (col == -2) colA = ClsColor.BackColor;

                if (value.GetType().ToString() == ClsFigType.strClsXYZ) {
                    ClsXYZ xx = new ClsXYZ();
                    xx = (ClsXYZ)value;
                    // Coordinate points take the raw col, not colA, together with
                    // ClsColor.BackWidth.
                    xx.draw(gp, csData, col, ClsColor.BackWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = (ClsPoint)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = (ClsLine)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = (ClsArc)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsDim) {
                    Dim.ClsDimension aa = (Dim.ClsDimension)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText) {
                    ClsText aa = (ClsText)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, Csd, CLayer, colA);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText2) {
                    ClsText2 aa = (ClsText2)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsNcData) {
                    NC.ClsNcData aa = (NC.ClsNcData)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsNode) {
                    Electric.ClsNode aa = (Electric.ClsNode)value;

                    // Nodes read GetFigCol and LineWidth from Arc.Em instead of their own Em.
                    if (col > -1) colA = aa.Arc.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Arc.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsBranch) {
                    Electric.ClsBranch aa = (Electric.ClsBranch)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsTana) {
                    Chinretsu.ClsChinretsu aa = (Chinretsu.ClsChinretsu)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    // A nested group goes to ClsFigA.Draw with the unconverted col and the Csd
                    // argument.
                    ClsFigA.Draw(SwScale, fc, gp, Csd, CLayer, col);
                }
                else if (value.GetType().ToString() ==
                    ClsFigType.strClsWjFjLeed) {
                    ClsNC.WjFlow.ClsLeed aa = (ClsNC.WjFlow.ClsLeed)value;

                    if (col > -1) colA = aa.Em.GetFigCol(Csd);

                    aa.Draw(gp, csData, CLayer, colA, aa.Em.LineWidth);
                }
            }
        }

        public void DrawColWidth(Graphics gp, ClsSetData Csd, ClsLayer CLayer,
                                 int Col, int Width) {
            // Draws every entry with one given colour and width, ignoring each figure's own Em
            // settings; text figures take only the colour. Nested groups, and types with no branch
            // such as Tana, are not drawn by this method.
            csData.Set(Csd);

            if (SwScale == 1) csData.SetSheetFmt();

            for (int ii = 0; ii < this.Count; ii++) {
                Object value = new Object();
                value = this[ii];

                if (value.GetType().ToString() == ClsFigType.strClsXYZ) {
                    ClsXYZ xx = new ClsXYZ();
                    xx = (ClsXYZ)value;
                    xx.draw(gp, csData, Col, Width);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = (ClsPoint)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = (ClsLine)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = (ClsArc)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsDim) {
                    Dim.ClsDimension aa = (Dim.ClsDimension)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText) {
                    ClsText aa = (ClsText)value;
                    aa.Draw(gp, csData, CLayer, Col);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText2) {
                    ClsText2 aa = (ClsText2)value;
                    aa.Draw(gp, csData, CLayer, Col);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsNcData) {
                    NC.ClsNcData aa = (NC.ClsNcData)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsNode) {
                    Electric.ClsNode aa = (Electric.ClsNode)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsBranch) {
                    Electric.ClsBranch aa = (Electric.ClsBranch)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
                else if (value.GetType().ToString() ==
                    ClsFigType.strClsWjFjLeed) {
                    ClsNC.WjFlow.ClsLeed aa = (ClsNC.WjFlow.ClsLeed)value;
                    aa.Draw(gp, csData, CLayer, Col, Width);
                }
            }
        }

        public void DrawCol(Graphics gp, ClsSetData Csd, ClsLayer Clayer,
                            int Col) {
            // Draws every entry in colour Col with each figure's own Em.LineWidth; coordinate
            // points use width 1, and nodes use Arc.Em.LineWidth. Nested groups recurse with Csd,
            // so each level reloads csData from the same settings.
            csData.Set(Csd);

            if (SwScale == 1) csData.SetSheetFmt();

            for (int ii = 0; ii < this.Count; ii++) {
                Object value = new Object();
                value = this[ii];
                // Wid starts at 1; the two text branches draw without a width.
                int Wid = 1;

                if (value.GetType().ToString() == ClsFigType.strClsXYZ) {
                    ClsXYZ xx = (ClsXYZ)value;
                    Wid = 1;
                    xx.draw(gp, csData, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = (ClsPoint)value;
                    Wid = aa.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = (ClsLine)value;
                    Wid = aa.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = (ClsArc)value;
                    Wid = aa.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsDim) {
                    Dim.ClsDimension aa = (Dim.ClsDimension)value;
                    Wid = aa.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText) {
                    ClsText aa = (ClsText)value;
                    aa.Draw(gp, csData, Clayer, Col);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText2) {
                    ClsText2 aa = (ClsText2)value;
                    aa.Draw(gp, csData, Clayer, Col);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsNcData) {
                    NC.ClsNcData aa = (NC.ClsNcData)value;
                    Wid = aa.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsNode) {
                    Electric.ClsNode aa = (Electric.ClsNode)value;
                    Wid = aa.Arc.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsBranch) {
                    Electric.ClsBranch aa = (Electric.ClsBranch)value;
                    Wid = aa.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    fc.DrawCol(gp, Csd, Clayer, Col);
                }
                else if (value.GetType().ToString() ==
                    ClsFigType.strClsWjFjLeed) {
                    ClsNC.WjFlow.ClsLeed aa = (ClsNC.WjFlow.ClsLeed)value;
                    Wid = aa.Em.LineWidth;
                    aa.Draw(gp, csData, Clayer, Col, Wid);
                }
            }
        }

        public ClsFigList AffineConvert(ClsAffine Affine) {
            // Builds a new list holding each entry's Affine result, in the original order. Nested
            // groups come back as nested converted groups. Coordinate points, nodes, branches,
            // Tana figures and any other types without a branch are left out, so the result can
            // hold fewer entries than this list.
            ClsFigList ffs = new ClsFigList();

            int ii = 0;

            ii = 0;

            for (; ii < this.Count; ii++) {
                Object value = this[ii];

                if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = (ClsPoint)value;
                    ffs.Add(aa.Affine(Affine));
                }
                else if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = (ClsLine)value;
                    ffs.Add(aa.Affine(Affine));
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = (ClsArc)value;
                    ffs.Add(aa.Affine(Affine));
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText) {
                    ClsText aa = (ClsText)value;
                    ffs.Add(aa.Affine(Affine));
                }
                else if (value.GetType().ToString() == ClsFigType.strClsText2) {
                    ClsText2 aa = (ClsText2)value;
                    ffs.Add(aa.Affine(Affine));
                }
                else if (value.GetType().ToString() == ClsFigType.strClsDim) {
                    Dim.ClsDimension aa = (Dim.ClsDimension)value;
                    ffs.Add(aa.Affine(Affine));
                }
                else if (value.GetType().ToString() == ClsFigType.strClsNcData) {
                    NC.ClsNcData aa = (NC.ClsNcData)value;
                    ffs.Add(aa.Affine(Affine));
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    ffs.Add(fc.AffineConvert(Affine));
                }
                else if (value.GetType().ToString() ==
                    ClsFigType.strClsWjFjLeed) {
                    ClsNC.WjFlow.ClsLeed aa = (ClsNC.WjFlow.ClsLeed)value;
                    ffs.Add(aa.Affine(Affine));
                }
            }
            return ffs;
        }

        public void Move(ClsXYZ mv) {
            // The bound en is read once before the walk. Points, lead figures and nested groups
            // are moved through the list entries themselves. Text, dimensions and other types
            // without a branch are not moved.
            int en = this.Count;

            for (int ii = 0; ii < en; ii++) {
                Object value = new Object();
                value = this[ii];

                if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = (ClsPoint)value;
                    aa.Sp.move(mv);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = new ClsLine((ClsLine)value);
                    aa.Sp.move(mv);
                    aa.Ep.move(mv);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = new ClsArc((ClsArc)value);
                    aa.Cp.move(mv);
                    aa.Sp.move(mv);
                    aa.Ep.move(mv);
                }
                else if (value.GetType().ToString() ==
                    ClsFigType.strClsWjFjLeed) {
                    ClsNC.WjFlow.ClsLeed aa = (ClsNC.WjFlow.ClsLeed)value;
                    aa.Move(mv);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    fc.Move(mv);
                }
            }
        }


        public ClsFigList MoveB(ClsXYZ mv) {
            // Returns a moved copy: each point, line, arc and lead figure is rebuilt with new and
            // Set, then its Sp, Ep and Cp values are shifted by mv. Nested groups become moved
            // nested groups. Text, dimensions and other types without a branch are dropped from
            // the result.
            ClsFigList ff = new ClsFigList();
            int en = this.Count;

            for (int ii = 0; ii < en; ii++) {
                Object value = new Object();
                value = this[ii];

                if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = new ClsPoint();
                    aa.Set((ClsPoint)value);
                    aa.Sp.move(mv);
                    ff.Add(aa);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine bb = new ClsLine();
                    bb.Set((ClsLine)value);
                    bb.Sp.move(mv);
                    bb.Ep.move(mv);
                    ff.Add(bb);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc cc = new ClsArc();
                    cc.Set((ClsArc)value);
                    // For an arc, Cp, Sp and Ep all shift by the same mv, so their distances from
                    // each other do not change.
                    cc.Cp.move(mv);
                    cc.Sp.move(mv);
                    cc.Ep.move(mv);
                    ff.Add(cc);
                }
                else if (value.GetType().ToString() ==
                    ClsFigType.strClsWjFjLeed) {
                    ClsNC.WjFlow.ClsLeed aa = new ClsNC.WjFlow.ClsLeed();
                    aa.Set((ClsNC.WjFlow.ClsLeed)value);
                    aa.Move(mv);
                    ff.Add(aa);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    ClsFigList ffd = fc.MoveB(mv);
                    ff.Add(ffd);
                }
            }
            return ff;
        }

        public ClsFigList Move2(ClsXYZ ps, ClsXYZ pe, ClsXYZ mv) {
            // Returns moved copies of the figures that join a chain starting at pe. A line or arc
            // joins when its Sp or Ep lies within ClsCrossPoints.EPSS of pe, and pe is then set to
            // its other end, so the next figure in list order must touch that end. pe and ps are
            // the caller's objects, so afterwards the caller sees pe at the chain's last end.
            ClsFigList ff = new ClsFigList();
            int ii;
            int nn = this.Count;
            // incC counts joined figures and returns to ps, and it decides how much of each figure
            // moves. It is shared across all figures of this call, while a nested group's own call
            // starts again from 0.
            int incC = 0;

            for (ii = 0; ii < nn; ii++) {
                Object value = new Object();
                value = this[ii];

                if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = new ClsPoint((ClsPoint)value);

                    // A point joins only if its Sp lies on pe; it does not advance pe or change
                    // incC.
                    if (aa.Sp.Distance3D(pe) < ClsCrossPoints.EPSS) {
                        ClsPoint bb = new ClsPoint();
                        bb.Set(aa);
                        bb.Sp.move(mv);
                        ff.Add(bb);
                    }
                }
                else if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = new ClsLine((ClsLine)value);
                    int rvv = 0;

                    // Sp is tested before Ep, so a zero-length line whose two ends both lie on pe
                    // is taken as rvv 1.
                    if (aa.Sp.Distance3D(pe) < ClsCrossPoints.EPSS) {
                        rvv = 1;
                        pe.Set(aa.Ep);

                        // Arriving back at ps with the far end adds one to incC.
                        if (aa.Ep.Distance3D(ps) < ClsCrossPoints.EPSS) incC++;
                    }
                    else {
                        if (aa.Ep.Distance3D(pe) < ClsCrossPoints.EPSS) {
                            rvv = 2;
                            pe.Set(aa.Sp);

                            if (aa.Sp.Distance3D(ps) < ClsCrossPoints.EPSS) incC++;
                        }
                    }

                    if (rvv > 0) {
                        ClsLine bb = new ClsLine();
                        bb.Set(aa);

                        // When Fl is set, the whole line moves and incC is raised to 1 if it is
                        // still 0; when Fl is clear, incC grows by one per joined line. Example
                        // with Fl clear and no return to ps: the first joined line makes incC 1
                        // and moves both Sp and Ep. The second makes incC 2 and moves only the end
                        // that touched the previous line (Sp when rvv is 1, Ep when rvv is 2).
                        // From the third line on, incC is above 2 and the copy is added unmoved.
                        if (bb.Fl) {
                            if (incC == 0) incC++;

                            bb.Sp.move(mv);
                            bb.Ep.move(mv);
                        }
                        else {
                            incC++;

                            if (incC < 2) {
                                bb.Sp.move(mv);
                                bb.Ep.move(mv);
                            }
                            else if (incC == 2) {
                                if (rvv == 1) bb.Sp.move(mv);

                                if (rvv == 2) bb.Ep.move(mv);
                            }
                        }

                        ff.Add(bb);
                    }
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = new ClsArc((ClsArc)value);
                    int rvv = 0;

                    if (aa.Sp.Distance3D(pe) < ClsCrossPoints.EPSS) {
                        rvv = 1;
                        pe.Set(aa.Ep);

                        if (aa.Ep.Distance3D(ps) < ClsCrossPoints.EPSS) incC++;
                    }
                    else {
                        if (aa.Ep.Distance3D(pe) < ClsCrossPoints.EPSS) {
                            rvv = 2;
                            pe.Set(aa.Sp);

                            if (aa.Sp.Distance3D(ps) < ClsCrossPoints.EPSS) incC++;
                        }
                    }

                    // This Cp test runs after pe may have moved to the arc's other end. It can
                    // turn rvv 1 or 2 into 3, and it lets an arc whose Cp lies on pe join without
                    // advancing pe; later steps read rvv only through the rvv > 0 test.
                    if (aa.Cp.Distance3D(pe) < ClsCrossPoints.EPSS) {
                        rvv = 3;
                    }

                    if (rvv > 0) {
                        ClsArc bb = new ClsArc();
                        bb.Set(aa);

                        if (bb.Fl) {
                            if (incC == 0) incC++;
                        }
                        else {
                            incC++;
                        }

                        // Unlike a line, an arc is either moved whole (Cp, Sp and Ep) while incC
                        // is below 2, or added unmoved.
                        if (incC < 2) {
                            bb.Cp.move(mv);
                            bb.Sp.move(mv);
                            bb.Ep.move(mv);
                        }

                        ff.Add(bb);
                    }
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    // The nested group shares ps and pe with this call, so a walk inside it can
                    // move pe forward for the figures that follow here. Its moved copies join ff.
                    ff.AddList(fc.Move2(ps, pe, mv));
                }
            }
            return ff;
        }

        public double DistanceLP(ClsXYZ pp, int figNum) {
            // Returns the distance from pp to the figure at figNum, using each type's DistanceLP.
            // 2000 comes back for an empty list and for any type without a branch, so such entries
            // compare as far away. figNum must be a valid index whenever the list is not empty.
            double res = 2000;

            if (this.Count > 0) {
                Object value = new Object();
                value = this[figNum];

                if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = new ClsLine();
                    aa = (ClsLine)value;
                    res = aa.DistanceLP(pp);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = new ClsPoint();
                    aa = (ClsPoint)value;
                    res = aa.DistanceLP(pp);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = new ClsArc();
                    aa = (ClsArc)value;
                    res = aa.DistanceLP(pp);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    // The same figNum is used as the index inside the nested group, and res takes
                    // its result.
                    res = fc.DistanceLP(pp, figNum);
                }
                else {
                }
            }
            return res;
        }

        public double DistanceLPB(ClsXYZ pp, int figNum) {
            // Same as DistanceLP except that lines use DistanceLPB; points and arcs still use
            // DistanceLP, and nested groups recurse into DistanceLPB with the same figNum.
            double res = 2000;

            if (this.Count > 0) {
                Object value = new Object();
                value = this[figNum];

                if (value.GetType().ToString() == ClsFigType.strClsLine) {
                    ClsLine aa = new ClsLine();
                    aa = (ClsLine)value;
                    res = aa.DistanceLPB(pp);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsPoint) {
                    ClsPoint aa = new ClsPoint();
                    aa = (ClsPoint)value;
                    res = aa.DistanceLP(pp);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsArc) {
                    ClsArc aa = new ClsArc();
                    aa = (ClsArc)value;
                    res = aa.DistanceLP(pp);
                }
                else if (value.GetType().ToString() == ClsFigType.strClsFigList) {
                    ClsFigList fc = (ClsFigList)value;
                    res = fc.DistanceLPB(pp, figNum);
                }
                else {
                }
            }
            return res;
        }
    }
}
