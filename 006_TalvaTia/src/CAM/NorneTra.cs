/*
 * Maps a fraction of a cam motion (0 to 1) to a fraction of its displacement, using one of several
 * curve shapes chosen by an integer type, and also keeps angle/radius cam points and lists files
 * under a folder. GetCAM(typ, no, cnt) turns a step index into a fraction and passes it to
 * GetCAM(typ, xx), which picks a closed formula or one of the private piecewise curve methods.
 * ClsCamData converts between a point and an angle/radius pair measured from a given centre, and
 * writes or reads that pair as comma-separated text. ClsFileList walks a directory tree
 * recursively and collects every file path. The three classes share no state.
 */
namespace TalvaTia.CAM
{
    using System;
    using TalvaTia.Fig;

    /// <summary>
    /// C ClsCamCurve
    /// </summary>
    public class ClsCamCurve
    {
        /// <summary>
        /// Values for the typ argument of GetCAM; CAM_CURVE_NON and any value not listed here fall
        /// to the linear default.
        /// </summary>
        public const int CAM_CURVE_NON = (0);
        public const int CAM_CURVE_TOUSOKUDO = (1);
        public const int CAM_CURVE_SIN = (2);
        public const int CAM_CURVE_HENDAIKEI = (3);			//変形台形
        public const int CAM_CURVE_HENSEIGEN = (4);			//変成弦
        public const int CAM_CURVE_BESTEHORN = (5);			//Besthorn曲線
        public const int CAM_CURVE_HENTOSOKU = (6);			//変形等速度
        public const int CAM_CURVE_HENSIGN = (7);			//変形サイン
        public const int CAM_CURVE_KASOKUDO = (8);			//加速度曲線
        public const int CAM_CURVE_GENSOKUDO = (9);			//減速度曲線
        public const int CAM_CURVE_TRAPEKU = (10);			//トラペクロイド

        /// <summary>
        /// Indexed by the CAM_CURVE_ constants, so index 0 is blank. Neither this array nor Name is
        /// read by GetCAM.
        /// </summary>
        public String[] CamName =
        {
            "",
            "等速度", "サイン", "変形台形", "変形正弦", "ベステホルン",
            "変形等速度", "変形サイン", "加速度", "減速度", "トラペクロイド",
            };

        public String Name = "";

