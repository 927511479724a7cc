/*
 * Holds boundary segments, each a ClsXYZList of points, and puts them into one connected chain.
 * GetSort first runs GetSort2, which takes segments out of a working copy one at a time, each
 * found by GetNoNextList because its start or end matches the current search point. GetSort3 then
 * reverses segments so that each one continues from the end of the one before, and GetXyzList can
 * merge such a chain into a single point list. Divide cuts a point list wherever a point lies in a
 * boundary set, ConvertLines turns segments into ClsLine objects, and two methods write the
 * contents to a text file and open it in Notepad.
 */
using System;
using System.Collections;
using System.Diagnostics;

using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.SolidWorks {
    /// <summary>
    /// Entries are stored untyped: most methods cast them to ClsXYZList in their foreach loops,
    /// ConvertLines checks the type first, and ExistSamePointB expects ClsXYZ points instead.
    /// </summary>
    public class ClsObjectList : ArrayList {
        public void Init() {
            Clear();
        }
        /// <summary>
        /// Reads the array as x, y, z triples and appends them all as one new segment, so six
        /// values give a two-point segment. A length that is not a multiple of three reads past the
        /// end and throws IndexOutOfRangeException.
        /// </summary>
        public void Set(double[] obj) {
            ClsXYZList xyzList = new ClsXYZList();
            int li = obj.Length;
            for (int i = 0; i < li; i += 3) {
                ClsXYZ xyz = new ClsXYZ();
                xyz.x = obj[i];
                xyz.y = obj[i + 1];
                xyz.z = obj[i + 2];
                xyzList.Add(xyz);
            }
            Add(xyzList);
        }
        /// <summary>
        /// リストのコピー
        /// </summary>
        /// <param name="oList"></param>
        public void Set(ClsObjectList oList) {
            // Appends the same segment objects, so both lists then hold the same segments. An
            // entry that is not a ClsXYZList throws InvalidCastException.
            foreach (ClsXYZList oo in oList) {
                Add(oo);
            }
        }
        //--------------------------------
        /// <summary>
        /// 線集合を並び変える
        /// </summary>
        /// <returns></returns>
        public ClsObjectList GetSort() {
            // GetSort2 only decides the order and adds each segment in the direction it was found,
            // so GetSort3 is still needed afterwards to reverse the segments that run backwards.
            ClsObjectList pw2 = GetSort2();
            ClsObjectList ppw = pw2.GetSort3();
            return ppw;
        }
        /// <summary>
        ///　線に没までのデータをデータを作成すると最後の線が逆になっていっていので
        ///  それの修正 
        /// </summary>
        /// <returns></returns>
        public ClsObjectList GetSort3() {
            ClsObjectList oList = new ClsObjectList();

            // Needs at least two segments, because this[1] is read without a check. Fewer segments
            // raise ArgumentOutOfRangeException.
            int i, j = Count;
            ClsXYZList xyz1 = (ClsXYZList)this[0];
            ClsXYZList xyz2 = (ClsXYZList)this[1];
            //新しく追加されたものと古いものをチェック
            int tp = xyz2.ChkEdgePoint(xyz1.GetSartP());
            // The first segment has no segment before it to line up with, so its direction is set
            // by checking its start point against the second segment. A positive result reverses
            // it.
            if (tp > 0) {
                xyz1 = xyz1.ExchangeSE();
            }
            oList.Add(xyz1);
            ClsXYZ xyz3 = xyz1.GetEndP();
            for (i = 1; i < j; i++) {
                ClsXYZList pp3 = (ClsXYZList)this[i];
                // xyz3 holds the end point of the last segment placed. A result of 2 reverses the
                // next segment, and any other value keeps it as it is.
                tp = pp3.ChkEdgePoint(xyz3);
                if (tp == 2) {
                    pp3 = pp3.ExchangeSE();
                }
                oList.Add(pp3);
                xyz3 = pp3.GetEndP();
            }
            return oList;
        }
        /// <summary>
        /// 境界集合作成
        /// </summary>
        /// <returns></returns>
        private ClsObjectList GetSort2() {
            // Works on a copy of the entry list, so this list keeps all of its segments. pList
            // shrinks as segments are taken, addList grows in chain order, and xyz holds the
            // oriented form of the last segment taken. An empty list throws at pList[0].
            ClsObjectList pList = new ClsObjectList();
            ClsObjectList addList = new ClsObjectList();
            pList.Set(this);
            ClsXYZList xyz = (ClsXYZList)pList[0];
            addList.Add(xyz);
            pList.RemoveAt(0);
            do {
                int c = pList.Count;
                if (c > 0) {
                    // If no remaining segment touches the search point, the loop never ends.
                    ClsXYZ pp = xyz.GetEndP();
                    int no = pList.GetNoNextList(pp);
                    if (no != -1) {
                        ClsXYZList xyz5 = (ClsXYZList)pList[no];
                        addList.Add(xyz5);
                        pList.RemoveAt(no);
                        // the next search starts at the far end of the segment just added
                        xyz = xyz5.GetSartP().IsSame(pp) ? xyz5 : xyz5.ExchangeSE();
                    }
                }
            } while (pList.Count > 0);
            return addList;

        }
        /// <summary>
        /// 次の線のNoを返す
        /// </summary>
        /// <param name="pp"></param>
        /// <returns></returns>
        public int GetNoNextList(ClsXYZ pp) {
            // Returns the index of the first segment whose start or end point IsSame pp, checking
            // the start first, or -1 if none matches. For segments [A,B] and [C,D], searching for
            // D gives 1.
            int rtn = -1;
            int i = 0;
            foreach (ClsXYZList xyz in this) {
                ClsXYZ ps = xyz.GetSartP();
                ClsXYZ pe = xyz.GetEndP();
                if (ps.IsSame(pp)) {
                    rtn = i;
                    break;
                }
                else if (pe.IsSame(pp)) {
                    rtn = i;
                    break;
                }
                i++;
            }
            return rtn;
        }
        public ClsXYZList GetXyzList() {
            // Keeps every point of the first segment and drops the first point of each later
            // segment, so chained segments [A,B] and [B,C] give A, B, C.
            ClsXYZList xyzList = new ClsXYZList();
            int i = 0;
            ClsXYZ po = new ClsXYZ();
            foreach (ClsXYZList xyz in this) {
                po = xyz.GetSartP();
                if (i == 0) xyzList.Add(po);
                i++;
                int c = xyz.Count;
                for (int j = 1; j < c; j++) {
                    ClsXYZ pp = (ClsXYZ)xyz[j];
                    xyzList.Add(pp);
                }
            }
            return xyzList;
        }
        public void GetStartEndData(string strFlnm) {
            ArrayList strList = new ArrayList();
            foreach (ClsXYZList xyz in this) {
                int c = xyz.Count;
                // Each segment needs at least one point, because xyz[c - 1] is read. A one-point
                // segment writes the same point twice.
                ClsXYZ ps = (ClsXYZ)xyz[0];
                ClsXYZ pe = (ClsXYZ)xyz[c - 1];
                string str = ps.toString3() + "," + pe.toString3();
                strList.Add(str);
            }
            ClsSystem.PutStringData(strFlnm, strList);
            Process.Start("Notepad.exe", strFlnm);
        }
        /// <summary>
        /// 境界を検索するための表示
        /// </summary>
        public void ListOut(string strFlnm) {
            // Writes each point of each segment on its own line, with a blank line after every
            // segment, then opens the file in Notepad.
            ArrayList strList = new ArrayList();
            foreach (ClsXYZList xyz in this) {
                foreach (ClsXYZ xyz1 in xyz) {
                    String str = xyz1.toString();
                    strList.Add(str);
                }
                strList.Add("");
            }
            ClsSystem.PutStringData(strFlnm, strList);
            Process.Start("NotePad.Exe", strFlnm);
        }

        /// <summary>
        /// 全寸法線に対して境界が含まれている場合に分割する
        /// </summary>
        /// <param name="dList">寸法線</param>
        /// <param name="pList">境界線集合</param>
        public ClsObjectList Divide(ClsXYZList dList,ClsObjectList pList) {
            // Splits dList at every point that also appears in any segment of pList. The split
            // point ends one piece and starts the next, so neighbouring pieces share it. For
            // P0..P3 with only P2 matching, the result is [P0,P1,P2] and [P2,P3]. If P0 matches,
            // the first piece is just [P0].
            ClsObjectList oList = new ClsObjectList();
            //分割作業
            ClsXYZList work = new ClsXYZList();
            foreach (ClsXYZ p1 in dList) {
                work.Add(p1);
                int kk = pList.ExistSamePoint(p1);
                if (kk != -1) {
                    oList.Add(work);
                    work = new ClsXYZList();
                    work.Add(p1);
                }
            }
            // Once dList has any point, work is never empty after the loop, so the last piece is
            // always added. An empty dList gives an empty result.
            if (work.Count > 0) {
                oList.Add(work);
            }
            return oList;
        }
        /// <summary>
        /// 境界線オブジェクトリストのなかで指定点と等しい座標
        /// があるかどうかをチェック
        /// </summary>
        /// <param name="pp">調査座標</param>
        /// <returns>なしは-1 有は点番号</returns>
        public int ExistSamePoint(ClsXYZ pp) {
            // Returns the position of the match inside its own segment, not the index of the
            // segment. Because 0 is a valid hit, only -1 means no match. The search stops at the
            // first point that is Same as pp.
            int no = -1;
            foreach (ClsXYZList xyzList in this) {
                ClsXYZList wXyzList = xyzList;
                int i = 0;
                foreach (ClsXYZ pp1 in wXyzList) {
                    if (pp1.Same(pp)) {
                        no = i;
                        return no;
                    }
                    i++;
                }
            }
            return no;
        }

        /// <summary>
        /// Unlike ExistSamePoint, expects the list to hold ClsXYZ points directly and returns the
        /// index of the first one that is Same as pp, or -1.
        /// </summary>
        public int ExistSamePointB(ClsXYZ pp) {
            int no = -1;
            int i = 0;
            foreach(ClsXYZ p1 in this) {
                if(p1.Same(pp)) {
                    no = i;
                    break;
                }
                i++;
            }
            return no;
        }
        /// <summary>
        /// 境界線オブジェクトリストの代表点をLINEオブジェクトに返還する
        /// </summary>
        /// <returns>linesのオブジェクトリスト</returns>
        public ClsObjectList ConvertLines() {
            ClsObjectList oList = new ClsObjectList();
            foreach(Object o in this) {
                // Matches on the full type-name string, so only entries whose runtime type has
                // exactly this name (the ClsXYZList segments that Set and Divide add) are converted.
                if(o.GetType().ToString() == "TalvaTia.Fig.ClsXYZList") {
                    // Uses only the first two points of each segment, so longer segments are cut
                    // to their first step. One-point segments throw at pp[1].
                    ClsXYZList pp = (ClsXYZList)o;
                    ClsXYZ sp = (ClsXYZ)pp[0];
                    ClsXYZ ep = (ClsXYZ)pp[1];
                    ClsLine line = new ClsLine(sp,ep);
                    oList.Add(line);
                }
            }
            return oList;
        }
    }
}
