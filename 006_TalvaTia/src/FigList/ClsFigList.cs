/*
 * Holds a mixed list of drawing figures (points, lines, arcs, text, dimensions, NC data, nodes,
 * branches, leads and nested lists called sketches) and handles each element by comparing its
 * runtime type name with the strings in ClsFigType. Set builds new element objects from another
 * list, and its second form also applies a ClsSetData to each one; Add2 and the one-argument
 * AddList unwrap or flatten nested sketches as they are added. The tree-view methods match
 * elements against node strings made of a type prefix and a three-digit position, such as
 * "Line007" or "Sketch002\Arc001", and they set or read each element's SwCrtOn flag. Draw renders
 * the elements in list order but holds NC data back until the rest are drawn.
 */
namespace TalvaTia.FigList;

using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using TalvaTia.Chinretsu;
using TalvaTia.ClsNC.WjFlow;
using TalvaTia.ClsTreeView;
using TalvaTia.Dim;
using TalvaTia.Electric;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.SET;

public partial class ClsFigList : ArrayList
{
    // <summary>置き換え検索用</summary>
    public const int SRCH_POINT = 1; // 点
    // <summary>置き換え検索用</summary>
    public const int SRCH_LINE = 2; // 直線
    // <summary>置き換え検索用</summary>
    public const int SRCH_ARC = 4; // 円弧
    // <summary>置き換え検索用</summary>
    public const int SRCH_NCDT = 8; // ＮＣデータ
    // <summary>置き換え検索用</summary>
    public const int SRCH_TEXT = 16; // 文字列
    // <summary>置き換え検索用</summary>
    public const int SRCH_DIM = 32; // 寸法データ
    // <summary>置き換え検索用</summary>
    public const int SRCH_LEED = 64; // リード
    // <summary>置き換え検索用</summary>
    public const int SRCH_ALL = 127; // 全図形

    /// <summary>
    /// Per-type counters; Init zeroes CtPoint through CtDim.
    /// </summary>
    public int CtPoint = 0;
    public int CtLine = 0;
    public int CtArc = 0;
    public int CtNcDt = 0;
    public int CtText = 0;
    public int CtDim = 0;
    public int CtLeed = 0;

    // <SUMMARY>共通のExtendedの項目</SUMMARY>
    public ClsElm Em = new ClsElm();
    // <summary>
    // 作画スイッチON
    // 初期値:ON OFF:作画しない
    /// </summary>
    public bool SwCrtOn = true;
    // <summary>
    // 図の縮尺スイッチ 作図用紙縮尺
    // 0 0未満 (実製品の大きさと一緒)
    // 1 0以上 (スケール変換)
    /// </summary>
    public int SwScale = 0;
    /// <summary>
    /// Working settings for Draw: each call reloads it from the caller's settings before drawing
    /// points, lines, arcs, texts, squares, nodes, branches and shelves with it, while dimensions,
    /// nested sketches, leads and NC data are drawn with the caller's settings directly.
    /// </summary>
    ClsSetData csData = new ClsSetData();

    /// <summary>コンストラクター</summary>
    public ClsFigList()
    {
        // A new list starts empty, with its counters zeroed and Em preset by Init.
        this.Init();
    }

    /// <summary>初期化</summary>
    public void Init()
    {
        // Clear drops all elements, so Init also serves to reuse an existing list.
        this.Clear();
        CtPoint = 0;
        CtLine = 0;
        CtArc = 0;
        CtNcDt = 0;
        CtText = 0;
        CtDim = 0;

        Em.Init();
        Em.FigType = 2200;
    }

