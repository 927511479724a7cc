/*
 * Holds the 2x2 grid of flags the walk in ClsMakeLine reads: for a position (na, nb), cMat[i,j] is
 * 1 when the pair (na+i, nb+j) appears in a pair list, and 0 otherwise.
 */
using System;
using System.Collections;

using TalvaTia.SYS;
using TalvaTia.Fig;
using TalvaTia.FigList;
using TalvaTia.SET;

namespace TalvaTia.ClsASC
{
    public class ClsMatrix
    {
        public int[,] cMat = new int[2,2];

        public void Init()
        {
            cMat[0, 0] = 0;
            cMat[1, 0] = 0;
            cMat[0, 1] = 0;
            cMat[1, 1] = 0;
        }

        /// <summary>
        /// Init runs first, so no flag from an earlier Set on the same object carries over; each of
        /// the four lookups scans the whole list.
        /// </summary>
        public void Set(int na,int nb,ArrayList NoList)
        {
            this.Init();

            cMat[0, 0] = this.ChkNo(na, nb, NoList);
            cMat[1, 0] = this.ChkNo(na+1, nb, NoList);
            cMat[0, 1] = this.ChkNo(na, nb+1, NoList);
            cMat[1, 1] = this.ChkNo(na+1, nb+1, NoList);
        }

        public void Set(int na, int nb, ClsLinkNoList NoList)
        {
            this.Init();

            cMat[0, 0] = this.ChkNo(na, nb, NoList);
            cMat[1, 0] = this.ChkNo(na + 1, nb, NoList);
            cMat[0, 1] = this.ChkNo(na, nb + 1, NoList);
            cMat[1, 1] = this.ChkNo(na + 1, nb + 1, NoList);
        }

        //Convert
        public int ChkNo(int na, int nb, ArrayList NoList)
        {
            // Each entry is an "a,b" string and must contain a comma, because index 1 is read; the
            // first match returns 1 at once.
            int Flag = 0;
            foreach (string str in NoList)
            {
                string[] strAry = str.Split(','); //区切文字
                int vNa = ClsValue.StrToInt(strAry[0]);
                int vNb = ClsValue.StrToInt(strAry[1]);

                if (na == vNa)
                {
                    if (nb == vNb)
                    {
                        Flag = 1;
                        break;
                    }
                }
            }
            return Flag;
        }

        //Convert
        public int ChkNo(int na, int nb, ClsLinkNoList NoList)
        {
            // A linear search over the pair objects that returns 1 on the first match, and 0 when
            // none match or the list is empty.
            int Flag = 0;
            foreach (ClsLinkNo vNo in NoList)
            {
                int vNa = vNo.Na;
                int vNb = vNo.Nb;

                if (na == vNa)
                {
                    if (nb == vNb)
                    {
                        Flag = 1;
                        break;
                    }
                }
            }
            return Flag;
        }
    }
}
