/*
 * Holds ClsLine segments in an ArrayList and grows it under two rules: skip lines already present,
 * or accept only lines that touch an existing endpoint. It tests endpoint contact against a single
 * line or a whole list, and turns an ordered run of segments into bridging diagonals or
 * ClsTriangleList entries. Endpoint matching goes through ClsXYZ.Same, with or without a distance
 * pitch, and line equality goes through ClsLine.IsSameB. DXF output gathers each line's own
 * ClsLine.DxfOut strings. Every element must be a ClsLine, because each foreach casts without
 * checking.
 */
using System.Drawing;
using TalvaTia.DXF;
using TalvaTia.SET;
using TalvaTia.SYS;
using System.Collections;

namespace TalvaTia.Fig
{
    /// <summary>
    /// ラインリストクラス
    /// </summary>
    public class ClsLineList : ArrayList
    {
        public Color Col;
        public ClsLineList()
        {
        }
        /// <summary>
        /// 初期化
        /// </summary>
        public void Init()
        {
            // Removes every line but leaves Col untouched.
            this.Clear();
        }
        /// <summary>
        /// ラインデータ追加チェック
        /// 同一オブジェクトは追加しない
        /// </summary>
        /// <param name="Line">線要素</param>
        public void AddChk(ClsLine Line)
        {
            // wkBool turns true as soon as any stored line reports IsSameB with the candidate, and
            // the loop stops there. The candidate is appended only when no match was found, so an
            // empty list always accepts it.
            bool wkBool = false;
            foreach (ClsLine obj in this)
            {
                wkBool = obj.IsSameB(Line);
                if (wkBool)
                {
                    break;
                }
            }
            if (!wkBool)
            {
                Add(Line);
            }
        }
        /// <summary>
        /// ラインリスト追加
        /// </summary>
        /// <param name="dList">線要素リスト</param>
        public void AddChk(ClsLineList dList)
        {
            // Each incoming line goes through the single-line AddChk, so duplicates inside dList
            // are dropped too, not only those already stored. The work grows with the product of
            // both counts.
            foreach (ClsLine obj in dList)
            {
                AddChk(obj);
            }
        }
        /// <summary>
        /// ラインDxfデータ出力
        /// </summary>
        /// <returns>線要素Dataリスト</returns>
        public ArrayList DxfOut()
        {
            // Concatenates each line's DXF strings in list order into one flat list; an empty list
            // gives an empty result.
            ArrayList stList = new ArrayList();
            foreach (ClsLine obj in this)
            {
                ArrayList wkList = obj.DxfOut();
                foreach (string st in wkList)
                {
                    stList.Add(st);
                }
            }
            return stList;
        }
        /// <summary>
        /// ラインDxfデータ出力
        /// </summary>
        /// <param name="strFlnm">出力ファイル</param>
        public void DxfOut(string strFlnm) 
        {
            // Calls ClsSystem.AppendData once per line, so the file grows line by line in list
            // order rather than in a single write.
            foreach (ClsLine obj in this)
            {
                ArrayList wkList = obj.DxfOut();
                ClsSystem.AppendData(strFlnm, wkList);
            }
        }
        /// <summary>
        /// ラインリスト追加（端点一致）
        /// </summary>
        /// <param name="obj">線要素</param>
        /// <returns>true:add false:noAdd</returns>
        public bool AddChkEdge(ClsLine obj)
        {
            // Appends obj when either of its endpoints coincides with either endpoint of any
            // stored line, tested with the one-argument ClsXYZ.Same. An empty list never matches,
            // so the first line must be placed with Add before this method can chain onto it.
            bool wkBool = false;
            foreach (ClsLine wkObj in this)
            {
                if (wkObj.Sp.Same(obj.Sp))
                {
                    wkBool=true;
                }
                else if (wkObj.Sp.Same(obj.Ep))
                {
                    wkBool=true;
                }
                else if (wkObj.Ep.Same(obj.Sp))
                {
                    wkBool=true;
                }
                else if (wkObj.Ep.Same(obj.Ep))
                {
                    wkBool=true;
                }
                if (wkBool)
                {
                    // The break right after Add is required because an ArrayList enumerator throws
                    // once its list changes, so continuing the foreach would fail on the next
                    // step. It also keeps obj from being added more than once.
                    Add(obj);
                    break;
                }
            }
            return wkBool;
        }
        /// <summary>
        /// ラインリスト追加（端点一致）
        /// </summary>
        /// <param name="pit">接続判定距離</param>
        /// <param name="obj">線要素</param>
        /// <returns>true:add false:noAdd</returns>
        public bool AddChkEdge(double pit, ClsLine obj) 
        {
            // Same chaining rule as the overload above, but each of the four endpoint comparisons
            // passes pit to ClsXYZ.Same as the connection distance.
            bool wkBool = false;
            foreach (ClsLine wkObj in this)
            {
                if (wkObj.Sp.Same(pit, obj.Sp))
                {
                    wkBool = true;
                }
                else if (wkObj.Sp.Same(pit, obj.Ep))
                {
                    wkBool = true;
                }
                else if (wkObj.Ep.Same(pit, obj.Sp))
                {
                    wkBool = true;
                }
                else if (wkObj.Ep.Same(pit, obj.Ep))
                {
                    wkBool = true;
                }
                if (wkBool)
                {
                    Add(obj);
                    break;
                }
            }
            return wkBool;
        }
        /// <summary>
        /// ラインリスト追加（端点一致）
        /// </summary>
        /// <param name="pit">接続判定距離</param>
        /// <param name="obj">線要素</param>
        /// <returns>true:add false:noAdd</returns>
        public bool ChkEdgeB(double pit, ClsLine obj)
        {
            // Runs the same four endpoint tests with tolerance pit but only reports the result;
            // the list is not changed.
            bool wkBool = false;
            foreach (ClsLine wkObj in this)
            {
                if (wkObj.Sp.Same(pit, obj.Sp))
                {
                    wkBool = true;
                }
                else if (wkObj.Sp.Same(pit, obj.Ep))
                {
                    wkBool = true;
                }
                else if (wkObj.Ep.Same(pit, obj.Sp))
                {
                    wkBool = true;
                }
                else if (wkObj.Ep.Same(pit, obj.Ep))
                {
                    wkBool = true;
                }
                if (wkBool)
                {
                    break;
                }
            }
            return wkBool;
        }
        /// <summary>
        /// ラインリスト追加（全部の端点一致）
        /// </summary>
        /// <param name="pit">接続判定距離</param>
        /// <param name="objList">線要素リスト</param>
        /// <returns>true:add false:noAdd</returns>
        public bool ChkEdgeB(double pit, ClsLineList objList)
        {
            // Returns true as soon as any stored line and any line of objList share an endpoint
            // within pit. The inner break leaves objList's loop and the outer check then leaves
            // this list's loop. If either list is empty the result is false.
            bool wkBool = false;
            foreach (ClsLine wkObj in this)
            {
                foreach (ClsLine obj in objList) 
                {
                    if (wkObj.Sp.Same(pit, obj.Sp))
                    {
                        wkBool = true;
                    }
                    else if (wkObj.Sp.Same(pit, obj.Ep))
                    {
                        wkBool = true;
                    }
                    else if (wkObj.Ep.Same(pit, obj.Sp))
                    {
                        wkBool = true;
                    }
                    else if (wkObj.Ep.Same(pit, obj.Ep))
                    {
                        wkBool = true;
                    }
                    if (wkBool)
                    {
                        break;
                    }    
                }
                if (wkBool)
                {
                    break;
                }
            }
            return wkBool;
        }
        /// <summary>
        /// 下記の様な三角形に分割
        /// [軸]下図の接続点が０の場合
        /// 上図のように三角形に分割する
        /// o-----o-----o 
        ///  \     \   /
        ///   \     \ /
        ///    o-----o　
        /// </summary>
        /// <returns>ラインデータリスト</returns>
        public ClsLineList MakeTriangle()
        {
            ClsLineList wkList = new ClsLineList();
            // Needs at least one line, since this[0] is read without a check. wkLine holds the
            // previous line for the next comparison.
            int iCnt = this.Count;
            ClsLine wkLine = (ClsLine)this[0];
            wkList.Add(wkLine);
            for (int i = 1; i < iCnt; i++)
            {
                ClsLine wkEnd = (ClsLine)this[i];
                // When ChkSameEdge with tolerance 0.001 returns 0, a diagonal joins the previous
                // and current lines before the current line is added. Any other result adds the
                // current line directly.
                int ipos = wkLine.ChkSameEdge(0.001, wkEnd);
                if (ipos==0)
                {
                    ClsLine ss = new ClsLine(wkLine.Sp,wkEnd.Ep);
                    ClsLine ss1 = new ClsLine(wkLine.Ep, wkEnd.Sp);
                    // Keeps the shorter of two diagonals: previous start to current end (ss), or
                    // previous end to current start (ss1); a tie picks ss1. Example: previous
                    // (0,0)-(10,0) and current (2,5)-(12,5) give ss = 13 and ss1 ≈ 9.43, so ss1 is
                    // added.
                    if (ss.Length() < ss1.Length())
                    {
                        wkList.Add(ss);
                    }
                    else 
                    {
                        wkList.Add(ss1);
                    }
                    wkList.Add(wkEnd);
                    wkLine = new ClsLine(wkEnd);
                }
                else
                {
                    wkList.Add(wkEnd);
                    wkLine = new ClsLine(wkEnd);
                }
            }
            return wkList;
        }
        /// <summary>
        /// TriangleListを得る
        /// </summary>
        /// <param name="nn">データ個数</param>
        /// <returns>三角形リスト</returns>
        public ClsTriangleList MakeTriangleList(int nn)
        {
            ClsTriangleList wkDat = new ClsTriangleList();
            int iCnt = this.Count;
            // An nn of -1 uses every line; any other value limits pairing to the first nn lines
            // and must not exceed Count. Consecutive pairs give iCnt-1 triangles, so fewer than
            // two lines give an empty list.
            if (nn != -1)
            {
                iCnt = nn;
            }
            for (int i = 0; i < (iCnt-1); i++)
            {
                ClsLine wkLine0 = (ClsLine)this[i];
                ClsLine wkLine1 = (ClsLine)this[i + 1];
                ClsXYZ wkStLine0 = new ClsXYZ(wkLine0.Sp);
                ClsXYZ wkEdLine0 = new ClsXYZ(wkLine0.Ep);
                ClsXYZ wkStLine1 = new ClsXYZ(wkLine1.Sp);
                ClsXYZ wkEdLine1 = new ClsXYZ(wkLine1.Ep);
                ClsTriAngle wkAng = new ClsTriAngle();
                // Each triangle keeps both endpoints of line i and adds one endpoint of line i+1,
                // chosen by which coincidence test ClsXYZ.Same passes first. When none passes, the
                // start of line i+1 is used.
                if (wkStLine0.Same(wkStLine1))
                {
                    wkAng.Set(wkStLine0, wkEdLine0, wkEdLine1);
                }
                else if (wkStLine0.Same(wkEdLine1))
                {
                    wkAng.Set(wkStLine0, wkEdLine0, wkStLine1);
                }
                else if (wkEdLine0.Same(wkStLine1))
                {
                    wkAng.Set(wkStLine0, wkEdLine0, wkEdLine1);
                }
                else
                {
                    wkAng.Set(wkStLine0, wkEdLine0, wkStLine1);
                }
                wkDat.Add(wkAng);
            }
            return wkDat;
        }
        /// <summary>
        /// 点列との一致(交点用)
        /// </summary>
        /// <param name="pList">点リスト</param>
        /// <returns>点リスト(存在しない点のみ)</returns>
        public ClsXYZList ChkPoints(ClsXYZList pList)
        {
            ClsXYZList wkList = new ClsXYZList();
            // Returns the points of pList, in their original order, that are not an endpoint of
            // any stored line. Points lying inside a line are still returned, because ChkExist
            // looks only at endpoints.
            foreach (ClsXYZ p in pList)
            {
                bool wkBool = ChkExist(p);
                if (!wkBool)
                {
                    wkList.Add(p);
                }
            }
            return wkList;
        }
        /// <summary>
        /// 対象点が線に存在しているのか？
        /// </summary>
        /// <param name="pp">対象点</param>
        /// <returns>true:存在</returns>
        public bool ChkExist(ClsXYZ pp)
        {
            // Checks the start and then the end of each line with the one-argument ClsXYZ.Same and
            // stops at the first hit; an empty list returns false.
            bool wkBool = false;
            foreach (ClsLine wkObj in this)
            {
                ClsXYZ wkStLine0 = wkObj.Sp;
                wkBool=wkStLine0.Same(pp);    
                if (wkBool)
                {
                    break;
                }
                ClsXYZ wkEdLine0 = wkObj.Ep;
                wkBool = wkEdLine0.Same(pp);
                if (wkBool)
                {
                    break;
                }
            }
            return wkBool;
        }
        /// <summary>
        /// リストから先頭データをとる(削除しない)
        /// </summary>
        /// <returns>線リスト</returns>
        public ClsLine GetFirst()
        {
            // Returns null on an empty list instead of throwing; the line stays in the list.
            if (this.Count == 0)
            {
                return null;
            }
            ClsLine wkObj = (ClsLine) this[0];
            return wkObj;
        }
        /// <summary>
        /// 最終点を取得（削除せず）
        /// </summary>
        /// <returns>線リスト</returns>
        public ClsLine GetLast()
        {
            // Same null-on-empty rule as GetFirst, reading index Count-1.
            int iLength = this.Count;
            if (iLength == 0)
            {
                return null;
            }
            ClsLine wkObj = (ClsLine)this[iLength - 1];
            return wkObj;
        }
    }
}
