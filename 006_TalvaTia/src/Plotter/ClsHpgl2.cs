/*
 * Turns figure lists and label strings into HP-GL/2 command strings, collected in ArrayLists with
 * one group of commands per element. PlotOut and the two DrawHpgl2ColWidth overloads walk a
 * ClsFigList and pick each figure's kind by comparing its runtime type name with the ClsFigType
 * strings. Each figure then writes its own geometry at a given scale and origin. The pen-setting
 * paths put a pen select from HpNewPen and a line type from HpLineType ahead of that geometry.
 * PlotOut uses the Scl and Org fields, while the overloads take their own scale and origin.
 * HpLtprn builds label commands for a string, switching character sets between runs of
 * single-byte, kana and two-byte characters with IsKanji, IsKana and Sft2Normal.
 */
namespace TalvaTia.Plotter
{
    using TalvaTia.Dim;
    using TalvaTia.SYS;
    using TalvaTia.Fig;
    using TalvaTia.FigList;
    using TalvaTia.SET;
    using System;
    using System.Collections;

    public class ClsHpgl2
    {
        /// <summary>
        /// Scale that PlotOut hands to each figure's Hpgl2; both DrawHpgl2ColWidth overloads use
        /// their own Scl parameter instead.
        /// </summary>
        public double Scl = 1.0;
        /// <summary>
        /// Origin that PlotOut hands to each figure; SetOrg calls Set on this existing instance
        /// rather than replacing the reference.
        /// </summary>
        public ClsXYZ Org = new ClsXYZ();
        /// <summary>
        /// Maps an index from 0 to 7 to the pen number that HpNewPen writes; an index outside that
        /// range throws in HpNewPen.
        /// </summary>
        public int[] PenNo = new int[8];

        public void SetOrg(ClsXYZ pp)
        {
            Org.Set(pp);
        }

        /// <summary>
        /// For each line, arc and point, emits three strings in this order: a pen select from its
        /// FigColor, a line type from its LineType with pattern length 5, then its geometry.
        /// Dimensions, both text kinds and every other type add nothing, and no layer filter is
        /// applied. Matching is by exact runtime type name, so a subclass of a figure type is
        /// skipped.
        /// </summary>
        public ArrayList PlotOut(ClsFigList vecFig)
        {
            ArrayList list = new ArrayList();

            foreach (object obj22 in vecFig)
            {
                string Tp = obj22.GetType().ToString();
                if (Tp.Equals(ClsFigType.strClsLine))
                {
                    ClsLine Ln = (ClsLine)obj22;
                    string s = HpNewPen(Ln.Em.FigColor);
                    string n = HpLineType(Ln.Em.LineType, 5);
                    string str3 = Ln.Hpgl2(Scl, Org);
                    list.Add(s);
                    list.Add(n);
                    list.Add(str3);
                    continue;
                }
                if (Tp.Equals(ClsFigType.strClsArc))
                {
                    ClsArc Ac = (ClsArc)obj22;
                    string str4 = HpNewPen(Ac.Em.FigColor);
                    string str5 = HpLineType(Ac.Em.LineType, 5);
                    string str6 = Ac.Hpgl2(Scl, Org);
                    list.Add(str4);
                    list.Add(str5);
                    list.Add(str6);
                    continue;
                }
                if (Tp.Equals(ClsFigType.strClsPoint))
                {
                    ClsPoint Pt = (ClsPoint)obj22;
                    string str7 = HpNewPen(Pt.Em.FigColor);
                    string str8 = HpLineType(Pt.Em.LineType, 5);
                    string str9 = Pt.Hpgl2(Scl, Org);
                    list.Add(str7);
                    list.Add(str8);
                    list.Add(str9);
                    continue;
                }
                // These branches only continue, so dimensions and both text kinds fall through
                // without adding output.
                if (!Tp.Equals(ClsFigType.strClsDim))
                {
                    if (Tp.Equals(ClsFigType.strClsText))
                    {
                        continue;
                    }

                    if (Tp.Equals(ClsFigType.strClsText2))
                    {
                        continue;
                    }
                }

            }

            return list;
        }