    /// <summary>全データを設定</summary>
    public void Set(ClsFigList obj)
    {
        // Appends to whatever this list already holds, because nothing is cleared first. A branch
        // is chosen only by an exact match on the element's full type name, so a class whose name
        // is not listed is skipped.
        foreach (object data in obj)
        {
            if (data == null)
            {
                // Nothig to Do
            }
            else if (data.GetType().ToString() == ClsFigType.strClsPoint)
            {
                // A new object is created and filled through its Set, and that new object is added
                // rather than the source element.
                ClsPoint w = new ClsPoint();
                w.Set((ClsPoint)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine w = new ClsLine();
                w.Set((ClsLine)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc w = new ClsArc();
                w.Set((ClsArc)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsText)
            {
                ClsText w = new ClsText();
                w.Set((ClsText)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsText2)
            {
                ClsText2 w = new ClsText2();
                w.Set((ClsText2)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsDim)
            {
                ClsDimension w = new ClsDimension();
                w.Set((ClsDimension)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsNcData)
            {
                ClsNcData w = new ClsNcData();
                w.Set((ClsNcData)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsSquare)
            {
                ClsSquare w = new ClsSquare();
                w.Set((ClsSquare)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsNode)
            {
                ClsNode w = new ClsNode();
                w.Set((ClsNode)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsBranch)
            {
                ClsBranch w = new ClsBranch();
                w.Set((ClsBranch)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsTana)
            {
                ClsChinretsu w = new ClsChinretsu();
                w.Set((ClsChinretsu)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList w = new ClsFigList();
                // A nested sketch is copied recursively and keeps its nesting, and any empty
                // sketch is dropped.
                w.Set((ClsFigList)data);
                if (w.Count > 0) this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsWjFjLeed)
            {
                ClsLeed w = new ClsLeed();
                w.Set((ClsLeed)data);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsTriAngle)
            {
                // Triangles and cubes match a branch, but nothing is added, so they are left out
                // of the copy.
                ;
            }
            else if (data.GetType().ToString() == ClsFigType.strClsCube)
            {
                ;
            }
        } // ループの終わり
    }
    /// <summary>全データを設定:縮尺変更</summary>
    public void Set(ClsSetData cSetData, ClsFigList obj)
    {
        // Uses the same dispatch as the plain Set, but it calls Set(cSetData) on each new element
        // after filling it, so the settings act on the geometry already copied from the source.
        foreach (object data in obj)
        {
            if (data.GetType().ToString() == ClsFigType.strClsPoint)
            {
                ClsPoint w = new ClsPoint();
                w.Set((ClsPoint)data);
                // Filling comes before the settings call. With the order reversed, the copy step
                // could overwrite what Set(cSetData) produced.
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine w = new ClsLine();
                w.Set((ClsLine)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc w = new ClsArc();
                w.Set((ClsArc)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsText)
            {
                ClsText w = new ClsText();
                w.Set((ClsText)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsText2)
            {
                ClsText2 w = new ClsText2();
                w.Set((ClsText2)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsDim)
            {
                ClsDimension w = new ClsDimension();
                w.Set((ClsDimension)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsNcData)
            {
                ClsNcData w = new ClsNcData();
                w.Set((ClsNcData)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsSquare)
            {
                ClsSquare w = new ClsSquare();
                w.Set((ClsSquare)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsNode)
            {
                ClsNode w = new ClsNode();
                w.Set((ClsNode)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsBranch)
            {
                ClsBranch w = new ClsBranch();
                w.Set((ClsBranch)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsTana)
            {
                ClsChinretsu w = new ClsChinretsu();
                w.Set((ClsChinretsu)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList w = new ClsFigList();
                // Like the plain Set, this recursion keeps the nesting; it rescales every level
                // with the same cSetData. Empty sketches are still left out.
                w.Set(cSetData, (ClsFigList)data);
                if (w.Count > 0) this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsWjFjLeed)
            {
                ClsLeed w = new ClsLeed();
                w.Set((ClsLeed)data);
                w.Set(cSetData);
                this.Add(w);
            }
            else if (data.GetType().ToString() == ClsFigType.strClsTriAngle)
            {
                // Triangles and cubes are dropped here as well.
                ;
            }
            else if (data.GetType().ToString() == ClsFigType.strClsCube)
            {
                ;
            }
        } // Endof Loop:
    }
    /// <summary>図形データ:Object追加処理</summary>
    /// <param name="Obj">データ</param>
    public void Add2(object Obj)
    {
        // Only sketches are unwrapped. A sketch that still has one element after copying is
        // replaced by that element. For example, [[L1]] copies to a sketch holding one inner
        // sketch, and Add2 recurses on that inner sketch until only the line copy is added. An
        // empty sketch adds nothing.
        if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
        {
            ClsFigList lsT = (ClsFigList)Obj;
            if (lsT.Count > 0)
            {
                ClsFigList lsT2 = new ClsFigList();
                // The sketch is copied through Set, which copies any inner sketches before the
                // count is checked.
                lsT2.Set(lsT);
                // A sketch with two or more elements after copying is added whole, as the new
                // copied list.
                if (lsT2.Count == 1)
                {
                    this.Add2(lsT2[0]);
                }
                else
                {
                    this.Add(lsT2);
                }
            }
        }
        else
        {
            // Anything that is not a sketch is added as the caller passed it, without making a new
            // object.
            this.Add(Obj);
        }
    }
    /// <summary>ツリービユー用</summary>
    /// <param name="strList">ツリービユー文字列</param>
    /// <remarks>Node番目の線・円弧・Sketch
    /// 列項目:Node no, Figure type(Line:Arc,Sketch), Figure no(Line:Arc:Sketch No), Start or All(Line:Arc), End(Line:Arc), Title String
    /// </remarks>
    public void ChkTreeView(ArrayList strList)
    {
        // strList holds tree-view node strings. GetStrList splits out the entries for each figure
        // type by its prefix, so each type's name is checked only against its own entries.
        ClsTreeViewStrList cs = new ClsTreeViewStrList();
        ArrayList arrLine = cs.GetStrList("Line", strList);
        ArrayList arrArc = cs.GetStrList("Arc", strList);
        ArrayList arrTriAngle = cs.GetStrList("TriAngle", strList);
        ArrayList arrCube = cs.GetStrList("Cube", strList);

        // lp is the element's position in this list and is formatted with "000". A line at
        // position 7 is named "Line007", and positions from 1000 upward give four digits.
        int ctLoop = this.Count;
        for (int lp = 0; lp < ctLoop; lp++)
        {
            object Obj = this[lp];
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                string Str = "Line" + lp.ToString("000");
                ClsLine L = (ClsLine)Obj;
                // The flag is cleared before the lookup, so every line ends up switched off unless
                // ChkSameNode returns exactly 1 for its name.
                L.SwCrtOn = false;
                if (cs.ChkSameNode(Str, arrLine) == 1)
                {
                    L.SwCrtOn = true;
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc A = (ClsArc)Obj;
                A.SwCrtOn = false;
                string Str = "Arc" + lp.ToString("000");
                if (cs.ChkSameNode(Str, arrArc) == 1)
                {
                    A.SwCrtOn = true;
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsTriAngle)
            {
                ;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsCube)
            {
                ;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList lstT = (ClsFigList)Obj;
                lstT.SwCrtOn = false;
                string Str = "Sketch" + lp.ToString("000");
                // Sketch names are looked up in the full strList, not in a per-type subset. When
                // one is found, GetSketchList pulls that sketch's own entries, and they are
                // checked with the sketch name as a path prefix.
                if (cs.ChkSameNode(Str, strList) == 1)
                {
                    lstT.SwCrtOn = true;
                    // Sketchの検査
                    ArrayList arrT = cs.GetSketchList(Str, strList);
                    // This recursion goes through the path overload, so the names one level down
                    // look like "Sketch003\Line001".
                    lstT.ChkTreeView(Str, arrT);
                }
            }
        }
    }
    /// <summary>ツリービユー用</summary>
    public void ChkTreeView(string strSketch, ArrayList strList)
    {
        // 0:Node No.
        // 1:Figure Type
        // 2:Figure No.
        // 3:Start(Arc), All(Line), 
        // 4:End(Arc)
        // 5:strText

        ClsTreeViewStrList cs = new ClsTreeViewStrList();
        // Works like the top-level ChkTreeView, but every name is prefixed with strSketch and a
        // backslash. A sketch at position 2 inside "Sketch003" becomes "Sketch003\Sketch002" and
        // is passed down as the prefix for the next level.
        ArrayList arrLine = cs.GetStrList("Line", strList);
        ArrayList arrArc = cs.GetStrList("Arc", strList);
        ArrayList arrTriAngle = cs.GetStrList("TriAngle", strList);
        ArrayList arrCube = cs.GetStrList("Cube", strList);

        int ctLoop = this.Count;
        for (int lp = 0; lp < ctLoop; lp++)
        {
            object Obj = this[lp];
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                string Str = strSketch + @"\Line" + lp.ToString("000");
                ClsLine L = (ClsLine)Obj;
                L.SwCrtOn = false;
                if (cs.ChkSameNode(Str, arrLine) == 1)
                {
                    L.SwCrtOn = true;
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc A = (ClsArc)Obj;
                A.SwCrtOn = false;
                string Str = strSketch + @"\Arc" + lp.ToString("000");
                if (cs.ChkSameNode(Str, arrArc) == 1)
                {
                    A.SwCrtOn = true;
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsTriAngle)
            {
                ;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsCube)
            {
                ;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList lstT = (ClsFigList)Obj;
                lstT.SwCrtOn = false;
                string Str1 = "Sketch" + lp.ToString("000");
                string Str = strSketch + @"\" + Str1;
                // An inner sketch is looked up in the strList given to this level, which is the
                // subset already taken for its parent.
                if (cs.ChkSameNode(Str, strList) == 1)
                {
                    lstT.SwCrtOn = true;
                    // Sketchの検査
                    ArrayList arrT = cs.GetSketchList(Str, strList);
                    lstT.ChkTreeView(Str, arrT);
                }
            }
        }
    }
    /// <summary>ツリービユー用:チェック分の取り出し</summary>
    public ClsFigList GetTreeViewSelect(ArrayList strList)
    {
        // 0:Node No.
        // 1:Figure Type
        // 2:Figure No.
        // 3:Start(Arc), All(Line), 
        // 4:End(Arc)
        // 5:strText

        ClsTreeViewStrList cs = new ClsTreeViewStrList();
        // Returns a new list of the selected elements of this list, without creating new element
        // objects. An element is selected only when its SwCrtOn is true and its name also matches,
        // so the result depends on flags set earlier, for example by ChkTreeView.
        ArrayList arrLine = cs.GetStrList("Line", strList);
        ArrayList arrArc = cs.GetStrList("Arc", strList);
        ArrayList arrTriAngle = cs.GetStrList("TriAngle", strList);
        ArrayList arrCube = cs.GetStrList("Cube", strList);

        ClsFigList retLst = new ClsFigList();

        int ctLoop = this.Count;
        for (int lp = 0; lp < ctLoop; lp++)
        {
            object Obj = this[lp];
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                // Names here have no sketch path prefix, including inside the recursive calls made
                // below.
                string Str = "Line" + lp.ToString("000");
                ClsLine lT = (ClsLine)Obj;
                if (lT.SwCrtOn == true)
                {
                    if (cs.ChkSameNode(Str, arrLine) == 1)
                    {
                        retLst.Add(Obj);
                    }
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc aT = (ClsArc)Obj;
                string Str = "Arc" + lp.ToString("000");
                if (aT.SwCrtOn == true)
                {
                    if (cs.ChkSameNode(Str, arrArc) == 1)
                    {
                        retLst.Add(Obj);
                    }
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsTriAngle)
            {
                // Triangles and cubes are never selected.
                continue;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsCube)
            {
                continue;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList lstT = (ClsFigList)Obj;
                string Str = "Sketch" + lp.ToString("000");
                if (lstT.SwCrtOn == true)
                {
                    // A flagged sketch whose own name matches is taken whole, with all its
                    // contents, whatever their flags are.
                    if (cs.ChkSameNode(Str, strList) == 1)
                    {
                        retLst.Add(Obj);
                    }
                    else
                    {
                        // Otherwise the entries under this sketch are fetched by its position lp,
                        // and only the matching children are collected by recursion.
                        ArrayList arrT = cs.GetSketchList(lp, strList);
                        // The sketch is left out when it has no entries under it. When it has
                        // entries, the recursive result is added even if nothing inside it
                        // matched.
                        if (arrT.Count > 0)
                        {
                            // 再帰処理に注
                            ClsFigList lstT2 = lstT.GetTreeViewSelect(arrT);
                            retLst.Add(lstT2);
                        }
                    }
                }
            }
        }
        return retLst;
    }
    /// <summary>ツリービユー用 全データSwCrtOn=TRUE FOR</summary>
    public void AddListSwCrtOn(ClsFigList vecObj)
    {
        // Appends flagged lines and arcs as the same objects and every cube whatever its state; it
        // skips triangles. Points, texts and the other types are not added at all.
        int Ct = vecObj.Count;
        for (int i = 0; i < Ct; i++)
        {
            object Obj = vecObj[i];
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine L = (ClsLine)Obj;
                if (L.SwCrtOn == true)
                {
                    this.Add(Obj);
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc A = (ClsArc)Obj;
                if (A.SwCrtOn == true)
                {
                    this.Add(Obj);
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsTriAngle)
            {
                continue;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsCube)
            {
                // Cubes are added without checking any flag.
                this.Add(Obj);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                // A flagged sketch is rebuilt as a new list that holds only its flagged contents.
                // That list is added even when it comes out empty.
                ClsFigList lstT = (ClsFigList)Obj;
                if (lstT.SwCrtOn == true)
                {
                    ClsFigList lst = new ClsFigList();
                    lst.AddListSwCrtOn(lstT);
                    this.Add(lst);
                }
            }
        }
    }
    /// <summary>データ追加処理 ツリービユー用</summary>
    public void AddList(ClsFigList vecObj, ArrayList strList)
    {
        // 0:Node No.
        // 1:Figure Type
        // 2:Figure No.
        // 3:Start(Arc), All(Line), 
        // 4:End(Arc)
        // 5:strText

        ClsTreeViewStrList cs = new ClsTreeViewStrList();
        // Selects by name only: SwCrtOn is neither read nor changed here.
        ArrayList arrLine = cs.GetStrList("Line", strList);
        ArrayList arrArc = cs.GetStrList("Arc", strList);

        int Ct = vecObj.Count;
        for (int i = 0; i < Ct; i++)
        {
            object Obj = vecObj[i];
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                // i is the position in vecObj, not in this list, so the names follow the source
                // list's order.
                string Str = "Line" + i.ToString("000");
                if (cs.ChkSameNode(Str, arrLine) == 1)
                {
                    this.Add(Obj);
                }
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                string Str = "Arc" + i.ToString("000");
                if (cs.ChkSameNode(Str, arrArc) == 1)
                {
                    this.Add(Obj);
                }
            }
            else if (Obj.GetType().ToString() == "TalvaTia.Fig.ClsTriAngle")
            {
                this.Add(Obj);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsCube)
            {
                this.Add(Obj);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                // A matching sketch is rebuilt recursively from its entries, fetched by position
                // i. The rebuilt list is added even when nothing inside it matched.
                string Str = "Sketch" + i.ToString("000");
                if (cs.ChkSameNode(Str, strList) == 1)
                {
                    ArrayList arrT = cs.GetSketchList(i, strList);
                    ClsFigList lstT = (ClsFigList)Obj;
                    ClsFigList lst = new ClsFigList();
                    lst.AddList(lstT, arrT);
                    this.Add(lst);
                }
            }
        }
    }
    /// <summary>データ追加処理</summary>
    public void AddList(ClsFigList vecObj)
    {
        // Flattens vecObj into this list, keeping the order. The contents of nested sketches are
        // appended in place at any depth, so [L1, [A1, [L2]], P1] becomes [L1, A1, L2, P1].
        foreach (object Obj in vecObj)
        {
            // add to lst data
            if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList lsTg = (ClsFigList)Obj;
                // An empty sketch adds nothing, and sketches themselves never become elements of
                // this list.
                if (lsTg.Count > 0) this.AddList(lsTg);
            }
            else
            {
                // Elements other than sketches are appended as the same objects.
                this.Add(Obj);
            }
        }
    }
    /// <summary>
    /// 初期化
    /// </summary>
    public void Dispose()
    {
        // Unlike Init, this leaves the counters and Em as they are.
        int vec1Ct = this.Count;
        for (int lp = 0; lp < vec1Ct; lp++)
        {
            object Obj = this[lp];
            if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine l = (ClsLine)Obj;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc a = (ClsArc)Obj;
            }
            else if (Obj.GetType().ToString() == "TalvaTia.Fig.ClsTriAngle")
            {
                ClsTriAngle l = (ClsTriAngle)Obj;
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsCube)
            {
                ;
            }
        }
        // Clear only removes the elements from this list, so objects still referenced elsewhere
        // stay usable.
        this.Clear();
    }
    /// <summary>レイヤ番号を返す</summary>
    public int GetLayerNo(int no)
    {
        // The result is -1 when the entry is null, when ChkDel reports the figure as deleted, or
        // when the type has no branch below (squares, shelves, sketches, triangles, cubes). An
        // index outside 0..Count-1 makes the ArrayList indexer throw ArgumentOutOfRangeException.
        int lyno = -1;
        object Obj = this[no];
        if (Obj == null)
        {
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsPoint)
        {
            ClsPoint p = new ClsPoint();
            p = (ClsPoint)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsLine)
        {
            ClsLine p = new ClsLine();
            p = (ClsLine)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
        {
            ClsArc p = new ClsArc();
            p = (ClsArc)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsText)
        {
            ClsText p = new ClsText();
            p = (ClsText)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsText2)
        {
            ClsText2 p = new ClsText2();
            p = (ClsText2)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsDim)
        {
            ClsDimension p = new ClsDimension();
            p = (ClsDimension)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsNcData)
        {
            ClsNcData p = new ClsNcData();
            p = (ClsNcData)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsNode)
        {
            ClsNode p = new ClsNode();
            p = (ClsNode)Obj;
            // A node has no layer of its own here: both the delete check and the layer come from
            // its Arc's Em.
            if (p.Arc.Em.ChkDel() == false) lyno = p.Arc.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsBranch)
        {
            ClsBranch p = new ClsBranch();
            p = (ClsBranch)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        else if (Obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
        {
            ClsLeed p = new ClsLeed();
            p = (ClsLeed)Obj;
            if (p.Em.ChkDel() == false) lyno = p.Em.Layer;
        }
        return lyno;
    }
    /// <summary>図形を描く</summary>
    public void Draw(Graphics g, ClsSetData cp, ClsLayer CLayer)
    {
        // csData is refreshed on every call, so changes to cp between draws take effect.
        csData.Set(cp);
        // The sheet-format conversion is applied only when SwScale is exactly 1. A nested sketch
        // sets this from its own SwScale, because it receives cp rather than csData.
        if (SwScale == 1) csData.SetSheetFmt();
        ArrayList arrList = new ArrayList();
        int Ct = this.Count;

        for (int i = 0; i < Ct; i++)
        {
            object Obj = this[i];
            if (Obj == null)
            {
                // Each null entry shows a message box, and drawing goes on with the next element.
                MessageBox.Show("Null Data");
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsPoint)
            {
                ClsPoint p = new ClsPoint();
                p = (ClsPoint)Obj;
                p.Draw(g, csData, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsLine)
            {
                ClsLine p = new ClsLine();
                p = (ClsLine)Obj;
                p.Draw(g, csData, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsArc)
            {
                ClsArc p = new ClsArc();
                p = (ClsArc)Obj;
                p.Draw(g, csData, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsText)
            {
                ClsText p = new ClsText();
                p = (ClsText)Obj;
                p.Draw(g, csData, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsText2)
            {
                ClsText2 p = new ClsText2();
                p = (ClsText2)Obj;
                p.Draw(g, csData, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsDim)
            {
                ClsDimension p = (ClsDimension)Obj;
                // Dimensions are drawn with cp, so this list's sheet-format conversion does not
                // reach them.
                p.Draw(g, cp, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsNcData)
            {
                // NC data is only collected in this pass, so its symbols are painted over the
                // other figures wherever it sits in the list.
                arrList.Add(Obj);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsSquare)
            {
                ClsSquare p = new ClsSquare();
                p = (ClsSquare)Obj;
                p.Draw(g, csData, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsNode)
            {
                ClsNode p = new ClsNode();
                p = (ClsNode)Obj;
                // A node takes its colour and line width from its arc's Em, and a branch takes
                // them from its own Em.
                p.Draw(g, csData, CLayer, p.Arc.Em.FigColor, p.Arc.Em.LineWidth);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsBranch)
            {
                ClsBranch p = new ClsBranch();
                p = (ClsBranch)Obj;
                p.Draw(g, csData, CLayer, p.Em.FigColor, p.Em.LineWidth);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsTana)
            {
                ClsChinretsu p = new ClsChinretsu();
                p = (ClsChinretsu)Obj;
                p.Draw(g, csData, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsFigList)
            {
                ClsFigList p = (ClsFigList)Obj;
                p.Draw(g, cp, CLayer);
            }
            else if (Obj.GetType().ToString() == ClsFigType.strClsWjFjLeed)
            {
                ClsLeed p = (ClsLeed)Obj;
                p.Draw(g, cp, CLayer);
            }
        }
        // 数据ＮＣの記号の描き出し
        int ctNd = arrList.Count;
        // The second pass draws the held-back NC data in its original order.
        for (int i = 0; i < ctNd; i++)
        {
            ClsNcData p = new ClsNcData();
            p = (ClsNcData)arrList[i];
            p.Draw(g, cp, CLayer);
        }
    }
    /// <summary>図形を選択して、指定された図形のデータを削除する</summary>
    public void Delete(object obj)
    {
        // Removes at most one element: the first line or arc that has the same runtime type name
        // as obj and for which IsSame returns true. Other types are never removed.
        int ct = 0;
        foreach (object o in this)
        {
            if (o.GetType().ToString() == obj.GetType().ToString())
            {
                if (o.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine l = (ClsLine)o;
                    if (l.IsSame((ClsLine)obj))
                    {
                        // The loop breaks right after RemoveAt, so the foreach enumerator is not
                        // advanced over a modified ArrayList, which would throw
                        // InvalidOperationException.
                        this.RemoveAt(ct);
                        break;
                    }
                }
                else if (o.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc l = (ClsArc)o;
                    if (l.IsSame((ClsArc)obj))
                    {
                        this.RemoveAt(ct);
                        break;
                    }
                }
            }
            // ct counts every element, matching or not, so it always equals the position of o for
            // RemoveAt.
            ct++;
        }
    }
}
