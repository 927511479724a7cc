/*
 * Scores and varies candidate step strings for a walk through a ClsPpLen matrix, where each '1'
 * advances the upper row and each '0' the lower row. ClsDpEstimation holds one string, its count
 * of 1s, and a score summed over the cells the walk visits. Set0 and Set1 flip one character, and
 * the GetList methods collect every distinct string reached by a given number of flips.
 * GetCheckSatus and GetCheckPlate compare the string with the vector types in the matrix, and
 * CheckP and CheckPchg0 count the result. ClsDpEstimationList keeps candidates, a copy of the
 * matrix, and the two scoring weights.
 */
using System;
using System.Collections;
using TalvaTia.Fig;
using TalvaTia.SYS;

namespace TalvaTia.DpDevelop
{
    public class ClsDpEstimation
    {
        /// <summary>
        /// lChk is filled by GetCheckSatus, and pChk by GetCheckPlate, which needs lChk first.
        /// </summary>
        public string lMat = "";
        public string lChk = "";
        public string pChk = "";
        /// <summary>
        /// Count of 1s in lMat. SetStr and Set(string) keep it current; the scoring Set, Set0 and
        /// Set1 do not update it.
        /// </summary>
        public int ct1 = 0;
        public double val = 0.0;

        public void Init()
        {
            lMat = "";
            ct1 = 0;
            val = 0.0;
        }
        /// <summary>
        /// Copies lMat, ct1 and val only. lChk and pChk are not copied.
        /// </summary>
        public void Set(ClsDpEstimation obj)
        {
            lMat = obj.lMat;
            ct1 = obj.ct1;
            val = obj.val;
        }
        /// <summary>
        /// Sums GetValue over each visited cell, including the start cell (0, 0), with no wrap, so
        /// a string of length n visits n+1 cells. Example: 10 visits (0, 0), (1, 0), (1, 1). ct1 is
        /// left unchanged.
        /// </summary>
        public void Set(string lmat, double ll, double alfa, double beta, ClsPpLen[,] pLenMat)
        {
            lMat = lmat;
            int lct = lmat.Length;
            int pNo = 0;
            int qNo = 0;
            double val = pLenMat[pNo, qNo].GetValue(ll, alfa, beta);
            for (int i = 0; i < lct; i++)
            {
                char ch = lmat[i];
                if (ch == '1')
                    pNo++;
                if (ch == '0')
                    qNo++;
                val = val + pLenMat[pNo, qNo].GetValue(ll, alfa, beta);
            }
            this.val = val;
        }
        public void SetStr(string str)
        {
            lMat = str;
            ct1 = GetCt();
            val = 0.0;
        }
        /// <summary>
        /// Keeps only the text before the first comma. Both branches do the same, so lines with or
        /// without commas load alike.
        /// </summary>
        public void Set(string str)
        {
            string[] z = str.Split(',');
            if (z.Length > 1)
            {
                lMat = z[0];
                ct1 = GetCt();
            }
            else
            {
                lMat = z[0];
                ct1 = GetCt();
            }
            val = 0.0;
        }
        /// <summary>
        /// Same scoring as the five-argument Set, applied to the string already held.
        /// </summary>
        public void SetValue(double ll, double alfa, double beta, ClsPpLen[,] pLenMat)
        {
            int lct = lMat.Length;
            int pNo = 0;
            int qNo = 0;
            double val = pLenMat[pNo, qNo].GetValue(ll, alfa, beta);
            for (int i = 0; i < lct; i++)
            {
                char ch = lMat[i];
                if (ch == '1')
                    pNo++;
                if (ch == '0')
                    qNo++;
                val = val + pLenMat[pNo, qNo].GetValue(ll, alfa, beta);
            }
            this.val = val;
        }
        public int GetCt()
        {
            int lct = lMat.Length;
            int ct1 = 0;
            for (int i = 0; i < lct; i++)
            {
                char ch = lMat[i];
                if (ch == '1')
                    ct1++;
            }
            return ct1;
        }
        /// <summary>
        /// Returns a copy with the no-th '1', counting from 0, turned into '0'. Example: 1011 with
        /// no 1 gives 1001. The copy keeps the old ct1.
        /// </summary>
        public ClsDpEstimation Set0(int no)
        {
            ClsDpEstimation wlMat = new ClsDpEstimation();
            wlMat.Set(this);
            string wstr = "";
            int lgth = lMat.Length;
            int ct1 = 0;
            for (int i = 0; i < lgth; i++)
            {
                char ch = lMat[i];
                if (ch == '1')
                {
                    if (ct1 == no)
                    {
                        ch = '0';
                    }
                    ct1++;
                }
                wstr = wstr + ch.ToString();
            }
            wlMat.lMat = wstr;
            return wlMat;
        }
        /// <summary>
        /// Copies this candidate with its no-th '0', counting from 0, turned into '1'. The loop
        /// range in GetList1CharSet1 comes from the count of 0s.
        /// </summary>
        public ClsDpEstimation Set1(int no)
        {
            ClsDpEstimation wlMat = new ClsDpEstimation();
            wlMat.Set(this);
            string wstr = "";
            int lgth = lMat.Length;
            int ct0 = 0;
            for (int i = 0; i < lgth; i++)
            {
                char ch = lMat[i];
                // Only 0s are counted, so no indexes among zeros: 1001 with no 1 gives 1011.
                if (ch == '0')
                {
                    if (ct0 == no)
                    {
                        ch = '1';
                    }
                    ct0++;
                }
                wstr = wstr + ch.ToString();
            }
            wlMat.lMat = wstr;
            return wlMat;
        }
        /// <summary>
        /// Makes one variant per 1 using the stored ct1, so ct1 must match lMat. The string
        /// overload ensures this through Set(string).
        /// </summary>
        public ClsDpEstimationList GetList1CharSet0()
        {
            ClsDpEstimationList wList = new ClsDpEstimationList();
            for (int i = 0; i < ct1; i++)
            {
                ClsDpEstimation lmat = Set0(i);
                wList.Add(lmat);
            }
            return wList;
        }
        public ClsDpEstimationList GetList1CharSet0(string strA)
        {
            ClsDpEstimation wA = new ClsDpEstimation();
            wA.Set(strA);
            ClsDpEstimationList wList = wA.GetList1CharSet0();

            return wList;
        }
        /// <summary>
        /// Counts 0s fresh from the string, so it does not depend on ct1.
        /// </summary>
        public ClsDpEstimationList GetList1CharSet1()
        {
            ClsDpEstimationList wList = new ClsDpEstimationList();
            int ct0 = lMat.Length - GetCt();
            for (int i = 0; i < ct0; i++)
            {
                ClsDpEstimation lmat = Set1(i);
                wList.Add(lmat);
            }
            return wList;
        }
        public ClsDpEstimationList GetList1CharSet1(string strA)
        {
            ClsDpEstimation wA = new ClsDpEstimation();
            wA.Set(strA);
            ClsDpEstimationList wList = wA.GetList1CharSet1();

            return wList;
        }
        /// <summary>
        /// Collects every distinct string reached by turning No of the 1s into 0s. Example: 111
        /// with No 2 gives 001, 010 and 100, because AddCheckLmat folds the six raw results into
        /// three. No of 1 or less returns the single-flip list.
        /// </summary>
        public ClsDpEstimationList GetListNoCharSet0(string strMat,int No)
        {

            ClsDpEstimationList wList = GetList1CharSet0(strMat);

            for (int nn = 1; nn < No; nn++)
            {
                ClsDpEstimationList inList = new ClsDpEstimationList();
                // References are copied before Clear, so this round reads the previous round's
                // results while wList collects the new ones.
                inList.Set(wList);
                wList.Clear();
                foreach (ClsDpEstimation estim in inList)
                {
                    ClsDpEstimationList mList = GetList1CharSet0(estim.lMat);
                    wList.AddCheckLmat(mList);
                }
            }
            return wList;
        }
        /// <summary>
        /// Same as GetListNoCharSet0, but turns 0s into 1s.
        /// </summary>
        public ClsDpEstimationList GetListNoCharSet1(string strMat, int No)
        {
 
            ClsDpEstimationList wList = GetList1CharSet1(strMat);

            for (int nn = 1; nn < No; nn++)
            {
                ClsDpEstimationList inList = new ClsDpEstimationList();
                inList.Set(wList);
                wList.Clear();
                foreach (ClsDpEstimation estim in inList)
                {
                    ClsDpEstimationList mList = GetList1CharSet1(estim.lMat);
                    wList.AddCheckLmat(mList);
                }
            }
            return wList;
        }

