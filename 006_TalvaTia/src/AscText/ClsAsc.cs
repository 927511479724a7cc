/*
 * Turns text lines into a ClsFigList of points, lines and arcs, one figure per line, in input
 * order. The first letter picks the kind: P is a point, L a line, C an arc given by centre and
 * radius, A an arc given by centre, start and end, and any other line is read as a bare point. For
 * each kind, a '(' found by ClsString.ChkStrInChar selects parsing through ClsXYZ.Load by point
 * index. Otherwise the line is split on commas and coordinates are read from fixed field positions
 * after the leading letter.
 */
using System;

using System.Collections;

using TalvaTia.ClsFile;
using TalvaTia.ClsStr;
using TalvaTia.SYS;

using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.AscText
{
    public class ClsAsc
    {
        public ClsAsc() { }

        /// <summary>
        /// Each entry of strList must be a string, or the foreach cast throws InvalidCastException.
        /// An empty list returns an empty ClsFigList.
        /// </summary>
        public ClsFigList GetAscTextData(ArrayList strList)
        {
            ClsFigList FigList = new ClsFigList();

            foreach (string strData in strList)
            {
                if( strData.StartsWith("P") )
                {
                    int pag = ClsString.ChkStrInChar(strData, '(');
                    ClsPoint pnt = new ClsPoint();
                    pnt.Init();
                    if (pag > 0)
                    {
                        // Load is given point index 0, the same index the other kinds use for
                        // their first point.
                        pnt.Sp.Load(0, strData);
                    }
                    else
                    {
                        // Comma form "P,x,y,z": field 0 is the letter, so x, y and z sit in fields
                        // 1 to 3; "P,1,2,3" gives (1,2,3).
                        string[] strBffr = strData.Split(',');
                        pnt.Sp.x = ClsValue.StrToDouble(strBffr[1]);
                        pnt.Sp.y = ClsValue.StrToDouble(strBffr[2]);
                        pnt.Sp.z = ClsValue.StrToDouble(strBffr[3]);
                    }
                    FigList.Add(pnt);
                }
                else if (strData.StartsWith("L"))
                {
                    int pag = ClsString.ChkStrInChar(strData, '(');
                    ClsLine line = new ClsLine();
                    line.Init();
                    if (pag > 0)
                    {
                        // Start and end take point indexes 0 and 1 of the same text.
                        line.Sp.Load(0, strData);
                        line.Ep.Load(1, strData);
                    }
                    else
                    {
                        // Comma form "L,sx,sy,sz,ex,ey,ez" needs seven fields, with the start in
                        // fields 1 to 3 and the end in fields 4 to 6.
                        string[] strBffr = strData.Split(',');
                        line.Sp.x = ClsValue.StrToDouble(strBffr[1]);
                        line.Sp.y = ClsValue.StrToDouble(strBffr[2]);
                        line.Sp.z = ClsValue.StrToDouble(strBffr[3]);
                        line.Ep.x = ClsValue.StrToDouble(strBffr[4]);
                        line.Ep.y = ClsValue.StrToDouble(strBffr[5]);
                        line.Ep.z = ClsValue.StrToDouble(strBffr[6]);
                    }
                    FigList.Add(line);
                }
                else if (strData.StartsWith("C"))
                {
                    int pag = ClsString.ChkStrInChar(strData, '(');
                    ClsArc arc = new ClsArc();
                    arc.Init();
                    // The split is done before the branch because both forms read the radius from
                    // field 4.
                    string[] strBffr = strData.Split(',');
                    if (pag > 0)
                    {
                        arc.Cp.Load(0, strData);
                        arc.rr = ClsValue.StrToDouble(strBffr[4]);
                    }
                    else
                    {
                        // Comma form "C,cx,cy,cz,r": "C,0,0,0,5" gives centre (0,0,0) and rr 5,
                        // while Sp and Ep stay as Init left them.
                        arc.Cp.x = ClsValue.StrToDouble(strBffr[1]);
                        arc.Cp.y = ClsValue.StrToDouble(strBffr[2]);
                        arc.Cp.z = ClsValue.StrToDouble(strBffr[3]);
                        arc.rr = ClsValue.StrToDouble(strBffr[4]);
                    }
                    FigList.Add(arc);
                }
                else if (strData.StartsWith("A"))
                {
                    int pag = ClsString.ChkStrInChar(strData, '(');
                    ClsArc arc = new ClsArc();
                    arc.Init();
                    if (pag > 0)
                    {
                        arc.Cp.Load(0, strData);
                        arc.Sp.Load(1, strData);
                        arc.Ep.Load(2, strData);
                        // The bracketed form reads no radius; rr is derived from the centre and
                        // start point with Distance2D.
                        arc.rr = arc.Cp.Distance2D(arc.Sp);
                    }
                    else
                    {
                        // The comma form puts the radius before the points,
                        // "A,cx,cy,cz,r,sx,sy,sz,ex,ey,ez", eleven fields, and rr is taken as
                        // written rather than recomputed.
                        string[] strBffr = strData.Split(',');
                        arc.Cp.x = ClsValue.StrToDouble(strBffr[1]);
                        arc.Cp.y = ClsValue.StrToDouble(strBffr[2]);
                        arc.Cp.z = ClsValue.StrToDouble(strBffr[3]);
                        arc.rr = ClsValue.StrToDouble(strBffr[4]);
                        arc.Sp.x = ClsValue.StrToDouble(strBffr[5]);
                        arc.Sp.y = ClsValue.StrToDouble(strBffr[6]);
                        arc.Sp.z = ClsValue.StrToDouble(strBffr[7]);
                        arc.Ep.x = ClsValue.StrToDouble(strBffr[8]);
                        arc.Ep.y = ClsValue.StrToDouble(strBffr[9]);
                        arc.Ep.z = ClsValue.StrToDouble(strBffr[10]);
                    }
                    FigList.Add(arc);
                }
                else
                {
                    // Fallback for any line whose first character is not one of the four letters.
                    int pag = ClsString.ChkStrInChar(strData, '(');
                    ClsPoint pnt = new ClsPoint();
                    pnt.Init();
                    if (pag > 0)
                    {
                        pnt.Sp.Load(0, strData);
                    }
                    else
                    {
                        // There is no leading letter here, so x, y and z are fields 0 to 2, and
                        // "1,2,3" gives (1,2,3). A line with fewer than three fields, including an
                        // empty line, throws IndexOutOfRangeException.
                        string[] strBffr = strData.Split(',');
                        pnt.Sp.x = ClsValue.StrToDouble(strBffr[0]);
                        pnt.Sp.y = ClsValue.StrToDouble(strBffr[1]);
                        pnt.Sp.z = ClsValue.StrToDouble(strBffr[2]);
                    }
                    FigList.Add(pnt);
                }

            }
            return FigList;
        }
    }
}