        /// <summary>
        /// Layer-filtered variant: each figure whose layer passes CLayer.ChkLayer writes pen, line
        /// type and geometry, with the pen always taken from Col instead of the figure colour. Bare
        /// ClsXYZ points skip the layer check and draw solid. The Scl and Org parameters hide the
        /// fields of the same name.
        /// </summary>
        public ArrayList DrawHpgl2ColWidth(ClsFigList vecFig, ClsSetData Csd, ClsLayer CLayer, int Col, int Width, double Scl, ClsXYZ Org)
        {
            ArrayList list = new ArrayList();

            ClsSetData cSD = new ClsSetData();

            cSD.Set(Csd);

            foreach (object obj22 in vecFig)
            {
                if (obj22.GetType().ToString() == ClsFigType.strClsXYZ)
                {
                    ClsXYZ cXyz = new ClsXYZ();
                    cXyz = (ClsXYZ)obj22;
                    string str = HpNewPen(Col);
                    string n = HpLineType(0, 5);
                    string str3 = cXyz.Hpgl2(Scl, Org);
                    list.Add(str);
                    list.Add(n);
                    list.Add(str3);
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint cPt = new ClsPoint();
                    cPt = (ClsPoint)obj22;
                    if (CLayer.ChkLayer(cPt.Em.Layer))
                    {
                        string str4 = HpNewPen(Col);
                        string str5 = HpLineType(cPt.Em.LineType, 5);
                        string str6 = cPt.Hpgl2(Scl, Org);
                        list.Add(str4);
                        list.Add(str5);
                        list.Add(str6);
                    }
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine cLn = new ClsLine();
                    cLn = (ClsLine)obj22;
                    if (CLayer.ChkLayer(cLn.Em.Layer))
                    {
                        string str7 = HpNewPen(Col);
                        string str8 = HpLineType(cLn.Em.LineType, 5);
                        string str9 = cLn.Hpgl2(Scl, Org);
                        list.Add(str7);
                        list.Add(str8);
                        list.Add(str9);
                    }
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc cAc = new ClsArc();
                    cAc = (ClsArc)obj22;
                    if (CLayer.ChkLayer(cAc.Em.Layer))
                    {
                        string str10 = HpNewPen(Col);
                        string str11 = HpLineType(cAc.Em.LineType, 5);
                        string str12 = cAc.Hpgl2(Scl, Org);
                        list.Add(str10);
                        list.Add(str11);
                        list.Add(str12);
                    }
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsDim)
                {
                    ClsDimension cDim = new ClsDimension();
                    cDim = (ClsDimension)obj22;
                    if (CLayer.ChkLayer(cDim.Em.Layer))
                    {
                        // Dimensions ignore Col and their LineType: pen index 6 and the bare LT;
                        // are fixed.
                        string str13 = HpNewPen(6);
                        string str14 = HpLineType(0, 5);
                        list.Add(str13);
                        list.Add(str14);
                        // A dimension returns a list, so its strings are spliced in one by one
                        // after the pen and line type.
                        ArrayList list2 = cDim.Hpgl2(Scl, Org);
                        foreach (string str16 in list2)
                        {
                            list.Add(str16);
                        }
                    }
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText cTxt = new ClsText();
                    cTxt = (ClsText)obj22;
                    if (CLayer.ChkLayer(cTxt.Em.Layer))
                    {
                        string str17 = HpNewPen(Col);
                        string str18 = HpLineType(cTxt.Em.LineType, 5);
                        string str19 = cTxt.Hpgl2(Scl, Org);
                        list.Add(str17);
                        list.Add(str18);
                        list.Add(str19);
                    }
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 cTxt2 = new ClsText2();
                    cTxt2 = (ClsText2)obj22;
                    if (CLayer.ChkLayer(cTxt2.Em.Layer))
                    {
                        string str20 = HpNewPen(Col);
                        string str21 = HpLineType(cTxt2.Em.LineType, 5);
                        string str22 = cTxt2.Hpgl2(Scl, Org);
                        list.Add(str20);
                        list.Add(str21);
                        list.Add(str22);
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Geometry-only variant: no pen or line-type commands and no layer filter, just each
        /// recognised figure's Hpgl2 output, with dimension lists flattened in. Unrecognised types
        /// are skipped.
        /// </summary>
        public ArrayList DrawHpgl2ColWidth(ClsFigList vecFig, double Scl, ClsXYZ Org)
        {
            ArrayList list = new ArrayList();

            foreach (object obj22 in vecFig)
            {
                if (obj22.GetType().ToString() == ClsFigType.strClsXYZ)
                {
                    ClsXYZ cXyz = new ClsXYZ();
                    cXyz = (ClsXYZ)obj22;
                    string str = cXyz.Hpgl2(Scl, Org);
                    list.Add(str);
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint cPt = new ClsPoint();
                    cPt = (ClsPoint)obj22;
                    string str2 = cPt.Hpgl2(Scl, Org);
                    list.Add(str2);
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine cLn = new ClsLine();
                    cLn = (ClsLine)obj22;
                    string str3 = cLn.Hpgl2(Scl, Org);
                    list.Add(str3);
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsArc)
                {
                    ClsArc cAc = new ClsArc();
                    cAc = (ClsArc)obj22;
                    string str4 = cAc.Hpgl2(Scl, Org);
                    list.Add(str4);
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsDim)
                {
                    ClsDimension cDim = new ClsDimension();
                    cDim = (ClsDimension)obj22;
                    ArrayList list2 = cDim.Hpgl2(Scl, Org);
                    foreach (string str5 in list2)
                    {
                        list.Add(str5);
                    }
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText cTxt = new ClsText();
                    cTxt = (ClsText)obj22;
                    string str6 = cTxt.Hpgl2(Scl, Org);
                    list.Add(str6);
                    continue;
                }
                if (obj22.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 cTxt2 = new ClsText2();
                    cTxt2 = (ClsText2)obj22;
                    string str7 = cTxt2.Hpgl2(Scl, Org);
                    list.Add(str7);
                }
            }
            return list;
        }

        /// <summary>
        /// Maps a figure line-type code to an LT command with pattern length n/100. Code 0 gives
        /// the bare LT;. Codes below 4, negatives included, map to pattern 2, codes 4 to 5 map to
        /// 3, codes 6 to 7 map to 5, and 8 or more map to 6. Example: HpLineType(7, 5) gives
        /// pattern 5 and length 0.05, so LT05,0.050;\n.
        /// </summary>
        public string HpLineType(int x, int n)
        {
            string str = "";

            if (x == 0)
            {
                str = str + "LT;\n";
                return str;
            }

            if (x < 4)
            {
                x = 2;
            }
            else if (x < 6)
            {
                x = 3;
            }
            else if (x < 8)
            {
                x = 5;
            }
            else
            {
                x = 6;
            }

            // Dividing by 100.0 keeps the fraction: n = 5 gives 0.050, where integer division
            // would give 0.
            double num3 = n / 100.0;
            string str2 = "LT" + x.ToString("00") + "," + num3.ToString("0.000") + ";\n";
            return (str + str2);
        }

        /// <summary>
        /// Builds SP with the pen number padded to two digits; for example PenNo[2] = 3 gives
        /// SP03;\n.
        /// </summary>
        public string HpNewPen(int x)
        {
            string str = "SP" + PenNo[x].ToString("00") + ";\n";
            return str;
        }

        /// <summary>
        /// Builds label commands for str at an angle of kaku degrees. A DI direction from cos and
        /// sin comes first, then runs of characters. Each run opens with the label terminator, an
        /// SI/ES pair, CS0, a CA set chosen by character class, SA and LB. Consecutive characters
        /// of one class share a label, and a change of class starts a new one. mtaka and mhaba are
        /// scaled by 0.1 and become SI's second and first values. An empty string, or one whose
        /// first char is a control character, yields only the DI command.
        /// </summary>
        public unsafe ArrayList HpLtprn(string str, double mtaka, double mhaba, double xpit, double kaku)
        {
            ArrayList list = new ArrayList();

            mtaka *= 0.1;
            mhaba *= 0.1;
            double num = xpit * 0.55;
            // Degrees to radians: 90 gives pi/2, so the DI command becomes DI0.000,1.000.
            kaku *= 0.017453292519943295;
            string item = string.Format("DI{0:0.000},{1:0.000};\n", Math.Cos(kaku), Math.Sin(kaku));
            list.Add(item);
            // Two-byte runs use mhaba unchanged with ES-0.275, while single-byte (str4) and kana
            // (str5) runs use 0.4 of it and no extra space.
            string str3 = string.Format("SI{0:0.000},{1:0.000};ES-0.275,0;\n", mhaba, mtaka);
            string str4 = string.Format("SI{0:0.000},{1:0.000};ES0,0;\n", mhaba * 0.4, mtaka);
            string str5 = string.Format("SI{0:0.000},{1:0.000};ES0,0;\n", mhaba * 0.4, mtaka);
            // Class of the run being written: -1 for none yet, 0 for single-byte, 1 for two-byte,
            // 2 for kana. A class differing from this one triggers a new header.
            int num2 = -1;
            int Len = str.Length;
            for (int i = 0; i < Len; i++)
            {
                item = "";
                char ch = str[i];
                // Only the low byte of each char is examined, so the text is expected to carry one
                // byte per char.
                int num5 = ch & 0xFF;
                // The first control character ends the text; the terminator is added after the
                // loop.
                if (num5 < 0x20)
                {
                    break;
                }

                if (this.IsKanji(num5))
                {
                    // The next char is consumed as the trail byte, so a lead byte in the last
                    // position reads past the end and throws.
                    int num6 = str[i = i + 1];
                    // Rewrites both bytes in place to the JIS pair; the packed return value is not
                    // used here.
                    this.Sft2Normal(&num5, &num6);
                    if (num2 == 1)
                    {
                        item = string.Format("{0}{1}", (char)num5, (char)num6);
                    }
                    else
                    {
                        // The first character written also gets a leading terminator, because num2
                        // starts at -1.
                        item = string.Format("\x0003\n{0}CS0;CA101;SA;LB{1}{2}", str3, (char)num5, (char)num6);
                    }
                    num2 = 1;
                }
                else if (this.IsKana(num5))
                {
                    if (num2 == 2)
                    {
                        item = string.Format("{0}", (char)num5);
                    }
                    else
                    {
                        item = string.Format("\x0003\n{0}CS0;CA8;SA;LB{1}", str5, (char)num5);
                    }
                    num2 = 2;
                }
                else
                {
                    if (num2 == 0)
                    {
                        item = string.Format("{0}", (char)num5);
                    }
                    else
                    {
                        item = string.Format("\x0003\n{0}CS0;CA6;SA;LB{1}", str4, (char)num5);
                    }
                    num2 = 0;
                }
                list.Add(item);
            }
            // Closes the open label only when at least one character was written.
            if (num2 != -1)
            {
                list.Add(string.Format("\x0003\n", new object[0]));
            }
            return list;
        }

        /// <summary>
        /// Converts a Shift_JIS lead and trail byte pair, through the pointers, into the JIS pair
        /// written back to a and b, and returns them packed as (first &lt;&lt; 8) | 1. Example:
        /// 0x81 and 0x40 become 0 and 0 after subtracting 129 and 64, stay 0 after doubling, then
        /// become 0x21 and 0x21, returning 0x2101.
        /// </summary>
        public unsafe int Sft2Normal(int* a, int* b)
        {
            int num = *a & 0xFF;
            int num2 = *b & 0xFF;
            // Lead bytes from 0xE0 up are shifted down by 64 so they follow straight after the
            // 0x81 to 0x9F block (0xE0 becomes 160).
            if (num > 159)
            {
                num -= 64;
            }
            // Trail bytes skip 0x7F, so values above 126 are pulled down by one to close the gap.
            if (num2 > 126)
            {
                num2--;
            }
            num -= 129;
            num2 -= 64;
            num = num << 1;
            // Each lead byte covers two JIS rows of 94 cells; a trail in the upper half moves to
            // the second row and restarts its cell count.
            if (num2 >= 0x5e)
            {
                num++;
                num2 -= 94;
            }
            num += 0x21;
            num2 += 0x21;
            *a = num;
            *b = num2;
            return ((num << 8) | 1);
        }

        /// <summary>
        /// True for a Shift_JIS lead byte, where the low byte is 0x80 to 0x9F or 0xE0 and up.
        /// </summary>
        public bool IsKanji(int ch)
        {
            ch &= 0xff;

            if ((128 <= ch && ch < 160) || ch >= 224)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// True for a low byte from 0xA0 to 0xDF, the single-byte kana range. This range does not
        /// overlap IsKanji's, so the order of the checks in HpLtprn does not change the result.
        /// </summary>
        public bool IsKana(int ch)
        {
            ch &= 0xff;
            if ((0xa0 <= ch) && (ch < 0xe0))
            {
                return true;
            }

            return false;
        }
    }
}