        /// <summary>
        /// Records the vector type of each visited cell before moving, wrapping at Row and Col, so
        /// lChk has one digit per character of lMat.
        /// </summary>
        public string GetCheckSatus(int Row,int Col,ClsPpLen[,] pLenMat)
        {
            int lct = lMat.Length;
            int pNo = 0;
            int qNo = 0;
            lChk = "";
            for (int i = 0; i < lct; i++)
            {
                int icnt = pLenMat[pNo,qNo].PpVector.GetVtype();
                lChk = lChk + icnt.ToString();
                char ch = lMat[i];
                if (ch == '1')
                {
                    pNo++;
                    if (pNo >= Row) pNo = 0;
                }
                if (ch == '0')
                {
                    qNo++;
                    if (qNo >= Col) qNo = 0;
                }
            }
            return lChk;
        }
        /// <summary>
        /// Marks a step 0 when its recorded type matches the type expected after the previous step,
        /// else 1; step 0 pairs with the last step. Expected types: 0 then 0 needs 3, 1 then 0
        /// needs 1, 0 then 1 needs 2, 1 then 1 needs 0. Call GetCheckSatus first. Example: lMat 10
        /// with lChk 01 gives 10.
        /// </summary>
        public string GetCheckPlate(int Row, int Col)
        {
            int lct = lMat.Length;
            pChk = "";
            for (int i = 0; i < lct; i++)
            {
                int ic = i - 1;
                if (ic < 0) ic = ic + lct;
                char ch = lMat[i];
                char ch1 = lMat[ic];
                char ch2 = lChk[i];
                char cz = '1';
                if (ch == '0')
                {
                    if (ch1 == '0')
                    {
                        if (ch2 == '3') cz = '0';
                    }
                    else
                    {
                        if (ch2 == '1') cz = '0';
                    }
                }
                else
                {
                    if (ch1 == '0')
                    {
                        if (ch2 == '2') cz = '0';
                    }
                    else
                    {
                        if (ch2 == '0') cz = '0';
                    }
                }
                pChk = pChk + cz.ToString();
            }
            return pChk;
        }
        /// <summary>
        /// Number of steps that GetCheckPlate marked 1.
        /// </summary>
        public int CheckP()
        {
            int lct = pChk.Length;
            int ct1 = 0;
            for (int i = 0; i < lct; i++)
            {
                char ch = pChk[i];
                if (ch == '1') ct1++;
            }
            return ct1;
        }
        /// <summary>
        /// Counts steps marked 1 in pChk that are also 1 in lMat. It indexes lMat by pChk's length,
        /// and the two lengths match when pChk came from GetCheckPlate.
        /// </summary>
        public int CheckPchg0()
        {
            int lct = pChk.Length;
            int ct1 = 0;
            for (int i = 0; i < lct; i++)
            {
                char ch = lMat[i];
                char ch1 = pChk[i];
                if (ch1 == '1')
                {
                    if (ch == '1') ct1++;
                }
            }
            return ct1;
        }
    }
    /// <summary>
    /// Candidate list with one copied matrix. Set(pMat, alf, bet) must come before the scoring Set
    /// overloads, which read pLenMat and the weights.
    /// </summary>
    public class ClsDpEstimationList : ArrayList
    {
        public const int Max = 200;