        public ClsCamCurve() { Init(); }
        /// <summary>
        /// Init
        /// </summary>
        public void Init() { Name = ""; }
        /// <summary>
        /// Set
        /// </summary>
        /// <param name="str"></param>
        public void Set(String str) { Name = str; }
        /// <summary>
        /// GetCAM
        /// </summary>
        /// <param name="typ"></param>
        /// <param name="no"></param>
        /// <param name="cnt"></param>
        /// <returns></returns>
        public double GetCAM(int typ, int no, int cnt)
        {
            // Step no of cnt becomes a fraction; for example no=3, cnt=12 gives 0.25. This is
            // double division, so cnt=0 yields infinity or NaN rather than an exception.
            double xx = (double)(no) / (double)(cnt);
            double dd = GetCAM(typ, xx);
            return (dd);
        }
        /// <summary>
        /// GetCAM
        /// </summary>
        /// <param name="typ"></param>
        /// <param name="xx"></param>
        /// <returns></returns>
        public double GetCAM(int typ, double xx)
        {
            double dd = 0.0, PI2 = (2.0 * Math.PI);

            // For each case, x=0 returns 0 and x=1 returns 1 (to rounding). Outside 0..1 the
            // piecewise curves return 0, while the closed formulas keep extrapolating.
            switch (typ)
            {
                // CAMsign_Curve spans 0..2, so halving gives 0..1; x=0.5 gives (1-cos(π/2))/2 =
                // 0.5.
                case CAM_CURVE_SIN: dd = CAMsign_Curve(xx) / 2.0; break;            //サイン
                case CAM_CURVE_HENDAIKEI: dd = CAMhend_Curve(xx); break;            //変形台形
                case CAM_CURVE_HENSEIGEN: dd = CAMhens_Curve(xx); break;            //変成弧
                case CAM_CURVE_BESTEHORN: dd = CAMbest_Curve(xx); break;            //Besthorn曲線
                case CAM_CURVE_HENTOSOKU: dd = CAMhent_Curve(xx); break;            //変形等速度
                // Same expression as CAMbest_Curve, so this type and CAM_CURVE_BESTEHORN return
                // identical values.
                case CAM_CURVE_HENSIGN: dd = xx - Math.Sin(xx*PI2) /PI2; break;     //変形サイン
                // Ends of the motion stay at 0 and 1 because sin(0)=sin(π)=0. At x=0.5 this case
                // gives 0.5+1/π ≈ 0.818 and the next case gives ≈ 0.182.
                case CAM_CURVE_KASOKUDO: dd = xx + Math.Sin(Math.PI*xx) /Math.PI; break; //加速度
                case CAM_CURVE_GENSOKUDO: dd = xx - Math.Sin(Math.PI*xx) /Math.PI; break;//減速度
                case CAM_CURVE_TRAPEKU: dd = CAMtrapecloid_Curve(xx); break;        //トラペクロイド

                case CAM_CURVE_TOUSOKUDO: //等速度
                default: dd = (double)(xx); break;								    	//等速度
            }
            return dd;
        }
        /// <summary>
        /// CAMsign_Curve (正弦運動)
        /// </summary>
        /// <param name="xx"></param>
        /// <returns></returns>
        private double CAMsign_Curve(double xx)
        {
            // Returns 0 at x=0 and 2 at x=1; the caller divides by 2.
            double dd = 1.0 - Math.Cos(xx*Math.PI);
            return dd;
        }
        /// <summary>
        /// CAMhend_Curve (変形台形)
        /// </summary>
        /// <param name="th_cnt"></param>
        /// <returns></returns>
        private double CAMhend_Curve(double th_cnt)
        {
            double dd, B, C, E, G, L, N, Q, PI;
            PI = Math.PI;
            E = 0.125;
            // With E=0.125 the interval splits at E, 0.5-E, 0.5+E and 1-E. The constants evaluate
            // to B≈4.888, G≈0.389 and C≈0.0177.
            B = 1.0 / (0.25 - E + 2.0 * E / PI);
            G = 2.0 * E * B / PI;
            C = G * E - 2.0 * E * G / PI;
            Q = 0.5 - 2.0 * E;
            L = B * Q + G;
            N = 0.5 * B * Q * Q + G * Q + C;
            dd = 0.0;
            if (0.0 <= th_cnt && th_cnt <= E) {
                // At th_cnt=E the sine term is at its peak, so this gives G·E-2EG/π = C, which
                // matches the next segment's value at its start.
                dd = G * th_cnt - 2.0 * E * G / PI * Math.Sin(0.5 * PI * th_cnt / E);
            } else if (E < th_cnt && th_cnt <= 0.5 - E) {
                dd = 0.5 * B * (th_cnt - E) * (th_cnt - E) + G * (th_cnt - E) + C;
            } else if (0.5 - E < th_cnt && th_cnt <= 0.5 + E) {
                Q = th_cnt - 0.5 + E;
                dd = 2.0 * G * E / PI * (1.0 - Math.Cos(0.5 * PI * Q / E)) + L * Q + N;
            } else if (0.5 + E < th_cnt && th_cnt <= 1.0 - E) {
                Q = th_cnt - 0.5 - E;
                dd = -0.5 * B * Q * Q + L * Q + 1.0 - N;
            } else if (1.0 - E < th_cnt && th_cnt <= 1.0) {
                Q = th_cnt - 1.0 + E;
                // At th_cnt=1, Q=E and the cosine term is -2GE/π, so the sum is G·E-2GE/π+1-C = 1.
                dd = 2.0 * G * E / PI * (Math.Cos(0.5 * PI * Q / E) - 1.0) + G * Q + 1.0 - C;
            }
            return dd;
        }

