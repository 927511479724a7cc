/*
 * Builds flat outline drawings as lists of straight segments. Each class holds public width fields
 * d1… and height fields h1…, and its GetFigList turns them into ClsXYZ points with z = 0, joined
 * by ClsLine segments that are added to a new ClsFigList. Every width is halved before use, so the
 * drawn profile runs from x = 0 out to half of each width, with y measured up from 0. The fields
 * must be set before GetFigList is called; it reads them, keeps nothing between calls, and returns
 * a fresh list each time. Each list holds one closed outline, and most classes add its segments in
 * walking order, so each one starts where the previous one ended.
 */
using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.SolidWorks.Tanzo
{
    /// <summary>
    /// バルコニーと門型フレーム取り合い
    /// </summary>
    public class ClsTanzo02_03
    {
        /// <summary>
        /// Full widths; GetFigList halves each and uses the half as an x coordinate, so the outline
        /// spans from x = 0 to d/2.
        /// </summary>
        public double d1 = 0.0;
        public double d2 = 0.0;
        /// <summary>
        /// Heights are used directly as y coordinates: h1 is the step level along x = 0 and h2 the
        /// level of the far top edge.
        /// </summary>
        public double h1 = 0.0;
        public double h2 = 0.0;
        public double h3 = 0.0;

        /// <summary>
        /// Walks (0,h2), (0,h1), (hd1,h1), (hd1,0), (hd2,0), (hd2,h2) and back to (0,h2), six
        /// segments in all. For d1 = 200, d2 = 400, h1 = 300, h2 = 500 the points are (0,500),
        /// (0,300), (100,300), (100,0), (200,0), (200,500). With every field left at zero, all six
        /// segments have zero length.
        /// </summary>
        public TalvaTia.FigList.ClsFigList GetFigList()
        {

            double hd1 = 0.5 * d1;
            double hd2 = 0.5 * d2;

            ClsFigList figList = new ClsFigList();

            ClsXYZ pA0 = new ClsXYZ(0.0, h2, 0.0);
            ClsXYZ pB0 = new ClsXYZ(0.0, h1, 0.0);
            ClsLine line0 = new ClsLine(pA0, pB0);
            figList.Add(line0);

            ClsXYZ pA1 = new ClsXYZ(hd1, h1, 0.0);
            ClsLine line1 = new ClsLine(pB0, pA1);
            figList.Add(line1);

            ClsXYZ pA2 = new ClsXYZ(hd1, 0.0, 0.0);
            ClsLine line2 = new ClsLine(pA1, pA2);
            figList.Add(line2);

            ClsXYZ pA3 = new ClsXYZ(hd2, 0.0, 0.0);
            ClsLine line3 = new ClsLine(pA2, pA3);
            figList.Add(line3);


            ClsXYZ pA4 = new ClsXYZ(hd2, h2, 0.0);
            ClsLine line4 = new ClsLine(pA3, pA4);
            figList.Add(line4);


            // Returns to the first point, so the six segments form a closed polygon.
            ClsLine line5 = new ClsLine(pA4, pA0);
            figList.Add(line5);


            return figList;
        }
    }

    /// <summary>
    /// バルコニーと門型フレーム取り合い
    /// </summary>
    public class ClsTanzo02_04
    {
        /// <summary>
        /// Full widths, each halved in GetFigList; d4 sets the x where the top step starts and d1
        /// the x where it ends after dropping by h3.
        /// </summary>
        public double d1 = 0.0;
        public double d2 = 0.0;
        public double d3 = 0.0;
        public double d4 = 0.0;
        public double h1 = 0.0;
        public double h2 = 0.0;
        public double h3 = 0.0;
        public double h4 = 0.0;

        /// <summary>
        /// Eight-segment closed outline: (0,h2), (0,h1), (hd4,h1), (hd1,h1-h3), (hd3,h1-h3),
        /// (hd3,0), (hd2,0), (hd2,h2), then back to (0,h2).
        /// </summary>
        public TalvaTia.FigList.ClsFigList GetFigList()
        {

            double hd1 = 0.5 * d1;
            double hd2 = 0.5 * d2;
            double hd3 = 0.5 * d3;
            double hd4 = 0.5 * d4;

            ClsFigList figList = new ClsFigList();

            ClsXYZ pA0 = new ClsXYZ(0.0, h2, 0.0);
            ClsXYZ pB0 = new ClsXYZ(0.0, h1, 0.0);
            ClsLine line0 = new ClsLine(pA0, pB0);
            figList.Add(line0);

            ClsXYZ pA1 = new ClsXYZ(hd4, h1, 0.0);
            ClsLine line1 = new ClsLine(pB0, pA1);
            figList.Add(line1);

            // Joins (hd4,h1) to (hd1,h1-h3), which is a sloped segment unless d4 equals d1; for d4
            // = 300, d1 = 200, h1 = 500, h3 = 100 it runs from (150,500) to (100,400).
            ClsXYZ pA2 = new ClsXYZ(hd1, h1 - h3, 0.0);
            ClsLine line2 = new ClsLine(pA1, pA2);
            figList.Add(line2);

            ClsXYZ pA3 = new ClsXYZ(hd3, h1 - h3, 0.0);
            ClsLine line3 = new ClsLine(pA2, pA3);
            figList.Add(line3);

            ClsXYZ pA4 = new ClsXYZ(hd3, 0.0, 0.0);
            ClsLine line4 = new ClsLine(pA3, pA4);
            figList.Add(line4);

            ClsXYZ pA5 = new ClsXYZ(hd2, 0.0, 0.0);
            ClsLine line5 = new ClsLine(pA4, pA5);
            figList.Add(line5);

            ClsXYZ pA6 = new ClsXYZ(hd2, h2, 0.0);
            ClsLine line6 = new ClsLine(pA5, pA6);
            figList.Add(line6);

            ClsLine line7 = new ClsLine(pA6, pA0);
            figList.Add(line7);


            return figList;
        }
    }

    /// <summary>
    /// バルコニーと門型フレーム取り合い
    /// </summary>
    public class ClsTanzo02_05
    {
        public double d1 = 0.0;
        public double d2 = 0.0;
        public double d3 = 0.0;
        public double d4 = 0.0;
        public double h1 = 0.0;
        public double h2 = 0.0;
        public double h3 = 0.0;
        public double h4 = 0.0;
        public double h5 = 0.0;

        /// <summary>
        /// Ten-segment closed outline with two notches: the x = 0 edge stops at h1 - h3, steps out
        /// to hd4, rises to h1, moves to hd1, drops to h1 - h4, moves to hd3, then goes down to y =
        /// 0 before crossing to hd2 and rising to h2.
        /// </summary>
        public TalvaTia.FigList.ClsFigList GetFigList()
        {

            double hd1 = 0.5 * d1;
            double hd2 = 0.5 * d2;
            double hd3 = 0.5 * d3;
            double hd4 = 0.5 * d4;

            ClsFigList figList = new ClsFigList();

            ClsXYZ pA0 = new ClsXYZ(0.0, h2, 0.0);
            ClsXYZ pA1 = new ClsXYZ(0.0, h1 - h3, 0.0);
            ClsLine line0 = new ClsLine(pA0, pA1);
            figList.Add(line0);

            // Reusing pA1.y keeps this step exactly level with the end of the x = 0 edge.
            ClsXYZ pA2 = new ClsXYZ(hd4, pA1.y, 0.0);
            ClsLine line1 = new ClsLine(pA1, pA2);
            figList.Add(line1);

            ClsXYZ pA3 = new ClsXYZ(hd4, h1, 0.0);
            ClsLine line2 = new ClsLine(pA2, pA3);
            figList.Add(line2);

            ClsXYZ pA4 = new ClsXYZ(hd1, h1, 0.0);
            ClsLine line3 = new ClsLine(pA3, pA4);
            figList.Add(line3);

            ClsXYZ pA5 = new ClsXYZ(hd1, h1 - h4, 0.0);
            ClsLine line4 = new ClsLine(pA4, pA5);
            figList.Add(line4);

            ClsXYZ pA6 = new ClsXYZ(hd3, h1 - h4, 0.0);
            ClsLine line5 = new ClsLine(pA5, pA6);
            figList.Add(line5);

            ClsXYZ pA7 = new ClsXYZ(hd3, 0.0, 0.0);
            ClsLine line6 = new ClsLine(pA6, pA7);
            figList.Add(line6);

            ClsXYZ pA8 = new ClsXYZ(hd2, 0.0, 0.0);
            ClsLine line7 = new ClsLine(pA7, pA8);
            figList.Add(line7);

            ClsXYZ pA9 = new ClsXYZ(hd2, h2, 0.0);
            ClsLine line8 = new ClsLine(pA8, pA9);
            figList.Add(line8);

            ClsLine line9 = new ClsLine(pA9, pA0);
            figList.Add(line9);


            return figList;
        }
    }

    /// <summary>
    /// 通常のフレームと門型フレーム取り合い
    /// </summary>
    public class ClsTanzo02_06
    {
        public double d1 = 0.0; //門型の端から端の部分
        /// <summary>
        /// Also full widths halved in GetFigList: d2 places the edge that rises the full h1, and d3
        /// places the edge that stops at h1 - h2.
        /// </summary>
        public double d2 = 0.0;
        public double d3 = 0.0;

        public double h1 = 0.0; //通常梁下端から下がる部分の全長
        /// <summary>
        /// Depth of the step cut down from h1 between hd1 and hd3.
        /// </summary>
        public double h2 = 0.0;

        /// <summary>
        /// Adds a reference line on x = 0 first, then a separate six-segment closed outline that
        /// starts at (hd2,0) and touches x = 0 only when d2 is zero.
        /// </summary>
        public TalvaTia.FigList.ClsFigList GetFigList()
        {
            double hd1 = 0.5 * d1;
            double hd2 = 0.5 * d2;
            double hd3 = 0.5 * d3;

            ClsFigList figList = new ClsFigList();

            // The x = 0 line overshoots the range 0 to h1 by 5 units at each end; for h1 = 400 it
            // runs from y = -5 to y = 405.
            ClsXYZ pA0 = new ClsXYZ(0.0, -5.0, 0.0);
            ClsXYZ pB0 = new ClsXYZ(0.0, h1 + 5, 0.0);
            ClsLine line0 = new ClsLine(pA0, pB0);
            figList.Add(line0);

            
            ClsXYZ pA1 = new ClsXYZ(hd2, 0, 0.0);
            ClsXYZ pA2 = new ClsXYZ(hd2, h1, 0.0);
            ClsLine line2 = new ClsLine(pA1, pA2);
            figList.Add(line2);

            ClsXYZ pA3 = new ClsXYZ(hd1, pA2.y, 0.0);
            ClsLine line3 = new ClsLine(pA2, pA3);
            figList.Add(line3);

            ClsXYZ pA4 = new ClsXYZ(hd1, h1 - h2, 0.0);
            ClsLine line4 = new ClsLine(pA3, pA4);
            figList.Add(line4);

            ClsXYZ pA5 = new ClsXYZ(hd3, h1 - h2, 0.0);
            ClsLine line5 = new ClsLine(pA4, pA5);
            figList.Add(line5);

            ClsXYZ pA6 = new ClsXYZ(hd3, 0.0, 0.0);
            ClsLine line6 = new ClsLine(pA5, pA6);
            figList.Add(line6);

            // Closes the outline along y = 0, from hd3 back to hd2.
            ClsLine line9 = new ClsLine(pA6, pA1);
            figList.Add(line9);

            return figList;
        }
    }

    /// <summary>
    /// 通常のフレームと門型フレーム取り合い
    /// </summary>
    public class ClsTanzo03_02
    {
        public double d1 = 0.0; //壁芯から梁側面までの距離
        public double d2 = 0.0; //門型梁から門型側面までの１スパンの長さ
        public double d3 = 0.0;  //門型梁の全長

        public double h1 = 0.0; //通常梁下端から下がる部分の全長
        public double h2 = 0.0; //門型梁
        /// <summary>
        /// Height of the bottom of the x = 0 edge: the outline's left edge runs from h3 to h1, and
        /// the edge at hd2 runs from 0 to h3.
        /// </summary>
        public double h3 = 0.0;

        /// <summary>
        /// Eight-segment closed outline: (0,h3), (0,h1), (hd1,h1), (hd1,h2), (hd3,h2), (hd3,0),
        /// (hd2,0), (hd2,h3), then back to (0,h3). For d1 = 200, d2 = 100, d3 = 600, h1 = 500, h2 =
        /// 300, h3 = 100 the points are (0,100), (0,500), (100,500), (100,300), (300,300), (300,0),
        /// (50,0), (50,100).
        /// </summary>
        public TalvaTia.FigList.ClsFigList GetFigList()
        {
            double hd1 = 0.5 * d1; //壁芯から梁側面までの距離
            double hd2 = 0.5 * d2; //門型壁Uから門型壁までの１スパンの長さ
            double hd3 = 0.5 * d3; //門型梁の全長

            ClsFigList figList = new ClsFigList();

            ClsXYZ pA0 = new ClsXYZ(0.0, -5.0, 0.0);
            ClsXYZ pB0 = new ClsXYZ(0.0, h1 + 5, 0.0);
            ClsLine line0 = new ClsLine(pA0, pB0);

            ClsXYZ pA1 = new ClsXYZ(0.0, h3, 0.0); //上がり部分の一番下
            ClsXYZ pA2 = new ClsXYZ(0.0, h1, 0.0); //上がり部分の一番上
            ClsLine line1 = new ClsLine(pA1, pA2);
            figList.Add(line1);

            ClsXYZ pA3 = new ClsXYZ(hd1, pA2.y, 0.0);
            ClsLine line2 = new ClsLine(pA2, pA3);
            figList.Add(line2);

            ClsXYZ pA4 = new ClsXYZ(hd1, h2, 0.0);
            ClsLine line3 = new ClsLine(pA3, pA4);
            figList.Add(line3);

            ClsXYZ pA5 = new ClsXYZ(hd3, h2, 0.0);
            ClsLine line4 = new ClsLine(pA4, pA5);
            figList.Add(line4);

            ClsXYZ pA6 = new ClsXYZ(hd3, 0.0, 0.0);
            ClsLine line5 = new ClsLine(pA5, pA6);
            figList.Add(line5);

            ClsXYZ pA7 = new ClsXYZ(hd2, 0.0, 0.0);
            ClsXYZ pA8 = new ClsXYZ(hd2, h3, 0.0);
            ClsLine line6 = new ClsLine(pA6, pA7);
            figList.Add(line6);

            ClsLine line7 = new ClsLine(pA7, pA8);
            figList.Add(line7);

            // Closing segment along y = h3, from (hd2,h3) back to the first point (0,h3).
            figList.Add( new ClsLine(pA8,pA1) );

            return figList;
        }
    }

    /// <summary>
    /// 通常のフレームと門型フレーム取り合い
    /// </summary>
    public class ClsTanzo03_03
    {
        public double d1 = 0.0; //壁芯から梁側面までの距離
        public double d2 = 0.0; //門型梁から門型側面までの１スパンの長さ
        public double d3 = 0.0;  //門型梁の全長
        public double d4 = 0.0;  //門型梁の全長


        public double h1 = 0.0; //上がる部分の長さ
        public double h2 = 0.0; //門型梁の高さ
        public double h3 = 0.0; //下がる部分の長さ
        public double h4 = 0.0; //通常梁の高さ

        /// <summary>
        /// Ten-segment closed outline starting at (0,h4). It goes up the x = 0 edge to h1 - h3, out
        /// to hd2, up to h1, across to hd1, down to h2, across to hd4, down to 0, across to hd3, up
        /// to h4, and back along y = h4 to x = 0.
        /// </summary>
        public TalvaTia.FigList.ClsFigList GetFigList()
        {
            double hd1 = 0.5 * d1; //壁芯から梁側面までの距離
            double hd2 = 0.5 * d2; //門型壁Uから門型壁までの１スパンの長さ
            double hd3 = 0.5 * d3; //門型梁の全長
            double hd4 = 0.5 * d4; //門型梁の全長

            ClsFigList figList = new ClsFigList();

            ClsXYZ pA0 = new ClsXYZ(0, -5, 0); //通常梁の切り出し始め
            ClsXYZ pA1 = new ClsXYZ(0, h1 + 5, 0); //通常梁の切り出し終わり
            ClsLine line0 = new ClsLine(pA0, pA1);


            ClsXYZ pB0 = new ClsXYZ(0, h4, 0); //通常梁の上がり開始
            ClsXYZ pB1 = new ClsXYZ(0, h1 - h3, 0); //通常梁の下がり始め
            ClsLine line1 = new ClsLine(pB0, pB1);
            figList.Add(line1);

            // Takes pB1.y so this step stays level with the top of the x = 0 edge.
            ClsXYZ pB2 = new ClsXYZ(hd2, pB1.y, 0);
            ClsLine line2 = new ClsLine(pB1, pB2);
            figList.Add(line2);

            ClsXYZ pB3 = new ClsXYZ(hd2, h1, 0);
            ClsLine line3 = new ClsLine(pB2, pB3);
            figList.Add(line3);

            ClsXYZ pB4 = new ClsXYZ(hd1, h1, 0);
            ClsLine line4 = new ClsLine(pB3, pB4);
            figList.Add(line4);

            ClsXYZ pB5 = new ClsXYZ(hd1, h2, 0);
            ClsLine line5 = new ClsLine(pB4, pB5);
            figList.Add(line5);

            ClsXYZ pB6 = new ClsXYZ(hd4, h2, 0);
            ClsLine line6 = new ClsLine(pB5, pB6);
            figList.Add(line6);

            ClsXYZ pB7 = new ClsXYZ(hd4, 0, 0);
            ClsLine line7 = new ClsLine(pB6, pB7);
            figList.Add(line7);

            ClsXYZ pB8 = new ClsXYZ(hd3, 0, 0);
            ClsLine line8 = new ClsLine(pB7, pB8);
            figList.Add(line8);

            ClsXYZ pB9 = new ClsXYZ(hd3, h4, 0);
            ClsLine line9 = new ClsLine(pB8, pB9);
            figList.Add(line9);

            // Closes the outline along y = h4, from hd3 back to x = 0.
            figList.Add(new ClsLine(pB9, pB0));

            return figList;
        }
    }

    /// <summary>
    /// 通常のフレームと門型フレーム取り合い
    /// </summary>
    public class ClsTanzo03_05
    {
        public double d1 = 0.0; //梁の端から端まで
        public double d2 = 0.0; //梁の端から壁までの長さ
        public double d3 = 0.0;  //屋上梁の幅
        public double d4 = 0.0;  //屋上梁の幅の半分
        public double d5 = 0.0;  //梁から壁までの距離


        public double h1 = 0.0; //上がる部分の長さ
        public double h2 = 0.0; //門型梁の高さ
        public double h3 = 0.0; //下がる部分の長さ
        public double h4 = 0.0; //角から角までの部分
        public double h5 = 0.0; //角から角までの部分

        /// <summary>
        /// Builds a twelve-segment closed outline through (hd4,0), (hd4,h5), (0,h5), (0,h2+h3),
        /// (hd3,h2+h3), (hd3,h1+h2+h3), (hd2,h1+h2+h3), (hd2,h2+h3), (hd1,h2+h3), (hd1,h3),
        /// (hd5,h3) and (hd5,0). Heights stack: h3 is the lowest level, h2 + h3 the middle one and
        /// h1 + h2 + h3 the top; for h1 = 100, h2 = 200, h3 = 50 these are 50, 250 and 350.
        /// </summary>
        public TalvaTia.FigList.ClsFigList GetFigList()
        {
            double hd1 = 0.5 * d1; //壁芯から梁側面までの距離
            double hd2 = 0.5 * d2; //門型壁Uから門型壁までの１スパンの長さ
            double hd3 = 0.5 * d3; //門型梁の全長
            double hd4 = 0.5 * d4; //門型梁の全長
            double hd5 = 0.5 * d5; //門型梁の全長

            ClsFigList figList = new ClsFigList();
            //右寄り
            ClsXYZ pA0 = new ClsXYZ(hd4, 0, 0); 
            // lineA and lineB are built here but are added only after lineL, so the list starts at
            // (0,h5) with lineC and ends with these two segments.
            ClsXYZ pA1 = new ClsXYZ(hd4, h5, 0); 
            ClsLine lineA = new ClsLine(pA0, pA1);

            ClsXYZ pA2 = new ClsXYZ(0, pA1.y, 0);
            ClsLine lineB = new ClsLine(pA1, pA2);

            ClsXYZ pB3 = new ClsXYZ(0, h2 + h3, 0);
            ClsLine lineC = new ClsLine(pA2, pB3);
            figList.Add(lineC);

            ClsXYZ pB4 = new ClsXYZ(hd3, pB3.y, 0);
            ClsLine lineD = new ClsLine(pB3, pB4);
            figList.Add(lineD);

            ClsXYZ pB5 = new ClsXYZ(hd3, h1 + h2 + h3, 0);
            ClsLine lineE = new ClsLine(pB4, pB5);
            figList.Add(lineE);

            ClsXYZ pB6 = new ClsXYZ(hd2, h1 + h2 + h3, 0);
            ClsLine lineF = new ClsLine(pB5, pB6);
            figList.Add(lineF);

            ClsXYZ pB7 = new ClsXYZ(hd2, h2 + h3, 0);
            ClsLine lineG = new ClsLine(pB6, pB7);
            figList.Add(lineG);

            ClsXYZ pB8 = new ClsXYZ(hd1, h2 + h3, 0);
            ClsLine lineH = new ClsLine(pB7, pB8);
            figList.Add(lineH);

            ClsXYZ pB9 = new ClsXYZ(hd1, h3, 0); 
            ClsLine lineI = new ClsLine(pB8, pB9);
            figList.Add(lineI);

            ClsXYZ pB10 = new ClsXYZ(hd5, h3, 0);
            ClsLine lineJ = new ClsLine(pB9, pB10);
            figList.Add(lineJ);

            ClsXYZ pB11 = new ClsXYZ(hd5, 0, 0);
            ClsLine lineK = new ClsLine(pB10, pB11);
            figList.Add(lineK);

            ClsLine lineL = new ClsLine(pB11, pA0);
            figList.Add(lineL);

            // lineB runs from pA1 to pA2, so in list order it begins at pA1 rather than at pA0,
            // where lineL ended; all twelve segments still form one closed loop.
            figList.Add(lineB);
            figList.Add(lineA);

            ClsXYZ pC0 = new ClsXYZ(0, -5, 0);
            ClsXYZ pC1 = new ClsXYZ(0, h1 + h2 + h3 + 5, 0);
            ClsLine LineM = new ClsLine(pC0, pC1);

            return figList;
        }
    }
}
