/*
 * Holds the section sizes of a profile read from a comma-separated record and draws its outline as
 * a chain of lines and arcs. Set must fill the fields before GetFigList runs. GetFigList starts at
 * the origin, builds the straight edges from Va, Vb and T2, tilts the two inner faces by fixed
 * angle values, and rounds four corners with radii R2 and R1. Each fillet is found the same way:
 * the crossing of two offSet edges gives its centre, and the arc is then trimmed to where it meets
 * its neighbouring edges.
 */
using System;

using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SYS;

using Math = TalvaTia.SYS.ClsMath;
using SYS = TalvaTia.SYS.ClsSystem;
using Value = TalvaTia.SYS.ClsValue;

namespace TalvaTia.SolidWorks {
    public class ClsSteelC {
        public double Va = 0;
        public double Vb = 0;
        public double T1 = 0;
        public double T2 = 0;
        public double R1 = 0;
        public double R2 = 0;
        public double Ll = 0;

        public void Init() {
            Va = 0;
            Vb = 0;
            T1 = 0;
            T2 = 0;
            R1 = 0;
            R2 = 0;
            Ll = 0;
        }
        /// <summary>
        /// Fields 2 to 8 of the record fill Va through Ll in order, and the first two fields are
        /// skipped. A record with fewer than nine fields throws IndexOutOfRangeException.
        /// </summary>
        public void Set(string str) {
            string[] strs = str.Split(',');
            Va = Value.StrToDouble(strs[2]);
            Vb = Value.StrToDouble(strs[3]);
            T1 = Value.StrToDouble(strs[4]);
            T2 = Value.StrToDouble(strs[5]);
            R1 = Value.StrToDouble(strs[6]);
            R2 = Value.StrToDouble(strs[7]);
            Ll = Value.StrToDouble(strs[8]);
        }
        /// <summary>
        /// 断面データから平面形状データの取得
        /// </summary>
        /// <returns>平面形状データの取得</returns>
        public ClsFigList GetFigList() {
            ClsFigList figs = new ClsFigList();
            double aa = Math.PI / 180;
            ClsCrossPoints cross = new ClsCrossPoints();
            ClsXYZ zero = new ClsXYZ();
            // np holds the outline points, nc the fillet centres, nl the edges plus their offSet
            // copies from index 10 up, and ac the fillet arcs.
            ClsXYZ[] np = new ClsXYZ[15];
            for (int i = 0; i < np.Length;i++ ){
                np[i] = new ClsXYZ(zero);
            }
            ClsXYZ[] nc = new ClsXYZ[5];
            for (int i = 0; i < nc.Length;i++) {
                nc[i] = new ClsXYZ(zero);
            }
            ClsLine[] nl = new ClsLine[20];
            ClsArc[] ac = new ClsArc[10];

            // The outer edges run from the origin up by Va, across by Vb and down by T2. With Va
            // 100, Vb 50 and T2 8, np[3] sits at (50, 92) until the first fillet moves it.
            np[1].y += Va;
            nl[0] = new ClsLine(np[0], np[1]);
            np[2].Set(np[1]);
            np[2].x += Vb;
            nl[1] = new ClsLine(np[1], np[2]);
            np[3].Set(np[2]);
            np[3].y -= T2;
            nl[2] = new ClsLine(np[2], np[3]);
            nl[10] = nl[2].offSet(R2, np[1]);

            // The first inner face passes through the middle of its span at height Va - T2 and is
            // tilted by the values 5 and 185 scaled by aa. np[4] and np[6] are only temporary ends
            // that the fillets replace.
            np[5].x += Vb / 2; np[5].y += Va - T2;
            np[4] = np[5].polarToRect(Vb / 2, 5 * aa);
            np[6] = np[5].polarToRect(Vb / 2, 185 * aa);
            nl[3] = new ClsLine(np[4], np[6]);
            nl[11] = nl[3].offSet(R2, np[1]);
            cross = nl[10].crsll(nl[11]);
            // The first fillet centre is the crossing of the offSet copies of the tip edge and the
            // inner face. The arc's crossing with that face gives np[4], and np[3] is moved level
            // with the centre.
            nc[0].Set(cross.pa);
            ac[0] = new ClsArc(nc[0], R2);
            cross = ac[0].crsrl(nl[3]);
            np[4].Set(cross.pa);
            np[3].y = nc[0].y;
            ac[0] = new ClsArc(nc[0], np[4], np[3]);
            nl[2] = new ClsLine(np[2], np[3]);
            nl[12] = nl[3].offSet(R1, np[0]);
            np[7].x += T1;
            np[7].y = np[5].y;
            np[8].x += T1;
            // np[10] is still the origin at this point, so np[8] gets height 0 for now. nl[4] is
            // the vertical line x = T1 either way, and np[8].y is reset to the next fillet
            // centre's height further down.
            np[8].y = np[10].y;
            nl[4] = new ClsLine(np[7], np[8]);
            nl[13] = nl[4].offSet(R1, np[2]);
            cross = nl[12].crsll(nl[13]);
            nc[1].Set(cross.pa);
            ac[1] = new ClsArc(nc[1], R1);
            cross = ac[1].crsrl(nl[3]);
            np[6].Set(cross.pa);
            np[7].y = nc[1].y;
            ac[1] = new ClsArc(nc[1], np[6], np[7]);
            nl[3] = new ClsLine(np[4], np[6]);

            // The second inner face mirrors the first top to bottom: it passes through (Vb/2, T2)
            // and uses the values 175 and -5.
            np[10].x += Vb / 2; np[10].y += T2;
            np[9] = np[10].polarToRect(Vb / 2, 175 * aa);
            np[11] = np[10].polarToRect(Vb / 2, -5 * aa);
            nl[5] = new ClsLine(np[9], np[11]);
            nl[14] = nl[5].offSet(R1, np[1]);
            cross = nl[13].crsll(nl[14]);
            nc[2].Set(cross.pa);

            np[8].y = nc[2].y;
            ac[2] = new ClsArc(nc[2], R1);
            cross = ac[2].crsrl(nl[5]);
            np[9].Set(cross.pa);
            ac[2] = new ClsArc(nc[2], np[8], np[9]);
            nl[4] = new ClsLine(np[7], np[8]);
            nl[15] = nl[5].offSet(R2, np[0]);
            cross = nl[15].crsll(nl[10]);
            nc[3].Set(cross.pa);
            ac[3] = new ClsArc(nc[3], R2);
            cross = ac[3].crsrl(nl[5]);
            np[11].Set(cross.pa);
            np[12].Set(nc[3]);
            // The last fillet ends on the edge x = Vb at its centre's height. The closing edges go
            // down from there to (Vb, 0) and then back to the origin.
            np[12].x = np[0].x + Vb;
            ac[3] = new ClsArc(nc[3], np[12], np[11]);
            nl[5] = new ClsLine(np[9], np[11]);
            np[13].Set(np[12]);
            np[13].y = np[0].y;
            nl[6] = new ClsLine(np[12], np[13]);
            nl[7] = new ClsLine(np[13], np[0]);
            // Figures are added in drawing order around the outline, with fillet arcs between
            // edges: twelve in all, eight lines and four arcs.
            figs.Add(nl[0]);
            figs.Add(nl[1]);
            figs.Add(nl[2]);
            figs.Add(ac[0]);

            figs.Add(nl[3]);
            figs.Add(ac[1]);
            figs.Add(nl[4]);
            figs.Add(ac[2]);
            figs.Add(nl[5]);
            figs.Add(ac[3]);

            figs.Add(nl[6]);
            figs.Add(nl[7]);
            return figs;
        }
    }
}