        /// <summary>
        /// CAMhens_Curve (変成弧曲線)
        /// </summary>
        /// <param name="th_cnt"></param>
        /// <returns></returns>
        private double CAMhens_Curve(double th_cnt)
        {
            double dd, B, C;
            double E = 0.125;
            // With E=0.125 this gives B≈5.528, G≈0.440 and C≈0.020. L=1-C mirrors C for the last
            // segment.
            B = 1.0 / (2.0 * E / Math.PI + (2.0 - 8.0 * E) / Math.PI / Math.PI);
            double G = 2.0 * E * B / Math.PI;
            C = G * E - 2.0 * E * G / Math.PI;
            double L = 1.0 - C;
            dd = 0.0;
            if (0.0 <= th_cnt && th_cnt <= E) {
                dd = G * th_cnt - 2.0 * E * G / Math.PI * Math.Sin(Math.PI / 2.0 * th_cnt / E);
            } else if (E < th_cnt && th_cnt <= 1.0 - E) {
                double N = (1.0 - 2.0 * E);
                // Middle cosine segment; at th_cnt=0.5 the cosine argument is π/2, giving
                // ≈0.315+0.165+0.020 ≈ 0.5.
                dd = N * N * B / Math.PI / Math.PI * (1.0 - Math.Cos((th_cnt - E) * Math.PI / N)) + G * (th_cnt - E) + C;
            } else if (1.0 - E < th_cnt && th_cnt <= 1.0) {
                double N = th_cnt - 1.0 + E;
                dd = 2.0 * E * G / Math.PI * (Math.Cos(Math.PI / 2 * N / E) - 1.0) + G * N + L;
            }
            return dd;
        }
        /// <summary>
        /// CAMbest_Curve (Besthorn曲線)
        /// </summary>
        /// <param name="th_cnt"></param>
        /// <returns></returns>
        private double CAMbest_Curve(double th_cnt)
        {
            double Ts2 = 2.0 * Math.PI;
            // For example, x=0.25 gives 0.25-1/(2π) ≈ 0.091.
            double dd = th_cnt - Math.Sin(Ts2 * th_cnt) / Ts2;
            return dd;
        }

