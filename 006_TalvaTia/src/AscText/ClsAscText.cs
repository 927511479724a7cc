/*
 * Builds a ClsFigList from lines whose kind is decided by ClsElm.Load rather than by a leading
 * letter. GetAscTextData hands each line to ClsAscTextLine or ClsAscTextArc, which parse it with
 * Set and convert it with GetLine or GetArc. Both helpers read their points by index through
 * ClsXYZ.Load.
 */
using System;

using System.Collections;

using TalvaTia.ClsFile;
using TalvaTia.ClsStr;
using TalvaTia.SYS;

using TalvaTia.SET;
using TalvaTia.Fig;
using TalvaTia.FigList;

namespace TalvaTia.AscText
{
    /// <summary>
    /// Reads exported lines; lines starting with "VectorFig" are skipped, and only types
    /// ClsElmType.Fig_LINE and Fig_ARC are kept; other types are dropped without notice.
    /// </summary>
    public class ClsAscText
    {
        public ClsAscText() { }

        public ClsFigList GetAscTextData(ArrayList strList)
        {
            ClsFigList FigList = new ClsFigList();

            foreach (string strData in strList)
            {
                // Header lines carry no figure and are passed over before ClsElm parses anything;
                // kept figures are added in input order.
                if (strData.StartsWith("VectorFig"))
                {
                }
                else
                {
                    string[] strBffr = strData.Split(',');
                    ClsElm clsEm = new ClsElm();
                    clsEm.Load(strData);
                    switch( clsEm.FigType )
                    {
                        case ClsElmType.Fig_LINE:
                            ClsAscTextLine clsLn = new ClsAscTextLine();
                            clsLn.Set(strData);
                            ClsLine line = clsLn.GetLine();
                            FigList.Add(line);
                            break;
                        case ClsElmType.Fig_ARC:
                            ClsAscTextArc clsAc = new ClsAscTextArc();
                            clsAc.Set(strData);
                            ClsArc arc = clsAc.GetArc();
                            FigList.Add(arc);
                            break;
                    }
                }
            }
            return FigList;
        }
    }

    /// <summary>
    /// Holds one parsed arc, with the centre at point index 0, the start at 1 and the end at 2, and
    /// a radius that is computed rather than read.
    /// </summary>
    public class ClsAscTextArc
    {
        public ClsElm Em = new ClsElm();
        public double rr = 0;
        public ClsXYZ Cp = new ClsXYZ();
        public ClsXYZ Sp = new ClsXYZ();
        public ClsXYZ Ep = new ClsXYZ();

        public ClsAscTextArc()
        {
            Init();
        }

        public void Init()
        {
            Em.Init();
            rr = 0;
            Cp.Init();
            Sp.Init();
            Ep.Init();
        }

        public void Set(string str)
        {
            Em.Load(str);
            Cp.Load(0, str);
            Sp.Load(1, str);
            Ep.Load(2, str);
            // rr is the Distance2D from centre to start, so the end point has no effect on it.
            rr = Cp.Distance2D(Sp);
        }

        /// <summary>
        /// Returns a new ClsArc whose values are copied through ClsXYZ.Set; the Em header stays in
        /// this object.
        /// </summary>
        public ClsArc GetArc()
        {
            ClsArc Ac = new ClsArc();
            Ac.rr = rr;
            Ac.Cp.Set(Cp);
            Ac.Sp.Set(Sp);
            Ac.Ep.Set(Ep);
            return Ac;
        }
    }

    /// <summary>
    /// Same pattern for a straight line: the start is at point index 0 and the end at 1.
    /// </summary>
    public class ClsAscTextLine
    {
        public ClsElm Em = new ClsElm();
        public ClsXYZ Sp = new ClsXYZ();
        public ClsXYZ Ep = new ClsXYZ();

        public ClsAscTextLine()
        {
            Init();
        }

        public void Init()
        {
            Em.Init();
            Sp.Init();
            Ep.Init();
        }

        public void Set(string str)
        {
            Em.Load(str);
            Sp.Load(0, str);
            Ep.Load(1, str);
        }

        /// <summary>
        /// As in GetArc, only the two end points are copied into the new ClsLine; Em is not.
        /// </summary>
        public ClsLine GetLine()
        {
            ClsLine Ln = new ClsLine();
            Ln.Sp.Set(Sp);
            Ln.Ep.Set(Ep);
            return Ln;
        }
    }


}