        /// <summary>
        /// Cells are copied by reference, so the ClsPpLen objects are shared with the source
        /// matrix.
        /// </summary>
        public ClsPpLen[,] pLenMat = new ClsPpLen[Max, Max];
        public double alfa = 0.1;
        public double beta = 0.9;

        public void Init()
        {
            Clear();
        }
        /// <summary>
        /// Adds only strings not already present. Each check is a linear scan comparing lMat text.
        /// </summary>
        public void AddCheckLmat(ClsDpEstimationList nList)
        {
            foreach (ClsDpEstimation nn in nList)
            {
                bool Exist = ExistInListLmat(nn);
                if(!Exist)
                {
                    Add(nn);
                }
            }
        }
        public bool ExistInListLmat(ClsDpEstimation obj)
        {
            bool Exist = false;
            foreach (ClsDpEstimation ww in this)
            {
                if (ww.lMat.Equals(obj.lMat))
                {
                    Exist = true;
                    break;
                }
            }
            return Exist;
        }
        public void Set(ClsPpLen[,] pMat, double alf, double bet)
        {
            alfa = alf;
            beta = bet;
            for (int i = 0; i < Max; i++)
            {
                for (int j = 0; j < Max; j++)
                {
                    pLenMat[i, j] = pMat[i, j];
                }
            }
        }
        public void Set(ArrayList lMatList, double ll)
        {

            foreach (string lMat in lMatList)
            {
                ClsDpEstimation wlMat = new ClsDpEstimation();
                wlMat.Set(lMat, ll, alfa, beta, pLenMat);
                Add(wlMat);
            }
        }
        public void Set(string str, double ll)
        {

            ClsDpEstimation wlMat = new ClsDpEstimation();
            wlMat.Set(str, ll, alfa, beta, pLenMat);
            Add(wlMat);
        }
        /// <summary>
        /// Loads unscored candidates, one per text line.
        /// </summary>
        public void Set(ArrayList strList)
        {
            foreach (string str in strList)
            {
                ClsDpEstimation nn = new ClsDpEstimation();
                nn.Set(str);
                Add(nn);
            }
        }
        /// <summary>
        /// Appends the same candidate objects, not copies.
        /// </summary>
        public void Set(ClsDpEstimationList dList)
        {
            foreach (ClsDpEstimation nn in dList)
            {
                Add(nn);
            }
        }
    }
}