        /// <summary>
        /// CAMhent_Curve (変形等速度)
        /// </summary>
        /// <param name="th_cnt"></param>
        /// <returns></returns>
        private double CAMhent_Curve(double th_cnt)
        {
            double dd, B, C, E, G, L, N, P, Q, PI, PI2, R, V;
            PI = Math.PI;
            PI2 = PI * PI;
            E = 0.0625;
            G = 0.25;
            // E=0.0625 and G=0.25 set five segments, with a straight line from G to 1-G. B comes
            // out near 8.013, which makes the slope N = 2GB/π ≈ 1.275.
            B = PI / 2.0 / (-0.5464790894703255 * E * G + -0.7267604552648372 * G * G + G);
            L = 2.0 * E * B / PI;
            C = 2.0 * E * E * B / PI * 3.633802276324186E-01;
            N = 2.0 * G * B / PI;
            P = G - E;
            // P is the displacement at th_cnt=G (≈0.181), where the straight segment starts; Q=1-P
            // and R=1-C are used for the mirrored upper segments.
            P = 4.0 * P * P * B / PI2 + L * P + C;
            Q = 1.0 - P;
            R = 1.0 - C;
            // V is scratch: it holds the segment width G-E in segments two and four and the offset
            // from 1-E in the last.
            V = dd = 0.0;
            if (0.0 <= th_cnt && th_cnt <= E) {
                dd = 2.0 * E * B * th_cnt / PI - 4.0 * E * E * B / PI2 * Math.Sin(PI / 2.0 * th_cnt / E);
            } else if (E < th_cnt && th_cnt <= G) {
                V = G - E;
                dd = 4.0 * V * V * B / PI2 * (1.0 - Math.Cos(PI / 2.0 * (th_cnt - E) / V)) + L * (th_cnt - E) + C;
            } else if (G < th_cnt && th_cnt <= 1.0 - G) {
                // At th_cnt=0.5 this gives 1.275·0.25+0.181 ≈ 0.5.
                dd = N * (th_cnt - G) + P;
            } else if (1.0 - G < th_cnt && th_cnt <= 1.0 - E) {
                V = G - E;
                // dd first holds the offset from 1-G and is then overwritten with the result.
                dd = th_cnt - 1.0 + G;
                dd = 4.0 * V * V * B / PI2 * Math.Sin(PI / 2.0 * dd / V) - 2.0 * V * B / PI * dd + N * dd + Q;
            } else if (1.0 - E < th_cnt && th_cnt <= 1.0) {
                V = th_cnt - 1.0 + E;
                // At th_cnt=1 this gives ≈ -0.0127+0.0199+0.9928 ≈ 1.
                dd = 4.0 * E * E * B / PI2 * (Math.Cos(PI / 2 * V / E) - 1.0) + L * V + R;
            }
            return dd;
        }
        /// <summary>
        /// CAMtrapecloid_Curve
        /// </summary>
        /// <param name="th_cnt"></param>
        /// <returns></returns>
        private double CAMtrapecloid_Curve(double th_cnt)
        {
            double dd;
            double E = 0.125;
            // Breakpoints G≈0.319 and H≈0.569; H-G always equals 2E, so the cosine in the third
            // segment runs from 0 to π.
            double G = (2.0 - 6.0 * E + Math.PI * E) / (Math.PI + 2.0);
            double H = (2.0 - 2.0 * E + 3.0 * Math.PI * E) / (Math.PI + 2.0);
            double A, B, C, P, R, S;
            double U = 0.17852427930451387 * E * E;
            double V = 1.6366197723675815 * E * G;
            double W = 0.5 * G * G;
            double X = 0.23133503779823025 * (1.0 - H) * (1.0 - H);

            // A is the reciprocal of the summed terms U..X (≈6.17 here); B, R, C, P and S all
            // scale from it.
            A = 1.0 / (U + V + W + X);
            B = 2.0 * E * A / 3.1415926535897931;
            R = B * E * 0.3633802276324186;
            C = A * (G - E) + B;
            P = (0.5 * A * (G - E) + B) * (G - E) + R;
            S = 8.0 * E * E * A / Math.PI / Math.PI + 2.0 * C * E + P;
            dd = 0.0;
            if (0.0 <= th_cnt && th_cnt <= E) {
                dd = B * th_cnt - 2.0 * B * E / Math.PI * Math.Sin(Math.PI / 2.0 * th_cnt / E);
            } else if (E < th_cnt && th_cnt <= G) {
                dd = 0.5 * A * (th_cnt - E) * (th_cnt - E) + B * (th_cnt - E) + R;
            } else if (G < th_cnt && th_cnt <= H) {
                // At th_cnt=H the cosine is -1, and the value equals S, which the last segment
                // also returns at H.
                dd = 2.0 * B * E / Math.PI * (1.0 - Math.Cos(Math.PI / 2.0 * (th_cnt - G) / E)) + C * (th_cnt - G) + P;
            } else if (H < th_cnt && th_cnt <= 1.0) {
                double D = 4.0 * (1.0 - H) * (1.0 - H) * A / Math.PI / Math.PI;
                double F = Math.Cos(Math.PI / 2.0 * (th_cnt - H) / (1.0 - H));
                // At th_cnt=1, F=0, so the result is -D+C(1-H)+S ≈ -0.4635+0.7280+0.7354 ≈ 1.
                dd = D * (F - 1.0) + C * (th_cnt - H) + S;
            }
            return dd;
        }

    }
}
namespace TalvaTia.CAM
{
    using System;
    using TalvaTia.Fig;
    using TalvaTia.SYS;

    /// <summary>
    /// CamData
    /// </summary>
    public class ClsCamData
    {
        public int No = 0;
        /// <summary>
        /// Ang is kept in degrees (GetXYZ converts it with π/180). Rad is the distance from the
        /// centre, and pp is the matching point.
        /// </summary>
        public double Ang = 0.0;
        public double Rad = 0.0;
        public ClsXYZ pp = new ClsXYZ();

        /// <summary>
        /// ClsCamData
        /// </summary>
        public ClsCamData() { Init(); }
        /// <summary>
        /// Init
        /// </summary>
        public void Init()
        {
            No = 0; Ang = 0.0; Rad = 0.0;
            // Gives the instance a new pp rather than resetting the old one.
            pp = new ClsXYZ();
        }
        /// <summary>
        /// Set
        /// </summary>
        /// <param name="ang"></param>
        /// <param name="rr"></param>
        public void Set(double ang, double rr) { Ang = ang; Rad = rr; }
        /// <summary>
        /// Set
        /// </summary>
        /// <param name="obj"></param>
        public void Set(ClsCamData obj)
        {
            No = obj.No;
            Ang = obj.Ang; Rad = obj.Rad;
            // pp is filled through its own Set, so this instance keeps its own pp object.
            pp.Set(obj.pp);
        }

