/*
 * Splits a list of text lines into a header part and a data part, then reshapes the data part into
 * a flat list of tokens that the Analize methods group into records by the node type NodeTypes
 * gives each token. State lives in four instance lists: HeadList and VersList collect leading
 * lines, DataList holds the lines or pieces still being worked on, and SeptList holds the token
 * list the analysis reads. SetString must run first. The later passes each read DataList, or a
 * given string, and write DataList or SeptList, so the order a caller runs them in decides what
 * the analysis sees. GetList filters finished records by node name and writes them to a text file.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.Windows.Forms;
using TalvaTia.ClsStr;
using TalvaTia.SYS;

namespace TalvaTia.Parasolid
{
    public class Parasolid
    {
        /// <summary>
        /// Lines up to and including the first header-end line. SetString only appends, so a second
        /// call adds to what is already here.
        /// </summary>
        ArrayList HeadList = new ArrayList();
        /// <summary>
        /// Lines after the header. DataListDivide10 and SetVerList replace this reference with new
        /// lists, and DivideStringBySpace clears and refills it.
        /// </summary>
        ArrayList DataList = new ArrayList();
        /// <summary>
        /// Token list read by every Analize method. DataListDivideSpace and DataListDivideSpace2
        /// return the same object they store here, so a later DivideSVTPQ or DividePQ, which clear
        /// and refill this list in place, also changes the list the caller got back.
        /// </summary>
        ArrayList SeptList = new ArrayList();
        /// <summary>
        /// Leading DataList entries moved here by SetVerList, up to and including the first one
        /// starting with strVersionChar. It is never cleared.
        /// </summary>
        ArrayList VersList = new ArrayList();
        string strEndOfHeader = "END_OF_HEADER";
        string strVersionChar = "SCH";
        /// <summary>
        /// DataListDivide10 uses this only to test whether its buffer holds a separator; the split
        /// itself uses strSeparators.
        /// </summary>
        string strTerm = " 1 0 ";

        /// <summary>
        /// Must hold the same text as strTerm, since DataListDivide10 detects with one and splits
        /// with the other.
        /// </summary>
        string[] strSeparators = new string[] { " 1 0 " };

        #region SetString
        /// <summary>
        /// Routes each line to HeadList until ChkInStr finds END_OF_HEADER in a line, and to
        /// DataList after that. The line is added before the test, so the marker line itself lands
        /// in HeadList. For the lines "A", "END_OF_HEADER", "B" that gives HeadList {A,
        /// END_OF_HEADER} and DataList {B}. If no line holds the marker, every line goes to
        /// HeadList and DataList gets nothing.
        /// </summary>
        public void SetString(ArrayList strList)
        {
            int endHeader=-1;
            foreach (string str in strList)
            {
                if (endHeader == -1)
                {
                    HeadList.Add(str);
                }
                else
                {
                    DataList.Add(str);
                }
                if (endHeader == -1)
                {
                    int pos = ClsString.ChkInStr(str, strEndOfHeader);
                    if (pos != -1)
                    {
                        // Once set, the marker search is skipped for the rest of the lines.
                        endHeader = 1;
                    }
                }
            }
        }
        #endregion

        #region DataListDivideSpace
        /// <summary>
        /// Splits every DataList line on single spaces and collects the pieces in one flat list,
        /// which is stored in SeptList and returned; DataList is left as it is. Empty pieces are
        /// kept, so "a  b" gives "a", "", "b", and a line ending in a space yields a trailing "".
        /// </summary>
        public ArrayList DataListDivideSpace()
        {
            ArrayList str = new ArrayList();

            foreach (string strk in DataList)
            {
                string[] strt = strk.Split(' ');
                int nt = strt.Length;
                for (int i = 0; i < nt; i++)
                {
                    str.Add(strt[i]);
                }
            }
            SeptList = str;
            return str;
        }
        #endregion

        #region DataListDivideSpace2
        /// <summary>
        /// Buffers lines in full, joined with nothing between them, and splits the buffer only when
        /// a line ends a record, so a token broken across a line end is rejoined. Empty pieces are
        /// dropped. Tokens starting with S, V, + or - are split into that sign and the rest. The
        /// result is stored in SeptList and returned.
        /// </summary>
        public ArrayList DataListDivideSpace2()
        {
            ArrayList str = new ArrayList();
            string full = "";
            foreach (string strk in DataList)
            {
                full += strk;

                bool result = false;
                // A line shorter than 80 characters always ends the record; a longer one ends it
                // only if its 80th character (index 79) is a space. An 80-character line whose
                // last word "12" runs into column 80, followed by the line "34 S5", gives a buffer
                // ending "1234 S5", which yields a word ending "1234", then "S", then "5".
                if (strk.Length < 80)
                {
                    result = true;
                }
                else if (strk[79] == ' ')
                {
                    result = true;
                }

                if (result == true)
                {
                    string[] strt = full.Split(' ');
                    int nt = strt.Length;
                    for (int i = 0; i < nt; i++)
                    {
                        // Drops the empty pieces that runs of spaces produce.
                        if (strt[i].Length > 0)
                        {
                            if (strt[i].StartsWith("S"))
                            {
                                // Replace removes every S in the token, not just the leading one,
                                // so "S1S" gives "1". The same holds for V and +; for - only the
                                // leading dash is removed.
                                string strp = strt[i].Replace("S", "");
                                str.Add("S");
                                str.Add(strp);
                            }
                            else if (strt[i].StartsWith("V"))
                            {
                                string strp = strt[i].Replace("V", "");
                                str.Add("V");
                                str.Add(strp);
                            }
                            else if (strt[i].StartsWith("+"))
                            {
                                string strp = strt[i].Replace("+", "");
                                str.Add("+");
                                str.Add(strp);
                            }
                            else if (strt[i].StartsWith("-"))
                            {
                                string strp = strt[i].Substring(1);
                                str.Add("-");
                                str.Add(strp);
                            }
                            else
                            {
                                // Anything else, such as a plain number, is kept whole.
                                str.Add(strt[i]);
                            }
                        }
                    }
                    // Clears the buffer so the next record starts fresh.
                    full = "";
                }
            }
            SeptList = str;
            return str;
        }
        #endregion

        #region DivideSVTPQ
        /// <summary>
        /// Treats each DataList entry as one token, with no splitting on spaces, and rebuilds
        /// SeptList in place from them. Empty entries are skipped. An entry starting with S, V, T,
        /// + or ? becomes two tokens: the sign, and the entry with every copy of that sign removed.
        /// So "T3" gives "T", "3", and a lone "?" gives "?", "". Other entries are added unchanged.
        /// Only the first character picks the branch, so at most one applies.
        /// </summary>
        public ArrayList DivideSVTPQ()
        {
            SeptList.Clear();
            foreach (string p in DataList)
            {
                if (p.Length > 0 )
                {
                    if (p.StartsWith("S"))
                    {
                        string strp = p.Replace("S", "");
                        SeptList.Add("S");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("V"))
                    {
                        string strp = p.Replace("V", "");
                        SeptList.Add("V");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("T"))
                    {
                        string strp = p.Replace("T", "");
                        SeptList.Add("T");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("+"))
                    {
                        string strp = p.Replace("+", "");
                        SeptList.Add("+");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("?"))
                    {
                        string strp = p.Replace("?", "");
                        SeptList.Add("?");
                        SeptList.Add(strp);
                    }
                    else
                    {
                        SeptList.Add(p); 
                    }
                }
            }
            return SeptList;
        }
        #endregion

        #region DividePQ
        /// <summary>
        /// Rebuilds SeptList in place from DataList entries, splitting off a leading +, a run of ?,
        /// or a double dash. Empty entries are skipped. Anything else, including a single leading
        /// dash such as "-5", is kept whole.
        /// </summary>
        public ArrayList DividePQ()
        {
            SeptList.Clear();
            foreach (string p in DataList)
            {
                if (p.Length > 0)
                {
                    if (p.StartsWith("+"))
                    {
                        string strp = p.Replace("+", "");
                        SeptList.Add("+");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("????"))
                    {
                        string strp = p.Replace("?", "");
                        SeptList.Add("?");
                        SeptList.Add("?");
                        SeptList.Add("?");
                        SeptList.Add("?");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("??"))
                    {
                        string strp = p.Replace("?", "");
                        SeptList.Add("?");
                        SeptList.Add("?");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("?"))
                    {
                        string strp = p.Replace("?", "");
                        SeptList.Add("?");
                        SeptList.Add(strp);
                    }
                    else if (p.StartsWith("--"))
                    {
                        string strp = p.Replace("--", "-");
                        SeptList.Add("-");
                        SeptList.Add(strp);
                    }
                    else
                    {
                        SeptList.Add(p);
                    }
                }
            }
            return SeptList;
        }
        #endregion

        #region DataListMerge
        /// <summary>
        /// Joins every DataList entry with no separator, so the end of one entry and the start of
        /// the next fuse into one word. An empty DataList gives "". The result can be passed to
        /// DivideStringBySpace.
        /// </summary>
        public string DataListMerge()
        {
            string fullFile = "";
            foreach (string p in DataList)
            {
                fullFile += p;
            }
            return fullFile;
        }
        #endregion

        #region DivideStringBySpace
        /// <summary>
        /// Replaces the contents of DataList with the pieces of str split on single spaces, keeping
        /// empty pieces; any earlier lines are lost.
        /// </summary>
        public void DivideStringBySpace(string str)
        {
            DataList.Clear();
            string[] A1 = str.Split(' ');
            int n1 = A1.Length;
            for (int i = 0; i < n1; ++i)
            {
                DataList.Add(A1[i]);
            }
        }
        #endregion

        #region DataListDivide10
        /// <summary>
        /// Rebuilds DataList as the segments between occurrences of " 1 0 ". Entries are appended
        /// to a buffer without a separator, so a separator that spans two entries is still found.
        /// Whenever the buffer holds the separator it is split: every piece but the last is stored,
        /// and the last stays buffered. After the loop the buffer is always stored, even when
        /// empty. Entries "A 1 0 B" and " 1 0 C" give "A", then "B" from the buffer "B 1 0 C", and
        /// "C" at the end. The separator text never appears in the result.
        /// </summary>
        public void DataListDivide10()
        {
            ArrayList str = new ArrayList();

            string all = "";
            foreach (string p in DataList)
            {
                all += p;
                int p0 = ClsString.ChkInStr(all, strTerm);
                if (p0 >= 0)
                {

                    string[] A3 = all.Split(strSeparators, StringSplitOptions.None);
                    int n3 = A3.Length;
                    if (n3 > 0)
                    {
                        for (int g = 0; g < (n3 - 1); ++g)
                        {
                            str.Add(A3[g]);
                        }
                        all = A3[n3 - 1];
                    }
                }
            }
            str.Add(all);
            DataList = str;
        }
        #endregion

        #region SetVerList
        /// <summary>
        /// Moves DataList entries into VersList up to and including the first one starting with
        /// "SCH", and makes the rest the new DataList. If no entry starts with "SCH", every entry
        /// goes to VersList and DataList ends up empty.
        /// </summary>
        public void SetVerList()
        {
            ArrayList str = new ArrayList();

            int endVersion = -1;
            foreach (string p in DataList)
            {
                if (endVersion == -1)
                {
                    VersList.Add(p);
                }
                else
                {
                    str.Add(p);
                }
                if (endVersion == -1)
                {
                    if (p.StartsWith(strVersionChar))
                    {
                        endVersion = 1;
                    }
                }
            }
            DataList = str;
        }
        #endregion

        #region Analize
        /// <summary>
        /// Looks up every SeptList token with NodeTypes.GetCodeA and returns the results one for
        /// one, in the same order. A new NodeTypes is set up with Init on each call.
        /// </summary>
        public ArrayList Analize()
        {
            NodeTypes nodeT = new NodeTypes();
            nodeT.Init();
            ArrayList str = new ArrayList();
            foreach (string p in SeptList)
            {
                string code = nodeT.GetCodeA(p);
                str.Add(code);
            }
            return str;
        }
        #endregion

        #region AnalizeB
        /// <summary>
        /// Groups SeptList into one comma-joined record per token. A token whose node from
        /// NodeTypes.GetNode has a name becomes "token,name,field1,...", taking the next Version12
        /// tokens as its fields; those tokens are consumed, so they do not start records of their
        /// own. A token with an empty node name is returned alone. Some types add a count read from
        /// the data to Version12 first: if GetNode gives Version12 = 3 for KNOT_SET and the next
        /// token is 4, the record takes 7 tokens.
        /// </summary>
        public ArrayList AnalizeB()
        {
            NodeTypes nodeT = new NodeTypes();
            nodeT.Init();
            ArrayList str = new ArrayList();
            for (int i = 0; i < SeptList.Count; ++i)
            {
                string strT = (string)SeptList[i];
                ClsNode nd = nodeT.GetNode(strT);
                if (nd.NodeName.Equals("POINTER_LIS_BLOCK"))
                {
                    // The count is read ahead without consuming it. It is also the first field
                    // taken below, so it stays in the record.
                    string strP = (string)SeptList[i + 1];
                    int po = ClsValue.StrToInt(strP);
                    nd.Version12 += po;
                }
                else if (nd.NodeName.Equals("CHART"))
                {
                    // For CHART the count is the fifth token after the type token, and each unit
                    // of it stands for three fields.
                    string strP = (string)SeptList[i + 5];
                    int po = ClsValue.StrToInt(strP);
                    nd.Version12 += (po * 3);

                }
                if (nd.NodeName.Equals("KNOT_MULT"))
                {
                    string strP = (string)SeptList[i + 1];
                    int po = ClsValue.StrToInt(strP);
                    nd.Version12 += po;
                }
                if (nd.NodeName.Equals("KNOT_SET"))
                {
                    string strP = (string)SeptList[i + 1];
                    int po = ClsValue.StrToInt(strP);
                    nd.Version12 += po;
                }

                if (nd.NodeName.Equals("BSPLINE_VERTICES"))
                {
                    string strP = (string)SeptList[i + 1];
                    int po = ClsValue.StrToInt(strP);
                    nd.Version12 += po;
                }
                if (nd.NodeName.Equals("LIMIT"))
                {
                    string strP = (string)SeptList[i + 1];
                    int po = ClsValue.StrToInt(strP);
                    // For LIMIT, a next token of 3 adds (3 - 1) * 3 = 6 fields.
                    po--;
                    nd.Version12 += po * 3;
                }
                if (nd.NodeName.Equals("ATTRIB_DEF"))
                {
                    string strP = (string)SeptList[i + 1];
                    int po = ClsValue.StrToInt(strP);
                    nd.Version12 += po;
                }

                if (nd.NodeName.Length > 0)
                {
                    strT += ("," + nd.NodeName);
                    int first = 0;
                    // SeptList[i = i + 1] moves the outer index forward as it reads, so after this
                    // loop the outer ++i lands on the token after the last field. If a count runs
                    // past the end of SeptList, the ArrayList indexer throws
                    // ArgumentOutOfRangeException.
                    for (int j = 0; j < nd.Version12; ++j)
                    {
                        string strD = (string)SeptList[i = i + 1];
                        strT += ("," + strD);
                        if (j == 0)
                        {
                            // Keeps the first field as a number for the REAL_VALUES tail below.
                            first = ClsValue.StrToInt(strD);
                        }
                    }
                    if (nd.NodeName.Equals("REAL_VALUES"))
                    {
                        // The first field is the count of values; the index came second, so
                        // all the values follow, as for KNOT_SET.
                        for (int k = 0; k < first; ++k)
                        {
                            string strD = (string)SeptList[i = i + 1];
                            strT += ("," + strD);
                        }
                    }

                }
                str.Add(strT);
            }
            return str;
        }
        #endregion

        #region AnalizeB01
        /// <summary>
        /// Rewrites SeptList so that sign and flag letters stuck to the front of a field become
        /// separate tokens. For each token with a named node, the token and its Version12 fields
        /// are copied. At the field positions given by the node's Sense, LogicTF, TypeSV and
        /// TypeHTLB, a leading "-", "T"/"F", "S"/"V" or "H"/"T"/"L"/"V" is split off first. Tokens
        /// without a named node are copied as they are. Each field still yields a remainder token,
        /// even an empty one: "V" at the TypeSV position gives "V", "".
        /// </summary>
        public void AnalizeB01()
        {
            NodeTypes nodeT = new NodeTypes();
            nodeT.Init();
            ArrayList str = new ArrayList();
            for (int i = 0; i < SeptList.Count; ++i)
            {
                string strT = (string)SeptList[i];
                ClsNode nd = nodeT.GetNode(strT);

                if (nd.NodeName.Length > 0)
                {
                    str.Add(strT);
                    // The node positions are 1-based, so they are turned into 0-based field
                    // indexes; a position of 0 becomes -1 and never matches.
                    int sense = nd.Sense - 1;
                    int logicTF = nd.LogicTF - 1;
                    int typeSV = nd.TypeSV - 1;
                    int typeHLTB = nd.TypeHTLB - 1;

                    for (int j = 0; j < nd.Version12; ++j)
                    {
                        strT = (string)SeptList[i = i + 1];
                        if (sense == j)
                        {
                            if (strT.StartsWith("-"))
                            {
                                str.Add("-");
                                strT = strT.Substring(1);
                            }
                        }
                        // The checks run one after another on the shrinking text, so "TF" here
                        // gives "T", then "F", then "".
                        if (logicTF == j)
                        {
                            if (strT.StartsWith("T"))
                            {
                                str.Add("T");
                                strT = strT.Replace("T", "");
                            }
                            if (strT.StartsWith("F"))
                            {
                                str.Add("F");
                                strT = strT.Replace("F", "");
                            }
                        }
                        if (typeSV == j)
                        {
                            if (strT.StartsWith("S"))
                            {
                                str.Add("S");
                                strT = strT.Replace("S", "");
                            }
                            if (strT.StartsWith("V"))
                            {
                                str.Add("V");
                                strT = strT.Replace("V", "");
                            }
                        }
                        if (typeHLTB == j)
                        {
                            if (strT.StartsWith("H"))
                            {
                                str.Add("H");
                                strT = strT.Replace("H", "");
                            }
                            if (strT.StartsWith("T"))
                            {
                                str.Add("T");
                                strT = strT.Replace("T", "");
                            }
                            if (strT.StartsWith("L"))
                            {
                                str.Add("L");
                                strT = strT.Replace("L", "");
                            }
                            if (strT.StartsWith("V"))
                            {
                                str.Add("V");
                                strT = strT.Replace("V", "");
                            }
                        }

                        str.Add(strT);
                    }
                }
                else
                {
                    str.Add(strT);
                }
            }
            SeptList = str;
            return;
        }
        #endregion

        #region AnalizeB02
        /// <summary>
        /// Works like AnalizeB01, but a token may hold several fields run together. The carry
        /// string strCheckE2 holds what is left of a token after letters are split off, and a new
        /// token is read from SeptList only when the carry is empty. Every piece split off advances
        /// the field counter j in place, so one token can fill several field positions, and the
        /// later checks in the same pass see the advanced j. Text still carried after a node's last
        /// field is looked up as the next type token instead of being read from the list.
        /// </summary>
        public void AnalizeB02()
        {
            NodeTypes nodeT = new NodeTypes();
            nodeT.Init();
            ArrayList str = new ArrayList();
            int i = -1;
            int max = SeptList.Count;
            string strCheckE2 = "";
            // i starts at -1 and advances only when the carry is empty, so carried text is handled
            // before the next list token. The loop ends when the list runs out.
            while (i < max)
            {
                if (strCheckE2.Length == 0)
                {
                    i++;
                    if (i < SeptList.Count)
                        strCheckE2 = (string)SeptList[i];
                    else
                        break;
                }

                ClsNode nd = nodeT.GetNode(strCheckE2);

                if (nd.NodeName.Length > 0)
                {
                    str.Add(strCheckE2);
                    strCheckE2 = "";
                    // POINTER_LIS_BLOCK is the only type whose field count is extended by a count
                    // in this pass.
                    if (nd.NodeName.Equals("POINTER_LIS_BLOCK"))
                    {
                        string strP = (string)SeptList[i + 1];
                        int po = ClsValue.StrToInt(strP);
                        nd.Version12 += po;
                    }

                    int nm = 0;
                    int sense = nd.Sense - 1;
                    int logicTF = nd.LogicTF - 1;
                    int logicTF2 = nd.LogicTF2 - 1;
                    int typeSV = nd.TypeSV - 1;
                    int typeHLTB = nd.TypeHTLB - 1;
                    // PosChar marks a field that starts with CntChar single characters, each of
                    // which counts as its own field.
                    int posChar = nd.PosChar - 1;
                    int cntChar = nd.CntChar;
                    for (int j = 0; j < nd.Version12; ++j)
                    {
                        int boo = 0;
                        if (strCheckE2.Length == 0)
                        {
                            strCheckE2 = (string)SeptList[i = i + 1];
                        }
                        // For ATT_DEF_ID, the first field gives the length of a name stuck to the
                        // front of the third field: with a first field of 4, "ABCD12" gives "ABCD"
                        // and a carry of "12". Replace removes every copy of that name text from
                        // the field, not just the leading one.
                        if (nd.NodeName.Equals("ATT_DEF_ID"))
                        {
                            if (j == 0) nm = ClsValue.StrToInt(strCheckE2);
                            if (j == 2)
                            {
                                string sttName = strCheckE2.Substring(0, nm);
                                string strCheckE23 = strCheckE2.Replace(sttName, "");
                                str.Add(sttName);
                                strCheckE2 = strCheckE23;
                                boo++;
                            }

                        }

                        // "--5" gives "-" and a carry of "-5"; "-5" gives "-" and "5".
                        if (sense == j)
                        {
                            if (strCheckE2.StartsWith("--"))
                            {
                                str.Add("-");
                                strCheckE2 = strCheckE2.Replace("--", "-");
                                boo++;
                            }
                            else if (strCheckE2.StartsWith("-"))
                            {
                                str.Add("-");
                                strCheckE2 = strCheckE2.Substring(1);
                                boo++;
                            }
                        }
                        if (logicTF == j)
                        {
                            // StrDivide peels leading F and T characters into separate pieces and
                            // puts the rest last. All but the last piece are added, each counting
                            // as a field, and the last becomes the carry. With LogicTF at the
                            // first field and TypeSV at the second, "TS3" gives "T" and j moves to
                            // 1. The S check at position 1 then gives "S", and the carry "3" fills
                            // the third field.
                            ArrayList myStr = StrDivide(strCheckE2, "FT");
                            int cntMyStr = myStr.Count;
                            int ttx = 1;
                            foreach (string gt in myStr)
                            {
                                if (ttx < cntMyStr)
                                {
                                    str.Add(gt);
                                    j++;
                                    boo++;
                                }
                                else
                                {
                                    strCheckE2 = gt;
                                }
                                ttx++;
                            }
                        }

                        // Same split for a second true/false field position.
                        if (logicTF2 == j)
                        {
                            ArrayList myStr = StrDivide(strCheckE2, "FT");
                            int cntMyStr = myStr.Count;
                            int ttx = 1;
                            foreach (string gt in myStr)
                            {
                                if (ttx < cntMyStr)
                                {
                                    str.Add(gt);
                                    j++;
                                    boo++;
                                }
                                else
                                {
                                    strCheckE2 = gt;
                                }
                                ttx++;
                            }
                        }

                        if (posChar == j)
                        {
                            // Splits off CntChar single characters: 3 and "ABC9" give "A", "B",
                            // "C" and a carry of "9".
                            ArrayList mm = StrDivideChar(cntChar, strCheckE2);
                            int cntMyStr = mm.Count;
                            int ttx = 1;
                            foreach (string gt in mm)
                            {
                                if (ttx < cntMyStr)
                                {
                                    str.Add(gt);
                                    j++;
                                    boo++;
                                }
                                else
                                {
                                    strCheckE2 = gt;
                                }
                                ttx++;
                            }
                        }

                        if (typeSV == j)
                        {
                            // S:SCALE, V:VECTOR
                            if (strCheckE2.StartsWith("S"))
                            {
                                str.Add("S");
                                strCheckE2 = strCheckE2.Replace("S", "");
                                boo++;
                            }
                            if (strCheckE2.StartsWith("V"))
                            {
                                str.Add("V");
                                strCheckE2 = strCheckE2.Replace("V", "");
                                boo++;
                            }
                        }
                        // This set checks B where AnalizeB01 checks V.
                        if (typeHLTB == j)
                        {
                            if (strCheckE2.StartsWith("H"))
                            {
                                str.Add("H");
                                strCheckE2 = strCheckE2.Replace("H", "");
                                boo++;
                            }
                            if (strCheckE2.StartsWith("T"))
                            {
                                str.Add("T");
                                strCheckE2 = strCheckE2.Replace("T", "");
                                boo++;
                            }
                            if (strCheckE2.StartsWith("L"))
                            {
                                str.Add("L");
                                strCheckE2 = strCheckE2.Replace("L", "");
                                boo++;
                            }
                            if (strCheckE2.StartsWith("B"))
                            {
                                str.Add("B");
                                strCheckE2 = strCheckE2.Replace("B", "");
                                boo++;
                            }
                        }
                        // The remainder is added and cleared only when nothing was split off at
                        // this position; otherwise it carries into the next field position.
                        if (strCheckE2.Length > 0)
                        {
                            if (boo == 0)
                            {
                                str.Add(strCheckE2);
                                strCheckE2 = "";
                            }
                        }
                    }
                }
                else
                {
                    str.Add(strCheckE2);
                    strCheckE2 = "";
                }
            }
            SeptList = str;
            return;
        }

        /// <summary>
        /// Recursively peels leading T and F characters: "TF5" gives "T", "F", "5". After a letter,
        /// the rest is added only when something remains, so "T" gives just "T". A string starting
        /// with neither, including "", comes back as the only element.
        /// </summary>
        ArrayList StrDivideTF(string str)
        {
            ArrayList temporaryList = new ArrayList();
            if (str.StartsWith("T"))
            {
                temporaryList.Add("T");
                if (str.Length > 1)
                {
                    str = str.Substring(1);
                    ArrayList temp = StrDivideTF(str);
                    foreach (string dd in temp)
                        temporaryList.Add(dd);
                }
            }
            else if (str.StartsWith("F"))
            {
                temporaryList.Add("F");
                if (str.Length > 1)
                {
                    str = str.Substring(1);
                    ArrayList temp = StrDivideTF(str);
                    foreach (string dd in temp)
                        temporaryList.Add(dd);
                }
            }
            else
            {
                temporaryList.Add(str);
            }
            return temporaryList;
        }



        /// <summary>
        /// Passes over the characters of strB in order, moving each one that starts str into the
        /// list, and repeats until a pass removes nothing. The remainder is always added last, even
        /// when empty. With strB "FT", "FT5" gives "F", "T", "5" and "TT" gives "T", "T", "".
        /// </summary>
        ArrayList StrDivide(string str, string strB)
        {
            ArrayList temporaryList = new ArrayList();
            int max = strB.Length;
            int j = 0;
            do
            {
                j = 0;
                for (int i = 0; i < max; ++i)
                {
                    string strBB = strB.Substring(i, 1);
                    if (str.StartsWith(strBB))
                    {
                        temporaryList.Add(strBB);
                        str = str.Substring(1);
                        j = 1;
                    }
                }
            }
            while (j == 1);
            temporaryList.Add(str);
            return temporaryList;
        }

        /// <summary>
        /// Splits the first no characters of str into one-character strings and adds the rest last,
        /// even when empty: no = 2 and "AB7" give "A", "B", "7". When str is shorter than no, it
        /// returns str followed by the literal text "StrDivideChar Error" as the remainder.
        /// </summary>
        ArrayList StrDivideChar(int no, string str)
        {
            ArrayList temporaryList = new ArrayList();
            string strT = str;
            int j = strT.Length;
            if (j < no)
            {
                temporaryList.Add(strT);
                strT = "StrDivideChar Error";
            }
            else
            {
                for (int i = 0; i < no; ++i)
                {
                    string strA = strT.Substring(0, 1);

                    temporaryList.Add(strA);
                    strT = strT.Substring(1);
                }
            }
            temporaryList.Add(strT);
            return temporaryList;
        }
        #endregion

        #region GetList
        /// <summary>
        /// Keeps the records of strList, such as those from AnalizeB, that have more than two comma
        /// fields and whose second field, the node name, starts with strSrc. A record with only a
        /// type and a name is left out. The match is by prefix, so "KNOT" picks up both KNOT_MULT
        /// and KNOT_SET. The kept records are written with ClsSystem.PutStringData to strSrc +
        /// ".TXT", that file is opened with Notepad.EXE, and the list is returned.
        /// </summary>
        public ArrayList GetList(ArrayList strList, string strSrc)
        {
            ArrayList temporaryList = new ArrayList();

            foreach (string strj in strList)
            {
                string[] strA1 = strj.Split(',');
                if (strA1.Length > 2)
                {
                    if (strA1[1].StartsWith(strSrc))
                    {
                        temporaryList.Add(strj);
                    }
                }
            }
            string strSave = strSrc + ".TXT";
            ClsSystem.PutStringData(strSave, temporaryList);
            Process.Start("Notepad.EXE", strSave);
            return temporaryList;
        }
        #endregion


    }
}
