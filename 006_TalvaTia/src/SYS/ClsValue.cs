/*
 * Converts loosely formatted text into numbers, pulls comma-separated fields and bracketed
 * sections out of strings, evaluates simple arithmetic text, and writes a text report of a figure
 * list. Most of the numeric readers pass through strVal2 or strVal3. Those keep only the leading
 * run of number characters, so trailing units or letters are dropped and text with no number reads
 * as 0 instead of failing. The comma-field readers share one position list from GetCtComma2, which
 * starts with a 0 marker. StrCalc builds on GetCalcPos, IsNumericalStr and StrToDouble2 to work an
 * expression from its rightmost operator. All members are static and keep no shared state.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using TalvaTia;
using TalvaTia.Dim;
using TalvaTia.Fig;
using TalvaTia.NC;
using TalvaTia.FigList;
using TalvaTia.SET;
using TalvaTia.SYS;

namespace TalvaTia.SYS
{
    public class ClsValue
    {
        /// <summary>
        /// Has nothing to set up; every member of the class is static.
        /// </summary>
        public ClsValue()
        {
        }
        //*********************************************************
        //********************* str to int ************************
        //*********************************************************
        public static int StrToInt(String str)
        {
            int retInt = 0;
            // Spaces, thousands commas and double quotes are stripped before any scanning, so
            // "1,250" reads as 1250 here.
            str = str.Replace(" ", "");
            str = str.Replace(",", "");
            str = str.Replace("\"", "");
            // Only the text before the first '-' is converted, so "12-5" gives 12.
            String[] tmp = str.Split('-');
            // The piece goes through StrToDouble and is rounded to whole-number text before
            // int.Parse, e.g. "12.7" becomes "13".
            str = StrToDouble(tmp[0]).ToString("0");
            if (str.Length > 0)
            {
                retInt = int.Parse(str);
            }
            return retInt;
        }
        //*********************************************************
        //********************* str to Byte ***********************
        //*********************************************************
        public static byte StrToByte(String str)
        {
            byte retB = 0;
            str = str.Replace(" ", "");
            str = str.Replace(",", "");
            str = str.Replace("\"", "");
            if (str.Length > 0)
            {
                // Unlike the other readers, this parses directly with int.Parse, so letters or a
                // decimal point throw FormatException.
                int tmp = int.Parse(str);
                // Keeps only the low 8 bits, e.g. 300 gives 44 and -1 gives 255.
                retB = (byte)(0x00ff & tmp);
            }
            return retB;
        }
        //*********************************************************
        //********************* str to int2 ***********************
        //*********************************************************
        public static int StrToInt2(String str)
        {
            int retInt = -1;
            str = str.Replace(" ", "");
            str = str.Replace(",", "");
            str = str.Replace("\"", "");
            // StrToDouble always yields a number, so text with no number gives 0 here, not the
            // initial -1.
            str = StrToDouble(str).ToString("0");
            if (str.Length > 0)
            {
                retInt = int.Parse(str);
            }
            return retInt;
        }
        //*********************************************************
        //********************* str to int3 ***********************
        //*********************************************************
        public static int StrToInt3(String str)
        {
            // strVal2 cuts the input to its leading number run before the separators are stripped,
            // so "12,5" becomes "12" rather than 125. StrToDouble then applies strVal2 again and
            // rounds.
            String strB = strVal2(str);
            int retInt = 0;
            strB = strB.Replace(" ", "");
            strB = strB.Replace(",", "");
            strB = strB.Replace("\"", "");
            strB = StrToDouble(strB).ToString("0");
            if (strB.Length > 0)
            {
                retInt = int.Parse(strB);
            }
            return retInt;
        }
        //*********************************************************
        //********************* str to double *********************
        //*********************************************************
        public static double StrToDouble(String str)
        {
            // Commas and spaces end the number run in strVal2 before the Replace calls below, so
            // "1,250" passed straight here reads 1. Callers that strip them first, such as
            // StrToInt, get 1250.
            String strC = strVal2(str);
            // A run of exactly "E00" has no mantissa digits, which double.Parse does not accept,
            // so it is mapped to 0.0 here.
            if (strC.Equals("E00"))
            {
                return 0.0;
            }
            double retX = 0.0;
            strC = strC.Replace(" ", "");
            strC = strC.Replace(",", "");
            strC = strC.Replace("\"", "");
            if (strC.Length > 0)
            {
                // double.Parse still throws FormatException on runs such as "1.2.3" or "--5",
                // which strVal2 lets through.
                retX = double.Parse(strC);
            }
            return retX;
        }
        //*********************************************************
        //********************* str to double2 ********************
        //*********************************************************
        public static double StrToDouble2(String str)
        {
            // strVal3 stops at 'E' or 'e', so exponent notation is cut: "1.5E3" reads as 1.5.
            // There is no "E00" special case here.
            string strC = strVal3(str);
            double retX = 0.0;
            strC = strC.Replace(" ", "");
            strC = strC.Replace(",", "");
            strC = strC.Replace("\"", "");
            if (strC.Length > 0)
            {
                retX = double.Parse(strC);
            }
            return retX;
        }
        //*********************************************************
        //********************* str to xyz ************************
        //*********************************************************
        public static ClsXYZ StrToXYZ(String strA, String strB, String strC)
        {
            // Each coordinate is read separately through StrToDouble, so a blank or non-numeric
            // part becomes 0 rather than failing.
            ClsXYZ pp = new ClsXYZ();

            pp.x = StrToDouble(strA);
            pp.y = StrToDouble(strB);
            pp.z = StrToDouble(strC);

            return pp;
        }
        //*********************************************************
        //********************* get E -num+  **********************
        //*********************************************************
        public static int GetPosE(String str)
        {
            // Only an uppercase 'E' is matched. The result is the index of the first one, or -1,
            // e.g. "1.5E3" gives 3.
            int retHex = -1;
            int cnt = str.Length;
            for (int i = 0; i < cnt; i++)
            {
                if (str[i] == 'E')
                {
                    retHex = i;
                    break;
                }
            }
            return retHex;
        }
        //*********************************************************
        //********************* path create to str ****************
        //*********************************************************
        public static String GetDirPath(String str)
        {
            // Keeps everything before the last backslash, so "C:\data\a.txt" gives "C:\data". With
            // no backslash, pos stays 0 and the result is empty.
            int cnt = str.Length;
            int pos = 0;
            String filePath;
            for (int i = 0; i < cnt; i++)
            {
                if (str[i] == '\\') pos = i;
            }
            filePath = str.Substring(0, pos);
            return filePath;
        }
        //*********************************************************
        //********************* check num 0 - 9 *******************
        //*********************************************************
        public static int IsDigitVal(char cc)
        {
            // Returns 1 for '0' to '9' and 0 for anything else; callers compare the result with 1.
            int retVal = 0;
            if (cc == '0') retVal = 1;
            if (cc == '1') retVal = 1;
            if (cc == '2') retVal = 1;
            if (cc == '3') retVal = 1;
            if (cc == '4') retVal = 1;
            if (cc == '5') retVal = 1;
            if (cc == '6') retVal = 1;
            if (cc == '7') retVal = 1;
            if (cc == '8') retVal = 1;
            if (cc == '9') retVal = 1;
            return retVal;
        }
        //*********************************************************
        //********************* check num 0 - 9 *******************
        //********************* + - . E e *************************
        //*********************************************************
        public static int IsNumericalVal(char cc)
        {
            // Digits plus the characters of a signed decimal with an exponent. The exponent letter
            // is accepted in either case here, while GetPosE only looks for 'E'.
            int retVal = 0;
            retVal = IsDigitVal(cc);
            if (cc == '.') retVal = 1;
            if (cc == '+') retVal = 1;
            if (cc == '-') retVal = 1;
            if (cc == 'E') retVal = 1;
            if (cc == 'e') retVal = 1;
            return retVal;
        }
        //*********************************************************
        //********************* check num 0 - 9 *******************
        //********************* + - . *****************************
        //*********************************************************
        public static int IsNumericalVal2(char cc)
        {
            // The same set without exponent letters; strVal3 uses it so that a number stops at
            // 'E'.
            int retVal = 0;
            retVal = IsDigitVal(cc);
            if (cc == '.') retVal = 1;
            if (cc == '+') retVal = 1;
            if (cc == '-') retVal = 1;
            return retVal;
        }
        //*********************************************************
        //********************* check num 0-9 + - * / . ***********
        //*********************************************************
        public static int IsNumericalCalc(char cc)
        {
            // Adds '*' and '/' to the IsNumericalVal set; IsNumericalStr uses it to decide whether
            // StrCalc may evaluate a string.
            int retVal = 0;
            retVal = IsNumericalVal(cc);
            if (cc == '*') retVal = 1;
            if (cc == '/') retVal = 1;
            return retVal;
        }
        //*********************************************************
        //********************* get num from str 0 - 9 ************
        //*********************************************************
        public static string strVal(String str)
        {
            // Collects every digit anywhere in the string and skips all other characters,
            // including signs and the decimal point. For example, "a1.2b3" gives "123", and no
            // digits gives "0".
            int i = 0;
            int cnt = str.Length;
            string retStr = "";
            for (i = 0; i < cnt; i++)
            {
                if (IsDigitVal(str[i]) == 1) retStr += str[i].ToString();
            }
            if (retStr.Length == 0) retStr = "0";
            return retStr;
        }
        //*********************************************************
        //********************* get num 0-9 + - . e E *************
        //*********************************************************
        public static string strVal2(String strA)
        {
            int i = 0;
            // Leading and trailing white space is trimmed first. The scan then stops at the first
            // character outside IsNumericalVal, so "  12.5mm" gives "12.5" and "x12" gives "0".
            String str = strA.Trim();
            int cnt = str.Length;
            string retStr = "";
            for (i = 0; i < cnt; i++)
            {
                if (IsNumericalVal(str[i]) == 1)
                {
                    retStr += str[i].ToString();
                }
                else
                {
                    break;
                }
            }
            cnt = retStr.Length;
            int key = 0;
            // A single trailing '+' or '-' is dropped, so "3-" becomes "3". Only one character is
            // removed, so "3--" keeps "3-".
            if (retStr.EndsWith("-")) key = 1;
            if (retStr.EndsWith("+")) key = 1;
            if (retStr.EndsWith("/")) key = 1;
            if (retStr.EndsWith("*")) key = 1;
            if (key == 1) retStr = retStr.Remove(cnt - 1, 1);
            // An empty run becomes "0", so callers always get non-empty text.
            if (retStr.Length == 0) retStr = "0";
            return retStr;
        }
        //*********************************************************
        //********************* get num 0-9 + - . *****************
        //*********************************************************
        public static string strVal3(String strA)
        {
            int i = 0;
            // Same as strVal2 but uses IsNumericalVal2, so exponent letters end the number:
            // "2.5e3" gives "2.5".
            String str = strA.Trim();
            int cnt = str.Length;
            string retStr = "";
            for (i = 0; i < cnt; i++)
            {
                if (IsNumericalVal2(str[i]) == 1)
                {
                    retStr += str[i].ToString();
                }
                else
                {
                    break;
                }
            }
            cnt = retStr.Length;
            int key = 0;
            if (retStr.EndsWith("-")) key = 1;
            if (retStr.EndsWith("+")) key = 1;
            if (retStr.EndsWith("/")) key = 1;
            if (retStr.EndsWith("*")) key = 1;
            if (key == 1) retStr = retStr.Remove(cnt - 1, 1);
            if (retStr.Length == 0) retStr = "0";
            return retStr;
        }
        //*********************************************************
        //********************* get num B *************************
        //*********************************************************
        public static string strValB(String str)
        {
            // Takes leading digits only, without trimming, so " 42" gives "0" and "42ab" gives
            // "42". Signs and decimal points end the run.
            int i = 0;
            int cnt = str.Length;
            string retStr = "";
            for (i = 0; i < cnt; i++)
            {
                if (IsDigitVal(str[i]) == 1)
                {
                    retStr += str[i].ToString();
                }
                else
                {
                    break;
                }
            }
            if (retStr.Length == 0) retStr = "0";
            return retStr;
        }
        //*********************************************************
        //********************* get pos , 1 ***********************
        //*********************************************************
        public static System.Collections.ArrayList GetCtComma(String str)
        {
            // Returns the index of every comma, in order, as boxed ints; empty input gives an
            // empty list.
            System.Collections.ArrayList AtCnt = new System.Collections.ArrayList();
            int cnt = str.Length;
            int i = 0;
            for (i = 0; i < cnt; i++)
            {
                if (str.Substring(i, 1) == ",")
                {
                    AtCnt.Add(i);
                }
            }
            return AtCnt;
        }
        //*********************************************************
        //********************* get pos cc **********************
        //*********************************************************
        public static System.Collections.ArrayList GetCntChar(String str, char cc)
        {
            // Same as GetCtComma but for any character cc.
            System.Collections.ArrayList AtCnt = new System.Collections.ArrayList();
            int cnt = str.Length;
            int i = 0;
            for (i = 0; i < cnt; i++)
            {
                if (str[i] == cc)
                {
                    AtCnt.Add(i);
                }
            }
            return AtCnt;
        }
        //*********************************************************
        //********************* get pos , 2 ***********************
        //*********************************************************
        public static System.Collections.ArrayList GetCtComma2(String str)
        {
            System.Collections.ArrayList AtCnt = new System.Collections.ArrayList();
            int cnt = str.Length;
            int i = 0;
            // The leading 0 is a start marker, not a comma position, so "a,b,c" gives [0, 1, 3].
            // The field readers take entry pos as the separator before field pos. When the text
            // starts with a comma, 0 appears twice.
            AtCnt.Add(0);
            for (i = 0; i < cnt; i++)
            {
                if (str.Substring(i, 1) == ",")
                {
                    AtCnt.Add(i);
                }
            }
            return AtCnt;
        }
        //*********************************************************
        //********************* get ct cc *************************
        //*********************************************************
        public static int GetCtChar(String str, char cc)
        {
            // Counts occurrences of cc, e.g. "a,b,c" with ',' gives 2.
            int cnt = str.Length;
            int ii = 0;
            int c = 0;
            for (c = 0; c < cnt; c++)
            {
                if (str[c] == cc)
                {
                    ii++;
                }
            }
            return ii;
        }
        //*********************************************************
        //********************* get str pos ***********************
        //*********************************************************
        public static String GetStrCommaPos(String str, int pos)
        {
            // Fields are numbered from 0. For "a,bc,d" the list is [0, 1, 4]. Field 0 starts at 0
            // with length 1 - 0 - 1 + 1 = 1, giving "a". Field 1 starts at 2 with length 4 - 1 - 1
            // = 2, giving "bc". Field 2 has no next comma, so it runs to the end and gives "d".
            System.Collections.ArrayList AtCnt = GetCtComma2(str);
            int StPos = 0;
            int Leng = 0;
            StPos = (int)AtCnt[pos] + 1;
            // For field 0 the list entry is the marker, not a comma, so the +1 skip is undone here
            // and the length below gets the lost character back.
            if (pos == 0) StPos--;
            int ee = pos + 1;
            // Last field: no comma follows, so it runs to the end of the string. A pos at or past
            // the list count throws from the ArrayList indexer.
            if (!(ee < AtCnt.Count))
            {
                Leng = str.Length - StPos;
            }
            else
            {
                Leng = (int)AtCnt[ee] - (int)AtCnt[pos] - 1;
                if (pos == 0) Leng++;
            }
            string strA = str.Substring(StPos, Leng);
            return strA;
        }
        //*********************************************************
        //********************* get int pos ***********************
        //*********************************************************
        public static int GetIntCommaPos(String str, int pos)
        {
            // Uses the same field split as GetStrCommaPos, but the field text goes straight to
            // int.Parse, so an empty or non-integer field throws FormatException.
            System.Collections.ArrayList AtCnt = GetCtComma2(str);
            int StPos = 0;
            int Leng = 0;
            StPos = (int)AtCnt[pos] + 1;
            if (pos == 0) StPos--;
            int ee = pos + 1;
            if (!(ee < AtCnt.Count))
            {
                Leng = str.Length - StPos;
            }
            else
            {
                Leng = (int)AtCnt[ee] - (int)AtCnt[pos] - 1;
                if (pos == 0) Leng++;
            }
            return int.Parse(str.Substring(StPos, Leng));
        }
        //*********************************************************
        //********************* get Byte pos **********************
        //*********************************************************
        public static byte GetByteCommaPos(String str, int pos)
        {
            int retB = 0;

            int tt = GetIntCommaPos(str, pos);
            // Keeps the low 8 bits of the parsed field, as StrToByte does.
            retB = (byte)(0x00ff & tt);

            return (byte)retB;
        }
        //*********************************************************
        //********************* get double pos ********************
        //*********************************************************
        public static double GetDoubleCommaPos(String str, int pos)
        {
            System.Collections.ArrayList AtCnt = GetCtComma2(str);
            int StPos = 0;
            int Leng = 0;
            int cnt = AtCnt.Count;
            // Unlike the string and int readers, a field number past the last field returns 0.0
            // instead of throwing. The field text then goes through StrToDouble, so a blank field
            // also reads 0.
            if (!(pos < cnt)) return 0.0;
            StPos = (int)AtCnt[pos] + 1;
            if (pos == 0) StPos--;
            int ee = pos + 1;
            if (!(ee < AtCnt.Count))
            {
                Leng = str.Length - StPos;
            }
            else
            {
                Leng = (int)AtCnt[ee] - (int)AtCnt[pos] - 1;
                if (pos == 0) Leng++;
            }
            return StrToDouble(str.Substring(StPos, Leng));
        }
        //*********************************************************
        //********************* out str info **********************
        //*********************************************************
        public static int ElmInfoOut(String FileName, ClsFigList VecFig)
        {
            // An empty list returns 0 without writing the file.
            if (VecFig.Count == 0) return 0;
            // Holds one text line per figure, plus a length line for each line and arc, in list
            // order; all lines are written in one call at the end.
            System.Collections.ArrayList timeLog = new System.Collections.ArrayList();
            double totalLen = 0.0;
            int cntAll = VecFig.Count;
            for (int i = 0; i < cntAll; i++)
            {
                object obj0 = VecFig[i];
                // Figures are recognized by comparing the runtime type name with the names in
                // ClsFigType. Types with no match add nothing to the report.
                if (obj0.GetType().ToString() == ClsFigType.strClsPoint)
                {
                    ClsPoint t0 = (ClsPoint)obj0;
                    timeLog.Add("Point  " + t0.toString());
                }
                if (obj0.GetType().ToString() == ClsFigType.strClsLine)
                {
                    ClsLine t1 = (ClsLine)obj0;
                    timeLog.Add("Line   " + t1.Save());
                    double leng = t1.Sp.Distance3D(t1.Ep);
                    // The angle from aTan3 is multiplied by 180/π so the report shows degrees.
                    double ang = t1.Sp.aTan3(t1.Ep) * 180.0 / Math.PI;
                    timeLog.Add("       Len =" + leng.ToString("0.000") + " Ang=" + ang.ToString());
                    totalLen += leng;
                }
                if (obj0.GetType().ToString() == ClsFigType.strClsArc)
                {
                    double totalT = 0.0;
                    double sang = 0.0;
                    ClsArc t2 = (ClsArc)obj0;
                    // Start and end points closer than ClsCrossPoints.EPSS mark a full circle,
                    // whose length is 2π·rr (rr = 10 gives 62.832). Otherwise the length is rr
                    // times getAngleDistance, so that angle is used as radians.
                    if (t2.Sp.Distance3D(t2.Ep) > ClsCrossPoints.EPSS)
                    {
                        timeLog.Add("Arc    " + t2.Save());
                        sang = t2.getAngleDistance();
                        totalT = t2.rr * sang;
                    }
                    else
                    {
                        timeLog.Add("Circle " + t2.Em.Save() + t2.toStringCR());
                        sang = 3.141592653589793 * 2.0;
                        totalT = t2.rr * sang;
                    }
                    timeLog.Add("       Len =" + totalT.ToString("0.000") + " Ang=" + sang.ToString());
                    totalLen += totalT;
                }
                if (obj0.GetType().ToString() == ClsFigType.strClsNcData)
                {
                    ClsNcData t3 = (ClsNcData)obj0;
                    timeLog.Add("NCDT   " + t3.toString());
                }
                if (obj0.GetType().ToString() == ClsFigType.strClsText)
                {
                    ClsText t4 = (ClsText)obj0;
                    timeLog.Add("TEXT   " + t4.Save());
                }
                if (obj0.GetType().ToString() == ClsFigType.strClsText2)
                {
                    ClsText2 t5 = (ClsText2)obj0;
                    timeLog.Add("TEXT2   " + t5.Save());
                }
            }
            // Only line and arc lengths add into this total; points, NC data and texts add
            // nothing.
            timeLog.Add("Total Len = " + totalLen.ToString("0.000") + " mm");
            ClsSystem.PutStringData(FileName, timeLog);

            // Returns the number of figures scanned, not the number of report lines.
            return cntAll;
        }
        //*********************************************************
        //********************* str calc***************************
        //*********************************************************
        public static String StrCalc(String str)
        {
            // Works from the rightmost operator: the left part is evaluated recursively and the
            // right part is read as one number, so operators apply left to right with no
            // precedence. For example, "2+3*4" splits at '*' into "2+3", which gives 5, and "4",
            // for a result of 20.
            int pp = GetCalcPos(str);
            // pp is 0 when there is no operator or only a leading one, so "-3" and "12" come back
            // unchanged.
            if (pp > 0)
            {
                // Any character outside digits, '.', signs, 'E', 'e', '*' and '/' leaves the text
                // as it is, e.g. "2+x".
                if (IsNumericalStr(str) > 0)
                {
                    String strL = str.Substring(0, pp);
                    String strKigo = str.Substring(pp, 1);
                    String strR = str.Substring(pp + 1);
                    String strLR = StrCalc(strL);
                    // Both sides go through StrToDouble2, so text after an exponent letter is
                    // ignored.
                    double dX0 = StrToDouble2(strLR);
                    double dX1 = StrToDouble2(strR);
                    double dXX = 0.0;
                    if (strKigo[0] == '-') dXX = dX0 - dX1;
                    if (strKigo[0] == '+') dXX = dX0 + dX1;
                    if (strKigo[0] == '*') dXX = dX0 * dX1;
                    if (strKigo[0] == '/') dXX = dX0 / dX1;
                    // The result is formatted with the default double ToString, so "7/2" gives
                    // "3.5".
                    str = dXX.ToString();
                }
            }
            return str;
        }
        //*********************************************************
        //********************* GetCalcPos ***************************
        //*********************************************************
        public static int GetCalcPos(String str)
        {
            // Scans from the end and stops at the first operator it meets. An operator at index 0
            // counts as a sign, so pp stays 0 and the scan still stops. For example, "5-3" gives 1
            // and "-3" gives 0.
            int pp = 0;
            int cnt = str.Length;
            for (int i = cnt - 1; i >= 0; i--)
            {
                int k = ChkCalcKigo(str[i]);
                if (k > 0)
                {
                    if (i > 0) pp = i;
                    break;
                }
            }
            return pp;
        }
        //*********************************************************
        //********************* str is Numerical ******************
        //*********************************************************
        public static int IsNumericalStr(String str)
        {
            // Returns 1 only if every character is in the IsNumericalCalc set; an empty string
            // returns 1 because the loop never runs.
            int cnt = str.Length;
            int ok = 1;
            for (int i = 0; i < cnt; i++)
            {
                int k = IsNumericalCalc(str[i]);
                if (k == 0)
                {
                    ok = 0;
                    break;
                }
            }
            return ok;
        }
        //*********************************************************
        //********************* chk is calc kigo ******************
        //*********************************************************
        public static int ChkCalcKigo(char cc)
        {
            // Returns codes 1 to 4 for '-', '+', '*' and '/'; callers here only test for a value
            // above 0.
            int retVal = 0;
            if (cc == '-') retVal = 1;
            if (cc == '+') retVal = 2;
            if (cc == '*') retVal = 3;
            if (cc == '/') retVal = 4;
            return retVal;
        }
        //*********************************************************
        //********************* get [ ] num kagi kakko ************
        //*********************************************************
        public static String GetKagiKakkoData(int no, String str)
        {
            // Positions of '[' and ']' are stored separately, in order, up to 10 of each; an
            // eleventh raises IndexOutOfRangeException.
            int cnt = 10;
            int[] iStart = new int[cnt];
            int noStart = 0;
            int[] iEnd = new int[cnt];
            int noEnd = 0;
            for (int i = 0; i < str.Length; i++)
            {
                if (str[i] == '[')
                {
                    iStart[noStart] = i;
                    noStart++;
                }
                if (str[i] == ']')
                {
                    iEnd[noEnd] = i;
                    noEnd++;
                }
            }
            String retStr = str;
            if (str.Length > 0)
            {
                // The no-th '[' is paired with the no-th ']' by order of appearance, not by
                // nesting, and the text between them is returned without the brackets: "[a][bc]"
                // with no = 1 gives "bc". An empty string is returned as is.
                retStr = str.Substring(iStart[no] + 1, (iEnd[no] - 1) - iStart[no]);
            }
            return retStr;
        }
        //*********************************************************
        //********************* get () num kakko ************
        //*********************************************************
        public static String GetKakkoData(int no, String str)
        {
            int cnt = 10;
            int[] iStart = new int[cnt];
            int noStart = 0;
            int[] iEnd = new int[cnt];
            int noEnd = 0;
            for (int i = 0; i < str.Length; i++)
            {
                if (str[i] == '(')
                {
                    iStart[noStart] = i;
                    noStart++;
                }
                if (str[i] == ')')
                {
                    iEnd[noEnd] = i;
                    noEnd++;
                }
            }
            String retStr = str;
            if (str.Length > 0)
            {
                // Same pairing as GetKagiKakkoData but for '(' and ')', returning the inner text:
                // "f(1)(23)" with no = 1 gives "23".
                retStr = str.Substring(iStart[no] + 1, (iEnd[no] - 1) - iStart[no]);
            }
            return retStr;
        }
        /// <summary>
        /// Same pairing as GetKakkoData, but the result keeps both parentheses: "f(1)(23)" with no
        /// = 1 gives "(23)".
        /// </summary>
        public static String GetKakkoDataB(int no, String str)
        {
            int cnt = 10;
            int[] iStart = new int[cnt];
            int noStart = 0;
            int[] iEnd = new int[cnt];
            int noEnd = 0;
            for (int i = 0; i < str.Length; i++)
            {
                if (str[i] == '(')
                {
                    iStart[noStart] = i;
                    noStart++;
                }
                if (str[i] == ')')
                {
                    iEnd[noEnd] = i;
                    noEnd++;
                }
            }
            String retStr = str;
            if (str.Length > 0)
            {
                retStr = str.Substring(iStart[no], (iEnd[no] - iStart[no] + 1));
            }
            return retStr;
        }
        //*********************************************************
        //********************* get () num kakko2 ************
        //*********************************************************
        public static String GetKakkoData2(int no, String str)
        {
            // Same as GetKakkoDataB; the result includes the parentheses.
            int cnt = 10;
            int[] iStart = new int[cnt];
            int noStart = 0;
            int[] iEnd = new int[cnt];
            int noEnd = 0;
            for (int i = 0; i < str.Length; i++)
            {
                if (str[i] == '(')
                {
                    iStart[noStart] = i;
                    noStart++;
                }
                if (str[i] == ')')
                {
                    iEnd[noEnd] = i;
                    noEnd++;
                }
            }
            String retStr = str;
            if (str.Length > 0)
            {
                retStr = str.Substring(iStart[no], (iEnd[no] - iStart[no] + 1));
            }
            return retStr;
        }
        //*********************************************************
        //********************* ChkFlnm ***************************
        //*********************************************************
        public static int ChkFlnm(String str)
        {
            // Returns 1 when the name holds a '*' or no file exists at that path, and 0 only for
            // an existing file. The '*' test runs first, so File.Exists is never called with a
            // pattern.
            int cnt = str.Length;
            int ii = 0;
            for (ii = 0; ii < cnt; ii++)
            {
                char lc = str[ii];
                if (lc == '*') return 1;
            }
            if (System.IO.File.Exists(str) == false)
            {
                return 1;
            }
            return 0;
        }
        //*********************************************************
        //********************* ) chk ***************************
        //*********************************************************
        public static int KakkoExist(String str)
        {
            // Returns the index of the first ')', or -1. RemoveKakko also treats 0 as none.
            int retPp = -1;
            int cnt = str.Length;
            int ii = 0;
            for (ii = 0; ii < cnt; ii++)
            {
                char lc = str[ii];
                if (lc == ')')
                {
                    retPp = ii;
                    break;
                }
            }
            return retPp;
        }
        //*********************************************************
        //********************* ( chk ***************************
        //*********************************************************
        public static int GetMaeKakkoPos(int stPos, String str)
        {
            int retPp = stPos;
            int ii = 0;
            // Scans back from stPos down to index 0. When no '(' is
            // found, stPos itself is returned.
            for (ii = stPos; ii >= 0; ii--)
            {
                char lc = str[ii];
                if (lc == '(')
                {
                    retPp = ii;
                    break;
                }
            }
            return retPp;
        }
        //*********************************************************
        //********************* remove ( ) ************************
        //*********************************************************
        public static String RemoveKakko(String str)
        {
            // Removes each innermost parenthesized group, contents included, until none is left:
            // "a(b(c)d)e" becomes "a(bd)e" and then "ae". A ')' with no '(' before it is removed
            // alone, since GetMaeKakkoPos then returns its own position.
            String tstr = str;
            int stPos = KakkoExist(tstr);
            do
            {
                String backStr = tstr;
                // A ')' at index 0 ends the loop and stays in the text, because only positions
                // above 0 are handled.
                if (stPos > 0)
                {
                    int kaiPos = GetMaeKakkoPos(stPos, tstr);
                    backStr = tstr.Remove(kaiPos, (stPos - kaiPos) + 1);
                }
                tstr = backStr;
                stPos = KakkoExist(tstr);
            }
            while (stPos > 0);
            return tstr;
        }
        //*********************************************************
        //********************* chkInChar ***************************
        //*********************************************************
        public static int ChkStrInChar(String str, char cc)
        {
            // Returns the first index of cc, or -1.
            int retPp = -1;
            int cnt = str.Length;
            int ii = 0;
            for (ii = 0; ii < cnt; ii++)
            {
                char lc = str[ii];
                if (lc == cc)
                {
                    retPp = ii;
                    break;
                }
            }
            return retPp;
        }
        //*********************************************************
        //********************* get val ***************************
        //*********************************************************
        public static double GetVal(String str, int pos)
        {
            // Reads the number starting at pos, e.g. "X12.5Y3" with pos 1 gives 12.5. A pos equal
            // to the length reads 0; a larger pos throws from Substring.
            String strA = str.Substring(pos);
            double valD = StrToDouble(strA);
            return valD;
        }
        //*********************************************************
        //********************* get val2 ***************************
        //*********************************************************
        public static double GetVal2(String str, int pos)
        {
            // Same as GetVal but goes through StrToDouble2, so "X1.5E2" with pos 1 gives 1.5.
            string strA = str.Substring(pos);
            double valD = StrToDouble2(strA);
            return valD;
        }
        //*********************************************************
        //********************* Chk In pos  ***************************
        //*********************************************************
        public static int ChkInStr(string strData, string strSrc)
        {
            // Searches strData for strSrc from left to right and returns the first start index or
            // -1, e.g. "abcabd" and "abd" give 3.
            int strDataLen = strData.Length;
            int strSrcLen = strSrc.Length;
            int pos = -1;
            // The bound keeps i + j inside strData; when strSrc is longer than strData, the loop
            // does not run and -1 is returned.
            for (int i = 0; i < strDataLen - strSrcLen + 1; i++)
            {
                if (strData[i] == strSrc[0])
                {
                    for (int j = 0; j < strSrcLen; j++)
                    {
                        if (strData[i + j] == strSrc[j])
                        {
                            pos = i;
                        }
                        else
                        {
                            pos = -1;
                            break;
                        }
                    }
                }
                if (pos > -1)
                {
                    break;
                }
            }
            return pos;
        }
        //*********************************************************
        //********************* strex split ***********************
        //*********************************************************
        public static System.Collections.ArrayList Split(string str, char cc)
        {
            // Empty pieces are dropped, so repeated, leading or trailing separators add nothing:
            // "a,,b," gives ["a", "b"].
            System.Collections.ArrayList retAt = new System.Collections.ArrayList();
            int key = 0;
            string tstr = "";
            int cnt = str.Length;
            for (int i = 0; i < cnt; i++)
            {
                if (str[i] == cc)
                {
                    if (key > 0)
                    {
                        retAt.Add(tstr);
                        key = 0;
                        tstr = "";
                    }
                }
                else
                {
                    key = 1;
                    tstr += str[i].ToString();
                }
            }
            if (key > 0)
            {
                retAt.Add(tstr);
            }
            return retAt;
        }
        //*********************************************************
        //********************* strex format **********************
        //*********************************************************
        public static string Format(int no, string str, double xx)
        {
            // Formats xx with the format string str and pads it on the left with spaces up to no
            // characters; longer results are not cut. For example, Format(8, "0.000", 3.14159)
            // gives "3.142" with three leading spaces.
            String strA = xx.ToString(str);
            int cnt = strA.Length;
            if (cnt < no)
            {
                string bbs = "";
                int ii = no - cnt;
                cnt = 0;
                for (; cnt < ii; cnt++)
                {
                    bbs += " ";
                }
                strA = bbs + strA;
            }
            return strA;
        }
    }
}