        /// <summary>
        /// GetXYZ
        /// </summary>
        /// <param name="pc"></param>
        /// <returns></returns>
        public ClsXYZ GetXYZ(ClsXYZ pc)
        {
            double ka = Ang * Math.PI / 180.0;
            // pp is replaced by the object polarToRect returns, and that same reference is
            // returned to the caller.
            pp = pc.polarToRect(Rad, ka);
            return pp;
        }
        /// <summary>
        /// GetAngRad
        /// </summary>
        /// <param name="pc"></param>
        public void GetAngRad(ClsXYZ pc)
        {
            // Works from the stored pp, so pp must already be set, for example by GetXYZ or Set.
            double dd = pp.Distance3D(pc); Rad = dd;
            dd = pc.aTan3(pp) * 180.0 / Math.PI;
            // Negative angles are moved into 0..360; for example -90 becomes 270.
            if (dd < 0.0) dd += 360.0; Ang = dd;
        }
        /// <summary>
        /// toString
        /// </summary>
        /// <returns></returns>
        public String toString()
        {
            // Five fields of width 10 with three decimals: angle, radius, x, y, z.
            String str = Ang.ToString("##0.000").PadLeft(10) + ",";
            str += Rad.ToString("##0.000").PadLeft(10) + ",";
            str += pp.x.ToString("##0.000").PadLeft(10) + ",";
            str += pp.y.ToString("##0.000").PadLeft(10) + ",";
            str += pp.z.ToString("##0.000").PadLeft(10);
            return str;
        }
        /// <summary>
        /// toList
        /// </summary>
        /// <returns></returns>
        public String toList()
        {
            // "###" has no required digit, so No=0 prints as three blanks. The line ends with a
            // comma after Rad.
            String str = No.ToString("###").PadLeft(3, ' ') + ",";
            str += Ang.ToString("##0.000").PadLeft(9, ' ') + ",";
            str += Rad.ToString("##0.000").PadLeft(9, ' ') + ",";
            return str;
        }
        /// <summary>
        /// toList2
        /// </summary>
        /// <returns></returns>
        public String toList2()
        {
            // Leaves out No, so Ang sits in field 0 instead of field 1 as in toList.
            String str = "";
            str += Ang.ToString("##0.000").PadLeft(9, ' ') + ",";
            str += Rad.ToString("##0.000").PadLeft(9, ' ') + ",";
            return str;
        }

        /// <summary>
        /// GetListData
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        public ClsCamData GetListData(String str)
        {
            // Reads fields 0, 1 and 2 as No, Ang, Rad, the order toList writes them. pp is left
            // unchanged and the same instance is returned for chaining.
            String sp = ClsValue.GetStrCommaPos(str, 0);
            No = ClsValue.StrToInt(sp);
            sp = ClsValue.GetStrCommaPos(str, 1);
            Ang = ClsValue.StrToDouble(sp);
            sp = ClsValue.GetStrCommaPos(str, 2);
            Rad = ClsValue.StrToDouble(sp);
            return this;
        }
    }
}
namespace TalvaTia.BackUp
{
    using System;
    using System.Collections;
    using System.IO;


    /// <summary>
    /// ClsFileList
    /// </summary>
    public class ClsFileList
    {
        /// <summary>
        /// GetFileList
        /// </summary>
        /// <param name="strPath"></param>
        /// <returns></returns>
        public ArrayList GetFileList(String strPath)
        {
            ArrayList a = new ArrayList();
            // A missing path returns an empty list rather than throwing. Exceptions from GetFiles
            // or GetDirectories, such as on an unreadable folder, reach the caller.
            if (Directory.Exists(strPath))
            {
                // 直下のファイルから取得する
                String[] files = Directory.GetFiles(strPath);
                int n = files.Length;
                for (int i = 0; i < n; i++)
                {
                    a.Add(files[i]);
                }

                // ディレクトリを取得する
                String[] dirs = Directory.GetDirectories(strPath);
                int m = dirs.Length;
                for (int j = 0; j < m; j++)
                {
                    // Each subfolder is searched depth-first, and its files are appended after
                    // this folder's own files.
                    ArrayList ss = GetFileList(dirs[j]);
                    foreach (String st in ss)
                    {
                        a.Add(st);
                    }
                }
            }
            return a;
        }
    }
}
