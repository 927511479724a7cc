/*
 * Reads NC program text, splits out the subprograms it calls, walks its lines one at a time and
 * formats address words. ClsNcStr holds one program's lines. For a called subprogram it moves the
 * block that runs from the line naming it through the next M99 line into a new object; when no
 * such block exists, it loads the subprogram from a .NC file under strPath. ClsNcStrList keeps the
 * main program at Data index 0 with the found subprograms after it. Data is filled by
 * GetData(ClsNcStr) and then GetDataLoop, and after that CountUp walks it, moving the shared
 * ClsNcSubNo cursor into called subprograms, repeating them by their L count and returning to the
 * caller. ClsNcTaper writes taper mode codes and angles only when they change, and ClsNcTmp
 * rewrites the z of bracketed points in shape strings.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Collections;
using System.IO;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.Fig;

namespace TalvaTia.NC
{
    /// <summary>
    /// One program's lines plus the state CountUp keeps for it while walking. Pos holds the line of
    /// its last subprogram call, Cnt its finished runs, Lop the runs wanted, and Parent the Data
    /// index of the entry that called it, or -1 before any call.
    /// </summary>
    public class ClsNcStr
    {
        /// <summary>
        /// Joined to a file name by plain concatenation in GetNcSubFile, so it has to end with a
        /// directory separator for the file to be looked up inside that folder.
        /// </summary>
        public string strPath = "";
        public string Flnm = "";
        public int Pos = 0;
        public int Cnt = 0;
        public int Lop = 0;
        public int Parent = -1;
        /// <summary>
        /// GetNcSubProgram replaces this list with a new one holding the lines that remain after a
        /// block is moved out.
        /// </summary>
        public ArrayList strList = new ArrayList();
        /// <summary>
        /// Number matched by ClsNcStrList.GetSubNo(int) when a call line names this subprogram;
        /// ClsNcStrList.GetData sets it.
        /// </summary>
        public int SubNo = 0;
        /// <summary>
        /// Q value taken from the line that called this program, handed out by
        /// ClsNcStrList.GetSubAng while this program is current.
        /// </summary>
        public double angQ = 0;
        /// <summary>
        /// Reached only through GetChkTen in the NcDataToStr overloads and NcDataOrgToStr. In the
        /// methods with an int parameter named NcKeta, that parameter hides this field, so there
        /// NcKeta is the digit setting.
        /// </summary>
        ClsNcKeta NcKeta = new ClsNcKeta();

        public ClsNcStr()
        {
            Init();
        }
        /// <summary>
        /// Resets the walk state and clears the lines; strPath, SubNo and angQ keep their values.
        /// </summary>
        public void Init()
        {
            this.Flnm = "";
            this.Pos = 0;
            this.Cnt = 0;
            this.Lop = 0;
            this.Parent = -1;
            this.strList.Clear();
        }
        /// <summary>
        /// Takes every line that starts with strSub, turns each into an O-name with GetSubProgram
        /// and drops repeats, so a subprogram called several times appears once, in the order of
        /// its first call.
        /// </summary>
        public ArrayList GetNcSubProgramLoad(string strSub)
        {
            ArrayList strList1 = new ArrayList();

            foreach (string str in strList)
            {
                if (str.StartsWith(strSub))
                {
                    string str1 = GetSubProgram(strSub, str);
                    strList1.Add(str1);
                }
            }
            ArrayList strList2 = ChkSubProgram(strList1);
            return strList2;
        }
        /// <summary>
        /// Keeps the first occurrence of each string, compared with Equals, and keeps the input
        /// order.
        /// </summary>
        private ArrayList ChkSubProgram(ArrayList SubList)
        {
            ArrayList strList = new ArrayList();

            foreach (string str1 in SubList)
            {
                int sw = 0;
                foreach (string str in strList)
                {
                    if (str.Equals(str1)) sw = 1;
                }
                if (sw == 0)
                    strList.Add(str1);
            }
            return strList;
        }
        /// <summary>
        /// Example: "M98P1234L3" has no brackets to strip, "M98P" becomes "O" giving "O1234L3", and
        /// the cut at the last 'L' gives "O1234". A bracketed form such as "M98(O1234)" ends as
        /// "O1234" through the plain removal of strM.
        /// </summary>
        public string GetSubProgram(string strM, string str)
        {
            string strA = str.Replace("(", "");
            strA = strA.Replace(")", "");
            string strP = strM + "P";
            strA = strA.Replace(strP, "O");
            strA = strA.Replace(strM, "");
            int PosL = GetPosL(strA);
            if (PosL > 0)
            {
                strA = strA.Substring(0, PosL);
            }
            return strA;
        }
        /// <summary>
        /// Same steps as GetSubProgram, except that strM + "P" is removed instead of turned into
        /// "O". So "M98P1234L3" becomes "1234L3", is cut at index 4 to "1234", and is converted by
        /// ClsValue.StrToInt.
        /// </summary>
        public int GetSubProgramNo(string strM, string str)
        {
            string strA = str.Replace("(", "");
            strA = strA.Replace(")", "");
            string strP = strM + "P";
            strA = strA.Replace(strP, "");
            strA = strA.Replace(strM, "");
            int PosL = GetPosL(strA);
            if (PosL > 0)
            {
                strA = strA.Substring(0, PosL);
            }
            int no = ClsValue.StrToInt(strA);
            return no;
        }
        /// <summary>
        /// Scans from the end and stops before index 0, so an 'L' in the first character is not
        /// found. The result is therefore -1 or at least 1, which is why callers can test PosL &gt;
        /// 0.
        /// </summary>
        private int GetPosL(string str)
        {
            int pos = -1;
            int len = str.Length;
            for (int i = len - 1; i > 0; i--)
            {
                if (str[i] == 'L')
                {
                    pos = i;
                    break;
                }
            }
            return pos;
        }
        /// <summary>
        /// The text after the last 'L', up to any 'Q' word and with square brackets removed, is the
        /// repeat count; with no 'L' the count is 1. int.Parse throws if that text is not a plain
        /// integer.
        /// </summary>
        public int GetSubLNo(string str)
        {
            int posL = GetPosL(str);
            int lNo = 1;
            if (posL != -1)
            {
                string str1 = str.Substring(posL + 1);
                int posQ = str1.IndexOf('Q');
                if (posQ >= 0) str1 = str1.Substring(0, posQ);
                str1 = str1.Replace("[", "");
                str1 = str1.Replace("]", "");
                lNo = int.Parse(str1);
            }
            return lNo;
        }
        /// <summary>
        /// Reads the Q value of a call line with ClsStr.ClsString.ChkValueChar; CountUp stores the
        /// result in angQ of the called program.
        /// </summary>
        public double GetSubAngQ(string str)
        {
            double angQ = ClsStr.ClsString.ChkValueChar(str, 'Q');
            return angQ;
        }
        /// <summary>
        /// Moves each block out of strList into a new object; a block starts at a line starting
        /// with strSub and runs through the next line starting with "M99". The other lines stay, so
        /// this program loses the block, and a second matching block is moved as well. When no
        /// block is found, the subprogram is read from a file named strSub under strPath.
        /// </summary>
        public ClsNcStr GetNcSubProgram(string strSub)
        {
            ArrayList strListR = new ArrayList();
            ClsNcStr NcStrNew = new ClsNcStr();
            int sw = 0;
            foreach (string str in strList)
            {
                if (str.StartsWith(strSub))
                {
                    sw = 1;
                    NcStrNew.Flnm = strSub;
                }

                if (sw == 1)
                {
                    NcStrNew.strList.Add(str);
                }
                else
                {
                    strListR.Add(str);
                }
                // Tested after the add, so the M99 line goes with the block and the line after it
                // goes back to the remainder.
                if (str.StartsWith("M99")) sw = 0;
            }
            // The remainder is built as a new list and swapped in after the loop, because strList
            // is being enumerated by the foreach above.
            strList = strListR;

            if (NcStrNew.strList.Count == 0)
            {
                // GetNcSubFile returns a fresh object whose strPath is empty, so callers set
                // strPath again after this call, as ClsNcStrList.GetData does.
                NcStrNew.strPath = this.strPath;
                NcStrNew = NcStrNew.GetNcSubFile(strSub);
            }
            return NcStrNew;
        }
        /// <summary>
        /// Same block move as the string overload, but a block starts at a line whose 'O' number,
        /// read by ClsStr.ClsString.ChkNoChar, equals Ono, and Flnm becomes that whole line. Empty
        /// lines are skipped before either list is filled, so they are dropped from strList too.
        /// </summary>
        public ClsNcStr GetNcSubProgram(int Ono)
        {
            ArrayList strListR = new ArrayList();
            ClsNcStr NcStrNew = new ClsNcStr();
            int sw = 0;
            foreach (string str in strList)
            {
                if (str.Length == 0) continue;

                int no = ClsStr.ClsString.ChkNoChar(str, 'O');
                if (no == Ono)
                {
                    sw = 1;
                    NcStrNew.Flnm = str;
                }

                if (sw == 1)
                {
                    NcStrNew.strList.Add(str);
                }
                else
                {
                    strListR.Add(str);
                }
                if (str.StartsWith("M99")) sw = 0;
            }
            strList = strListR;

            if (NcStrNew.strList.Count == 0)
            {
                NcStrNew.strPath = this.strPath;
                NcStrNew = NcStrNew.GetNcSubFile(Ono);
            }
            return NcStrNew;
        }

        /// <summary>
        /// Adds ".NC" unless the name already ends with it, compared case-sensitively. A missing
        /// file gives an object with no lines and an empty Flnm, which callers detect through
        /// strList.Count.
        /// </summary>
        public ClsNcStr GetNcSubFile(string strSub)
        {
            ClsNcStr NcStrNew = new ClsNcStr();

            string strNcFile = this.strPath + strSub;
            if (!strNcFile.EndsWith(".NC")) strNcFile = strNcFile + ".NC";
            if (System.IO.File.Exists(strNcFile))
            {
                ArrayList piFileData = ClsSystem.GetStringData(0, strNcFile);
                NcStrNew.Flnm = strSub;
                foreach (string s in piFileData) NcStrNew.strList.Add(s);
            }
            return NcStrNew;
        }

        /// <summary>
        /// Finds the file whose name gives Ono under GetFlnm's rule. With no match GetFlnm returns
        /// "", so the checked path is strPath itself; File.Exists is false for a directory, and an
        /// empty object comes back.
        /// </summary>
        public ClsNcStr GetNcSubFile(int Ono)
        {
            ClsNcStr NcStrNew = new ClsNcStr();
            ArrayList FileList = ClsFile.ClsFlnmData.GetFileList(this.strPath, "*.NC");
            string strFile = GetFlnm(FileList, Ono);
            string strNcFile = this.strPath + strFile;
            if (System.IO.File.Exists(strNcFile))
            {
                ArrayList piFileData = ClsSystem.GetStringData(0, strNcFile);
                NcStrNew.Flnm = strFile;
                foreach (string s in piFileData) NcStrNew.strList.Add(s);
            }
            return NcStrNew;
        }
        /// <summary>
        /// Each name is upper-cased and loses ".NC" and every 'O' before ClsValue.StrToInt, so
        /// "o0123.nc" is compared as "0123". The first match wins, and "" means none matched.
        /// </summary>
        public string GetFlnm(ArrayList FileList , int Ono)
        {
            string flnm = "";
            foreach (string str in FileList)
            {
                string strA = str.ToUpper();
                strA = strA.Replace(".NC", "");
                strA = strA.Replace("O", "");
                int no = ClsValue.StrToInt(strA);
                if (Ono == no)
                {
                    flnm = str;
                    break;
                }
            }
            return flnm;
        }
        /// <summary>
        /// Rounds xx by formatting it and parsing the text back. Settings 0 to 6 keep that many
        /// decimals; 7, 8 and 9 keep 1, 2 and 3; any other value keeps 3. Example: setting 3 and
        /// 1.23456 give "1.235" and so 1.235.
        /// </summary>
        public double NcStrVal(int NcKeta , double xx)
        {
            string strA = "";
            switch (NcKeta)
            {
                case 0: strA = xx.ToString("#0."); break;
                case 1: strA = xx.ToString("#0.0"); break;
                case 2: strA = xx.ToString("#0.00"); break;
                case 3: strA = xx.ToString("#0.000"); break;
                case 4: strA = xx.ToString("#0.0000"); break;
                case 5: strA = xx.ToString("#0.00000"); break;
                case 6: strA = xx.ToString("#0.000000"); break;

                case 7: strA = xx.ToString("#0.0"); break;
                case 8: strA = xx.ToString("#0.00"); break;
                case 9: strA = xx.ToString("#0.000"); break;

                default: strA = xx.ToString("#0.000"); break;
            }
            xx = ClsValue.StrToDouble(strA);
            return xx;
        }
        /// <summary>
        /// Settings 0 to 6 write that many decimals. Settings 7, 8 and 9 scale by 10, 100 and 1000
        /// and write an integer with no decimal point, so setting 8 and 12.5 give "1250". Other
        /// values write three decimals. NcStrVal keeps the same number of digits for each setting,
        /// so a value rounded there is written here without further loss.
        /// </summary>
        public string NcStr(int NcKeta, double xx)
        {
            string strA = "";

            switch (NcKeta)
            {
                case 0: strA = xx.ToString("#0."); break;
                case 1: strA = xx.ToString("#0.0"); break;
                case 2: strA = xx.ToString("#0.00"); break;
                case 3: strA = xx.ToString("#0.000"); break;
                case 4: strA = xx.ToString("#0.0000"); break;
                case 5: strA = xx.ToString("#0.00000"); break;
                case 6: strA = xx.ToString("#0.000000"); break;

                case 7: xx = xx * 10; 
                    strA = xx.ToString("#0"); break;

                case 8: xx = xx * 100;
                    strA = xx.ToString("#0"); break;

                case 9: xx = xx * 1000;
                    strA = xx.ToString("#0"); break;

                default: strA = xx.ToString("#0.000"); break;
            }

            return strA;
        }

        /// <summary>
        /// Builds one address word such as "X12.5", or returns "" when the value does not change at
        /// this precision. With ai equal to 1 the word carries the step nV - pV instead of nV. When
        /// Dmg equals ClsNcMake.DmgOn, a value of zero or more gets an explicit "+". Example:
        /// setting 3, ncStr "X", ai 1, pV 10 and nV 12.5 give "X2.500", trimmed to "X2.5" when
        /// NcKeta.GetChkTen(3) is true.
        /// </summary>
        public string NcDataToStr(int Dmg, int keta, string ncStr, int ai, double pV , double nV)
        {
            string str = "";
            pV = this.NcStrVal(keta, pV);
            nV = this.NcStrVal(keta, nV);
            // Both sides went through the same rounding, so an exact compare treats any difference
            // smaller than the last written digit as no change.
            if (Math.Abs(pV - nV) == 0) return str;

            if (ai == 1) nV = nV - pV;
            if (Dmg == ClsNcMake.DmgOn)
            {
                if (nV >= 0)
                {
                    str += ncStr + "+" + this.NcStr(keta, nV);
                }
                else
                {
                    str += ncStr + this.NcStr(keta, nV);
                }
            }
            else
            {
                str += ncStr + this.NcStr(keta, nV);
            }

            if (NcKeta.GetChkTen(keta)) str = TrimRight0(str);
            return str;
        }
        /// <summary>
        /// Writes the word for nV as given, with no rounding step and no comparison, so a repeated
        /// value still produces a word.
        /// </summary>
        public string NcDataOrgToStr(int Dmg, int keta, string ncStr, int ai, double nV)
        {
            string str = "";
            if (Dmg == ClsNcMake.DmgOn)
            {
                if (nV >= 0)
                {
                    str += ncStr + "+" + this.NcStr(keta, nV);
                }
                else
                {
                    str += ncStr + this.NcStr(keta, nV);
                }
            }
            else
            {
                str += ncStr + this.NcStr(keta, nV);
            }

            if (NcKeta.GetChkTen(keta)) str = TrimRight0(str);
            return str;
        }

        /// <summary>
        /// Same as the overload with ncStr but returns only the signed number, for callers that put
        /// the address letter in themselves.
        /// </summary>
        public string NcDataToStr(int Dmg, int keta, int ai, double pV, double nV)
        {
            string str = "";
            pV = this.NcStrVal(keta, pV);
            nV = this.NcStrVal(keta, nV);
            if (Math.Abs(pV - nV) == 0) return str;

            if (ai == 1) nV = nV - pV;
            if (Dmg == ClsNcMake.DmgOn)
            {
                if (nV >= 0)
                {
                    str += "+" + this.NcStr(keta, nV);
                }
                else
                {
                    str = str + this.NcStr(keta, nV);
                }
            }
            else
            {
                str = str + this.NcStr(keta, nV);
            }

            if (NcKeta.GetChkTen(keta)) str = TrimRight0(str);
            return str;
        }

        /// <summary>
        /// Absolute form: nV is rounded and written with no previous value to compare, so an
        /// unchanged value still produces a word.
        /// </summary>
        public string NcDataToStr(int Dmg, int keta, string ncStr, double nV)
        {
            string str = "";
            nV = this.NcStrVal(keta, nV);
            if (Dmg == ClsNcMake.DmgOn)
            {
                if (nV >= 0)
                {
                    str += ncStr + "+" + this.NcStr(keta, nV);
                }
                else
                {
                    str += ncStr + this.NcStr(keta, nV);
                }
            }
            else
            {
                str += ncStr + this.NcStr(keta, nV);
            }

            if (NcKeta.GetChkTen(keta)) str = TrimRight0(str);
            return str;
        }

        /// <summary>
        /// Variant that tests change against a threshold instead of rounding both values, and trims
        /// by sw instead of GetChkTen. The string parameter NcStr hides the method of that name
        /// inside this body.
        /// </summary>
        public string ncDataToStrX(int NcKeta , string NcStr, int ai, double pV, double nV , int sw , int swValDel)
        {
            string str = "";

            double delVal = 0;
            switch (NcKeta)
            {
                case 0: delVal = 0.5; break;
                case 1: delVal = 0.05; break;
                case 2: delVal = 0.005; break;
                case 3: delVal = 0.0005; break;
                case 4: delVal = 0.00005; break;
                case 5: delVal = 0.000005; break;
                case 6: delVal = 0.0000005; break;
                case 8: delVal = 0.005; break;
                default: delVal = 0.0005; break;
            }
            // delVal is half a unit of the last written digit. With setting 3, the values 1.0002
            // and 1.0004 differ by less than 0.0005 and give "" unless swValDel is non-zero.
            // Setting -3 takes the default 0.0005, which matches its three decimals scaled by
            // 1000.
            if (Math.Abs(pV - nV) < delVal)
            {
                if (swValDel == 0) return str;
            }

            if (ai == 1) nV = nV - pV;
            string strB = "";
            switch (NcKeta)
            {
                case 0: strB = nV.ToString("#0."); break;
                case 1: strB = nV.ToString("#0.0"); break;
                case 2: strB = nV.ToString("#0.00"); break;
                case 3: strB = nV.ToString("#0.000"); break;
                case 4: strB = nV.ToString("#0.0000"); break;
                case 5: strB = nV.ToString("#0.00000"); break;
                case 6: strB = nV.ToString("#0.000000"); break;
                // sw is cleared for the scaled integer forms so TrimRight0 does not cut zeros that
                // belong to the number: 1.5 at setting 8 gives "150", which trimming would turn
                // into "15".
                case 8: nV = nV * 100; strB = nV.ToString("#0"); sw = 0; break;
                case -3: nV = nV * 1000; strB = nV.ToString("#0"); sw = 0; break;
            }
            str = str + NcStr + strB;
            if (sw > 0) str = TrimRight0(str);
            return str;
        }

        /// <summary>
        /// Same as ncDataToStrX, except that a result of zero or more gets an explicit "+". When ai
        /// is 1 the sign tested is that of the step nV - pV.
        /// </summary>
        public string ncDataToStrXDmg(int NcKeta, string NcStr, int ai, double pV, double nV , int sw , int swValDel)
        {
            string str = "";

            double delVal = 0;
            switch (NcKeta)
            {
                case 0: delVal = 0.5; break;
                case 1: delVal = 0.05; break;
                case 2: delVal = 0.005; break;
                case 3: delVal = 0.0005; break;
                case 4: delVal = 0.00005; break;
                case 5: delVal = 0.000005; break;
                case 6: delVal = 0.0000005; break;
                case 8: delVal = 0.005; break;
                default: delVal = 0.0005; break;
            }
            if (Math.Abs(pV - nV) < delVal)
            {
                if (swValDel == 0) return str;
            }

            if (ai == 1) nV = nV - pV;
            string strB = "";
            switch (NcKeta)
            {
                case 0: strB = nV.ToString("#0."); break;
                case 1: strB = nV.ToString("#0.0"); break;
                case 2: strB = nV.ToString("#0.00"); break;
                case 3: strB = nV.ToString("#0.000"); break;
                case 4: strB = nV.ToString("#0.0000"); break;
                case 5: strB = nV.ToString("#0.00000"); break;
                case 6: strB = nV.ToString("#0.000000"); break;
                case 8: nV = nV * 100; strB = nV.ToString("#0"); sw = 0; break;
                case -3: nV = nV * 1000; strB = nV.ToString("#0"); sw = 0; break;
            }

            if (nV < 0)
            {
                str = str + NcStr + strB;
            }
            else
            {
                str = str + NcStr + "+" + strB;
            }
            if (sw > 0) str = TrimRight0(str);
            return str;
        }

        /// <summary>
        /// Removes up to six trailing '0' characters and stops changing the string once the last
        /// character is not '0'. It does not look for a decimal point, so "X2.500" becomes "X2.5"
        /// and "X2.000" becomes "X2." with the point kept.
        /// </summary>
        public string TrimRight0(string NcStr)
        {
            string str = NcStr;
            for (int i = 0; i < 6; i++)
            {
                string strA = str;
                int len = strA.Length;
                if (len == 0) break;
                if (strA[len - 1] == '0') str = strA.Substring(0, len - 1);
            }

            return str;
        }
    }

    /// <summary>
    /// Data holds the main program at index 0 and then each subprogram found for it. NcSubNo is the
    /// walk cursor: Mno indexes Data and Pos is a line index in that entry's strList.
    /// </summary>
    public class ClsNcStrList
    {
        public ClsNcSubNo NcSubNo = new ClsNcSubNo();
        public ArrayList Data = new ArrayList();

        public ClsNcStrList()
        {
            Init();
            this.Data.Clear();
        }
        public void Init()
        {
            NcSubNo.Init();
            this.Data.Clear();
        }
        /// <summary>
        /// Starts over with NcStr as entry 0 and adds each subprogram called by its M98 lines and
        /// then its M198 lines. Each block found inside NcStr is moved out of NcStr's own lines, so
        /// the main program keeps only its own code. A name already present is skipped, and a
        /// lookup that finds no lines is not added. Returns this so the call can be chained; calls
        /// nested inside subprograms are gathered by GetDataLoop.
        /// </summary>
        public ClsNcStrList GetData(ClsNcStr NcStr)
        {
            this.Data.Clear();
            string strPath = NcStr.strPath;
            this.Data.Add(NcStr);
            ArrayList strList;

            strList = NcStr.GetNcSubProgramLoad("M98");
            if (strList.Count > 0)
            {
                foreach (string strNcSub in strList)
                {
                    string strNcFlnm = NcStr.GetSubProgram("M98", strNcSub);
                    if (ChkExistInData(strNcFlnm) == false)
                    {
                        // The number becomes SubNo, which CountUp uses with GetSubNo(int) to find
                        // this entry when a call line names it.
                        int no = ClsStr.ClsString.ChkNoChar(strNcFlnm, 'O');
                        ClsNcStr NcNew = NcStr.GetNcSubProgram(no);
                        if (NcNew.strList.Count > 0)
                        {
                            NcNew.SubNo = no;
                            NcNew.strPath = strPath;
                            this.Data.Add(NcNew);
                        }
                    }
                }
            }

            strList = NcStr.GetNcSubProgramLoad("M198");
            if (strList.Count > 0)
            {
                foreach (string strNcSub in strList)
                {
                    string strNcFlnm = NcStr.GetSubProgram("M198", strNcSub);
                    if (ChkExistInData(strNcFlnm) == false)
                    {
                        int no = ClsStr.ClsString.ChkNoChar(strNcFlnm, 'O');
                        ClsNcStr NcNew = NcStr.GetNcSubProgram(no);
                        if (NcNew.strList.Count > 0)
                        {
                            NcNew.SubNo = no;
                            NcNew.strPath = strPath;
                            this.Data.Add(NcNew);
                        }
                    }
                }
            }
            return this;
        }
        /// <summary>
        /// One pass over calls made by entries already in Data, which reaches subprograms called
        /// from subprograms. It adds at most one new entry and returns true, or returns false when
        /// nothing was added.
        /// </summary>
        public bool GetData(string strPath)
        {
            bool sw = false;
            foreach (ClsNcStr NcStr in this.Data)
            {
                ArrayList strList;

                strList = NcStr.GetNcSubProgramLoad("M98");
                if (strList.Count > 0)
                {
                    foreach (string strNcSub in strList)
                    {
                        string strNcFlnm = NcStr.GetSubProgram("M98", strNcSub);
                        if (ChkExistInData(strNcFlnm) == false)
                        {
                            int no = ClsStr.ClsString.ChkNoChar(strNcFlnm, 'O');
                            ClsNcStr NcNew = NcStr.GetNcSubProgram(no);
                            if (ExistNcStr(NcNew) == false)
                            {
                                if (NcNew.strList.Count > 0)
                                {
                                    NcNew.SubNo = no;
                                    NcNew.strPath = strPath;
                                    this.Data.Add(NcNew);
                                    sw = true;
                                    // Leaving right after the add is needed because Data is being
                                    // enumerated by the outer foreach, and an ArrayList enumerator
                                    // throws once its list changes. Each pass therefore ends at
                                    // its first addition, and GetDataLoop starts a new one.
                                    break;
                                }
                            }
                        }
                    }
                }
                if (sw) break;

                strList = NcStr.GetNcSubProgramLoad("M198");
                if (strList.Count > 0)
                {
                    foreach (string strNcSub in strList)
                    {
                        string strNcFlnm = NcStr.GetSubProgram("M198", strNcSub);
                        if (ChkExistInData(strNcFlnm) == false)
                        {
                            int no = ClsStr.ClsString.ChkNoChar(strNcFlnm, 'O');
                            ClsNcStr NcNew = NcStr.GetNcSubProgram(no);
                            if (ExistNcStr(NcNew) == false)
                            {
                                if (NcNew.strList.Count > 0)
                                {
                                    NcNew.SubNo = no;
                                    NcNew.strPath = strPath;
                                    this.Data.Add(NcNew);
                                    sw = true;
                                    break;
                                }
                            }
                        }
                    }
                }
                if (sw) break;
            }
            return sw;
        }
        /// <summary>
        /// Matches when an entry's Flnm ends with the name, so "O1234" is found in a Flnm of
        /// "O1234" but not in one of "O1234.NC".
        /// </summary>
        private bool ChkExistInData(string strNcSub)
        {
            bool sw = false;
            foreach (ClsNcStr NcStr in this.Data)
            {
                if (NcStr.Flnm.EndsWith(strNcSub))
                {
                    sw = true;
                    break;
                }
            }
            return sw;
        }
        /// <summary>
        /// Repeats GetData until a pass adds nothing, so nested calls are gathered one entry per
        /// pass.
        /// </summary>
        public void GetDataLoop(string strPath)
        {
            bool sw = true;
            do
            {
                sw = GetData(strPath);
            } while (sw);
        }
        /// <summary>
        /// Needs an exact Flnm match, unlike the EndsWith test of ChkExistInData; GetData(string)
        /// checks both before adding.
        /// </summary>
        public bool ExistNcStr(ClsNcStr obj)
        {
            bool sw = false;
            foreach (ClsNcStr NcStr in this.Data)
            {
                if (NcStr.Flnm.Equals(obj.Flnm))
                {
                    sw = true;
                    break;
                }
            }
            return sw;
        }
        /// <summary>
        /// Advances NcSubNo by one line and returns the text at the new cursor. When a call line is
        /// reached by the step, the cursor moves into the called entry, so the returned text is
        /// that entry's first line and not the call line. A line reached by a wrap, an entry into a
        /// subprogram or a return is handed back without being checked for calls in that step.
        /// </summary>
        public string CountUp(ClsNcDataVal NcVal)
        {
            NcSubNo.Pos++;
            ClsNcStr NcStr = (ClsNcStr)this.Data[NcSubNo.Mno];
            int cnt = NcStr.strList.Count;
            if (NcSubNo.Pos >= cnt)
            {
                // Entry 0 has no caller, so passing its end wraps to its first line.
                if (NcSubNo.Mno == 0)
                {
                    NcSubNo.Pos = 0;
                    NcStr.Pos = 0;
                }
                else
                {
                    NcStr.Cnt++;
                    if (NcStr.Cnt + 1 > NcStr.Lop)
                    {
                        NcStr.Cnt = 0;
                        NcStr.Pos = 0;
                        int pNo = NcStr.Parent;
                        ClsNcStr NcStrP = (ClsNcStr)this.Data[pNo];
                        int p = NcStrP.Pos;
                        p++;
                        if (p >= NcStrP.strList.Count) p = 0;
                        NcSubNo.Pos = p;
                        NcSubNo.Mno = pNo;
                    }
                    else
                    {
                        NcSubNo.Pos = 0;
                        NcStr.Pos = 0;
                    }
                }
            }
            else
            {
                // Each line is passed through NcVal.StrCvt for as long as NcVal.ValCheck reports a
                // value above zero. The converted text serves only the call tests below and is not
                // written back, so GetString still returns the stored line.
                string str = (string)NcStr.strList[NcSubNo.Pos];
                int error = NcVal.ValCheck(str);
                while (error > 0)
                {
                    str = NcVal.StrCvt(str);
                    error = NcVal.ValCheck(str);
                }

                if (str.StartsWith("M98"))
                {
                    int no = NcStr.GetSubProgramNo("M98", str);
                    // The caller's Pos keeps the call line; the return step resumes at the line
                    // after it.
                    NcStr.Pos = NcSubNo.Pos;
                    // Looks up by SubNo. With no matching entry the cursor stays on the call line,
                    // and that line is returned.
                    int ii = GetSubNo(no);
                    if (ii >= 0)
                    {
                        NcSubNo.Mno = ii;
                        NcSubNo.Pos = 0;

                        ClsNcStr NcStrS = (ClsNcStr)this.Data[NcSubNo.Mno];
                        // L and Q of the call line set the repeat count and angle of the called
                        // entry. Parent becomes the index of the first entry whose Flnm equals the
                        // caller's.
                        int L = NcStrS.GetSubLNo(str);
                        NcStrS.Lop = L;
                        NcStrS.angQ = NcStrS.GetSubAngQ(str);
                        NcStrS.Parent = GetSubNo(NcStr.Flnm);
                    }
                }
                // Same steps as for M98. A line starting with "M198" does not start with "M98", so
                // at most one of the two branches runs.
                if (str.StartsWith("M198"))
                {
                    int no = NcStr.GetSubProgramNo("M198", str);
                    NcStr.Pos = NcSubNo.Pos;
                    int ii = GetSubNo(no);
                    if (ii >= 0)
                    {
                        NcSubNo.Mno = ii;
                        NcSubNo.Pos = 0;

                        ClsNcStr NcStrS = (ClsNcStr)this.Data[NcSubNo.Mno];
                        int L = NcStrS.GetSubLNo(str);
                        NcStrS.Lop = L;
                        NcStrS.angQ = NcStrS.GetSubAngQ(str);
                        NcStrS.Parent = GetSubNo(NcStr.Flnm);
                    }
                }
            }
            // Read after the branches above so it reflects any jump, restart or return made in
            // this step.
            string strR = GetString(NcSubNo.Mno, NcSubNo.Pos);
            return strR;
        }
        /// <summary>
        /// First index whose Flnm equals strFlnm, or -1 when none does.
        /// </summary>
        public int GetSubNo(string strFlnm)
        {
            int ii = -1;
            
            for (int cnt = this.Data.Count , i = 0; i < cnt; i++)
            {
                ClsNcStr NcStr = (ClsNcStr)this.Data[i];
                if (NcStr.Flnm.Equals(strFlnm))
                {
                    ii = i;
                    break;
                }
            }
            return ii;
        }
        /// <summary>
        /// First index whose SubNo equals SubNo, or -1; an entry keeps SubNo 0 until GetData sets
        /// it.
        /// </summary>
        public int GetSubNo(int SubNo)
        {
            int ii = -1;
            
            for (int cnt = this.Data.Count , i = 0; i < cnt; i++)
            {
                ClsNcStr NcStr = (ClsNcStr)this.Data[i];
                if (NcStr.SubNo == SubNo)
                {
                    ii = i;
                    break;
                }
            }
            return ii;
        }

        /// <summary>
        /// No range check is made; a mno or pos outside its list makes the ArrayList indexer throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        public string GetString(int mno, int pos)
        {
            ClsNcStr NcStr = (ClsNcStr)this.Data[mno];
            string strR = (string)NcStr.strList[pos];
            return strR;
        }
        /// <summary>
        /// Angle of the entry the cursor is in, as stored by the last call into that entry.
        /// </summary>
        public double GetSubAng()
        {
            ClsNcStr NcStr = (ClsNcStr)this.Data[NcSubNo.Mno];
            return NcStr.angQ;
        }
    }

    /// <summary>
    /// Cursor pair: Mno is an index in ClsNcStrList.Data and Pos a line index in that entry; Same
    /// is true only when both parts match.
    /// </summary>
    public class ClsNcSubNo
    {
        public int Mno = 0;
        public int Pos = 0;
        public ClsNcSubNo()
        {
            Init();
        }
        public void Init()
        {
            Mno = 0;
            Pos = 0;
        }
        public void Set(int mno , int pos)
        {
            Mno = mno;
            Pos = pos;
        }
        public bool Same(int mno , int pos)
        {
            if (Mno == mno)
            {
                if (Pos == pos) return true;
            }
            return false;
        }
        public bool Same(ClsNcSubNo obj)
        {
            return Same(obj.Mno, obj.Pos);
        }
    }
    /// <summary>
    /// SwGCode records whether the mode code has been written since the last Init or cancel, and
    /// TpAng holds the last angle written. SwTaperCode picks the word forms; only 0, 1 and 2 appear
    /// in the switches.
    /// </summary>
    public class ClsNcTaper
    {
        public int SwTaperCode = -1;
        public int SwGCode = 0;
        public double TpAng = 0;
        ClsNcStr NcStr = new ClsNcStr();
        public ClsNcTaper()
        {
            Init();
        }
        public void Init()
        {
            SwTaperCode = -1;
            SwGCode = 0;
            TpAng = 0;
        }
        /// <summary>
        /// On the first call after Init or TaperCancel the mode code comes first: "G51" for
        /// SwTaperCode 1, "G52" for 2, nothing for 0. An angle word with three decimals follows
        /// only when th differs from TpAng: "A" with th for 0, "T" with the negated angle for 1,
        /// and "T" with th for 2. Example: SwTaperCode 1 and th 1.5 give "G51T-1.5" after trimming,
        /// and a second call with 1.5 gives "".
        /// </summary>
        public string TaperOut(double th)
        {
            string str = "";
            if (SwGCode == 0)
            {
                SwGCode = 1;
                switch (SwTaperCode)
                {
                    case 1:
                        str = "G51";
                        break;
                    case 2:
                        str = "G52";
                        break;
                }
            }
            if (TpAng != th)
            {
                TpAng = th;
                double thA = -th;
                switch (SwTaperCode)
                {
                    case 0:
                        str = str + "A" + th.ToString("0.000");
                        break;
                    case 1:
                        str = str + "T" + thA.ToString("0.000");
                        break;
                    case 2:
                        str = str + "T" + th.ToString("0.000");
                        break;
                }
            }
            // Trimming removes zeros after the angle's decimal point, so 10 with SwTaperCode 0
            // gives "A10.", while a lone "G51" stays as it is.
            str = NcStr.TrimRight0(str);

            return str;
        }

        /// <summary>
        /// Writes nothing unless the mode was opened. It clears SwGCode and resets TpAng to zero,
        /// so after reopening, any non-zero angle is written again.
        /// </summary>
        public string TaperCancel()
        {
            string str = "";
            if (SwGCode > 0)
            {
                switch (SwTaperCode)
                {
                    case 0:
                        str = "A0";
                        break;
                    case 1:
                        str = "G50T0";
                        break;
                    case 2:
                        str = "G50T0";
                        break;
                }
                SwGCode = 0;
                TpAng = 0;
            }
            return str;
        }
    }
    /// <summary>
    /// Text helpers for shape strings in which points are written as bracketed x,y,z groups.
    /// </summary>
    public class ClsNcTmp
    {
        public ClsNcTmp()
        {
        }
        /// <summary>
        /// Plain split on commas with empty parts kept, so "a,,b" gives three items.
        /// </summary>
        public ArrayList Divide(string str)
        {
            ArrayList ary = new ArrayList();

            string[] sArray = str.Split(',');
            int cnt = sArray.Length;
            for (int i = 0; i < cnt; i++)
            {
                ary.Add(sArray[i]);
            }
            return ary;
        }
        /// <summary>
        /// Returns the no-th bracketed group with its brackets, pairing the no-th '(' with the
        /// no-th ')' without regard to nesting; no 1 of "G02(1,2,3)(4,5,6)" gives "(4,5,6)". More
        /// than ten '(' or ')' overflow the position arrays and throw IndexOutOfRangeException. An
        /// empty str comes back unchanged.
        /// </summary>
        public string GetKakkoStr(int no, string str)
        {
            int[] pos = new int[10];
            int posCnt = 0;
            int[] pos2 = new int[10];
            int pos2Cnt = 0;
            for (int i = 0; i < str.Length; i++)
            {
                if (str[i] == '(')
                {
                    pos[posCnt] = i;
                    posCnt++;
                }
                if (str[i] == ')')
                {
                    pos2[pos2Cnt] = i;
                    pos2Cnt++;
                }
            }
            string strR = str;
            if (str.Length > 0)
            {
                strR = str.Substring(pos[no], pos2[no] - pos[no] + 1);
            }
            return strR;
        }
        /// <summary>
        /// Needs at least three comma-separated parts once the brackets are removed; fewer make the
        /// array index throw IndexOutOfRangeException.
        /// </summary>
        public ClsXYZ GetPos(string str)
        {
            str = str.Replace("(", "");
            str = str.Replace(")", "");
            string[] ary = str.Split(',');
            ClsXYZ pp = new ClsXYZ();
            pp.x = ClsValue.StrToDouble(ary[0]);
            pp.y = ClsValue.StrToDouble(ary[1]);
            pp.z = ClsValue.StrToDouble(ary[2]);
            return pp;
        }
        public string GetKakkoStr(ClsXYZ pp)
        {
            string str = "(" + pp.toString() + ")";
            return str;
        }
        /// <summary>
        /// The result keeps the brackets that toString writes, so a caller can put it in place of a
        /// bracketed group.
        /// </summary>
        public string ChangePos(string str , double zz)
        {
            ClsXYZ pp = new ClsXYZ();
            pp = GetPos(str);
            pp.z = zz;
            string strR = pp.toString();
            return strR;
        }

        /// <summary>
        /// Upper-cases the shape and sets the z of its points according to its prefix. ORG, ST10 to
        /// ST70 and the listed ED forms take StartZ; ST11 to ST71 and G01 take CutZ; G02 and G03
        /// set CutZ in both their first and second groups. Any other prefix returns "". Replace
        /// changes every copy of the group text, so an identical group elsewhere in the string
        /// changes too.
        /// </summary>
        public string ChangPosZ(string strD , double StartZ , double CutZ)
        {
            string str = "";
            string strShape = strD.ToUpper();

            if (strShape.StartsWith("ORG"))
            {
                string strK = GetKakkoStr(0, strShape);
                string strC = ChangePos(strK, StartZ);
                str = strShape.Replace(strK, strC);
            }
            else
                if (strShape.StartsWith("ST10") ||
                    strShape.StartsWith("ST20") ||
                    strShape.StartsWith("ST30") ||
                    strShape.StartsWith("ST40") ||
                    strShape.StartsWith("ST50") ||
                    strShape.StartsWith("ST60") ||
                    strShape.StartsWith("ST70"))
                {
                    string strK = GetKakkoStr(0, strShape);
                    string strC = ChangePos(strK, StartZ);
                    str = strShape.Replace(strK, strC);
                }
                else
                    if (strShape.StartsWith("ST11") ||
                                    strShape.StartsWith("ST21") ||
                                    strShape.StartsWith("ST31") ||
                                    strShape.StartsWith("ST41") ||
                                    strShape.StartsWith("ST51") ||
                                    strShape.StartsWith("ST61") ||
                                    strShape.StartsWith("ST71"))
                    {
                        string strK = GetKakkoStr(0, strShape);
                        string strC = ChangePos(strK, CutZ);
                        str = strShape.Replace(strK, strC);
                    }
                    else
                        if (strShape.StartsWith("ED10") ||
                                strShape.StartsWith("ED20") ||
                                strShape.StartsWith("ED30") ||
                                strShape.StartsWith("ED40") ||
                                strShape.StartsWith("ED50") ||
                                strShape.StartsWith("ED60") ||
                                strShape.StartsWith("ED70"))
                        {
                            string strK = GetKakkoStr(0, strShape);
                            string strC = ChangePos(strK, StartZ);
                            str = strShape.Replace(strK, strC);
                        }
                        else
                            if (strShape.StartsWith("ED11") ||
                                    strShape.StartsWith("ED21") ||
                                    strShape.StartsWith("ED31") ||
                                    strShape.StartsWith("ED41") ||
                                    strShape.StartsWith("ED51") ||
                                    strShape.StartsWith("ED61") ||
                                    strShape.StartsWith("ED71"))
                            {
                                string strK = GetKakkoStr(0, strShape);
                                string strC = ChangePos(strK, StartZ);
                                str = strShape.Replace(strK, strC);
                            }
                            else
                                if (strShape.StartsWith("G01"))
                                {
                                    string strK = GetKakkoStr(0, strShape);
                                    string strC = ChangePos(strK, CutZ);
                                    str = strShape.Replace(strK, strC);
                                }
                                else
                                    if (strShape.StartsWith("G02"))
                                    {
                                        string strK = GetKakkoStr(0, strShape);
                                        string strC = ChangePos(strK, CutZ);
                                        str = strShape.Replace(strK, strC);

                                        // The second group is looked up again in the already
                                        // changed str, because the first replacement can shift
                                        // character positions.
                                        strK = GetKakkoStr(1, str);
                                        strC = ChangePos(strK, CutZ);
                                        str = str.Replace(strK, strC);
                                    }
                                    else
                                        if (strShape.StartsWith("G03"))
                                        {
                                            string strK = GetKakkoStr(0, strShape);
                                            string strC = ChangePos(strK, CutZ);
                                            str = strShape.Replace(strK, strC);

                                            strK = GetKakkoStr(1, str);
                                            strC = ChangePos(strK, CutZ);
                                            str = str.Replace(strK, strC);
                                        }

            return str;
        }
        /// <summary>
        /// Start-point form: only ORG, ST10 to ST70 and the listed ED forms change, all to StartZ.
        /// Any other shape comes back upper-cased but otherwise as given, whereas the
        /// three-argument overload returns "" for those.
        /// </summary>
        public string ChangPosZ(string strD , double StartZ)
        {
            string str = strD.ToUpper();
            string strShape = strD.ToUpper();

            if (strShape.StartsWith("ORG"))
            {
                string strK = GetKakkoStr(0, strShape);
                string strC = ChangePos(strK, StartZ);
                str = strShape.Replace(strK, strC);
            }
            else
                if (strShape.StartsWith("ST10") ||
                    strShape.StartsWith("ST20") ||
                    strShape.StartsWith("ST30") ||
                    strShape.StartsWith("ST40") ||
                    strShape.StartsWith("ST50") ||
                    strShape.StartsWith("ST60") ||
                    strShape.StartsWith("ST70"))
                {
                    string strK = GetKakkoStr(0, strShape);
                    string strC = ChangePos(strK, StartZ);
                    str = strShape.Replace(strK, strC);
                }
                else
                    if (strShape.StartsWith("ED10") ||
                            strShape.StartsWith("ED20") ||
                            strShape.StartsWith("ED30") ||
                            strShape.StartsWith("ED40") ||
                            strShape.StartsWith("ED50") ||
                            strShape.StartsWith("ED60") ||
                            strShape.StartsWith("ED70"))
                    {
                        string strK = GetKakkoStr(0, strShape);
                        string strC = ChangePos(strK, StartZ);
                        str = strShape.Replace(strK, strC);
                    }
                    else
                        if (strShape.StartsWith("ED11") ||
                                strShape.StartsWith("ED21") ||
                                strShape.StartsWith("ED31") ||
                                strShape.StartsWith("ED41") ||
                                strShape.StartsWith("ED51") ||
                                strShape.StartsWith("ED61") ||
                                strShape.StartsWith("ED71"))
                        {
                            string strK = GetKakkoStr(0, strShape);
                            string strC = ChangePos(strK, StartZ);
                            str = strShape.Replace(strK, strC);
                        }

            return str;
        }

    }
}
