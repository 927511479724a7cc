/*
 * Describes one charging slot: a start and end time, two minute thresholds ma and mb, and a fee,
 * Money. Chk clips a working period to the slot and returns a new ClsTime with the same thresholds
 * and fee. Calc turns its length into minutes and a charge, and the GetCSV methods format the
 * slot. Set(string) reads the same five fields that GetCSV writes.
 */
namespace TalvaTia.SyutaiKinmuLib
{
    using System;

    public class ClsTime
    {
        public ClsHhMm stTime = new ClsHhMm();
        public ClsHhMm edTime = new ClsHhMm();
        /// <summary>
        /// Defaults for the parameterless constructor; the other constructors and Set(string)
        /// replace them.
        /// </summary>
        public int ma = 5;
        public int mb = 15;
        public int Money = 100;
        public int min = 0;
        public int ryokin = 0;

        public ClsTime()
        {
        }
        public ClsTime(string stT, string edT, int xa, int xb, int xc)
        {
            stTime.Set(stT);
            edTime.Set(edT);
            ma = xa;
            mb = xb;
            Money = xc;
        }
        public ClsTime(ClsHhMm stT, ClsHhMm edT, int xa, int xb, int xc)
        {
            stTime.Set(stT);
            edTime.Set(edT);
            ma = xa;
            mb = xb;
            Money = xc;
        }
        /// <summary>
        /// Reads st,ed,ma,mb,money; each number goes through short.Parse, so it must be a whole
        /// number no larger than 32767.
        /// </summary>
        public void Set(string str)
        {
            string[] strs = str.Split(',');
            stTime.Set(strs[0]);
            edTime.Set(strs[1]);
            ma = short.Parse(strs[2]);
            mb = short.Parse(strs[3]);
            Money = short.Parse(strs[4]);
        }
        public void SetStTime(string str) { stTime.Set(str); }
        public void SetEdTime(string str) { edTime.Set(str); }

        public void Set(double kei, string stT, string edT)
        {
            stTime.Set(stT);
            edTime.Set(edT);
        }
        public String GetCSV()
        {
            string st = "";
            st = st + stTime.strHM + "," + edTime.strHM + ",";
            // ma and mb are zero-padded to two digits, so 5 is written as 05, which Set(string)
            // reads back as 5.
            st = st + ma.ToString("00") + "," + mb.ToString("00") + ",";
            st = st + Money.ToString("");
            return st;
        }

        public String GetCSVa()
        {
            string st = "";
            st = st + stTime.strHM + "-" + edTime.strHM + " <";
            st = st + ma.ToString("00") + " <" + mb.ToString("00") + "=";
            st = st + Money.ToString("000") + "\x5186"; // 円
            return st;
        }
        public String GetCSVb()
        {
            string st = "";
            st = st + stTime.strHM + "-" + edTime.strHM + " ";
            // Computes and stores min and ryokin exactly as Calc does, then appends them as
            // three-digit minutes and fee.
            ClsHhMm w = edTime.Minus(stTime);
            min = w.GetMin();
            ryokin = 0;
            if (min < ma)
            {
                ryokin = 0;
            }
            else if (min < mb)
            {
                double w2 = Money * 0.5;
                ryokin = (int)w2;
            }
            else
            {
                ryokin = Money;
            }
            st = st + min.ToString("000") + "min  " + ryokin.ToString("000\x5186");
            return st;
        }

        /// <summary>
        /// Charges nothing below ma minutes, half of Money (truncated) below mb, and all of Money
        /// from mb on. With ma 5, mb 15 and Money 150: 3 minutes gives 0, 10 gives 75 and 20 gives
        /// 150. With ma and mb both 0, the full Money is charged even for 0 minutes.
        /// </summary>
        public void Calc()
        {
            ClsHhMm w = edTime.Minus(stTime);
            min = w.GetMin();
            ryokin = 0;
            if (min < ma)
            {
                ryokin = 0;
            }
            else if (min < mb)
            {
                double w2 = Money * 0.5;
                ryokin = (int)w2;
            }
            else
            {
                ryokin = Money;
            }
        }

        /// <summary>
        /// Returns the later of stTime and chkTime, or 00:00 when the slot ends before chkTime.
        /// </summary>
        public ClsHhMm ChkStart(ClsHhMm chkTime)
        {
            ClsHhMm retTime = new ClsHhMm();

            int w = edTime.Chk(chkTime);
            if (w == 1)
            {
                retTime.Set("00:00");
                return retTime;
            }
            w = stTime.Chk(chkTime);
            if (w == 1)
            {
                retTime.Set(chkTime.strHM);
            }
            else
            {
                retTime.Set(stTime.strHM);
            }
            return retTime;
        }
        /// <summary>
        /// Returns the earlier of edTime and chkTime, or 00:00 when the slot starts after chkTime.
        /// </summary>
        public ClsHhMm ChkEnd(ClsHhMm chkTime)
        {
            ClsHhMm retTime = new ClsHhMm();

            int w = stTime.Chk(chkTime);
            if (w == -1)
            {
                retTime.Set("00:00");
                return retTime;
            }
            w = edTime.Chk(chkTime);
            if (w == 1)
            {
                retTime.Set(edTime.strHM);
            }
            else
            {
                retTime.Set(chkTime.strHM);
            }
            return retTime;
        }

        /// <summary>
        /// Returns the overlap of this slot with stT–edT: 00:00 to 00:00 when they do not meet,
        /// otherwise the later start and the earlier end. For slot 17:31–18:00 and work 08:30–17:45
        /// the result is 17:31–17:45, which Calc makes 14 minutes. The chosen ClsHhMm objects are
        /// assigned, not copied, so the result shares them with this slot or with the arguments.
        /// </summary>
        public ClsTime Chk(ClsHhMm stT, ClsHhMm edT)
        {
            ClsTime retdd = new ClsTime("00:00", "00:00", this.ma, this.mb, this.Money);
            int w = stTime.Chk(edT);
            if (w == -1)
            {
                return retdd;
            }
            w = edTime.Chk(stT);
            if (w == 1)
            {
                return retdd;
            }

            w = stTime.Chk(stT);
            if (w == -1)
            {
                retdd.stTime = stTime;
            }
            else
            {
                retdd.stTime = stT;
            }

            w = edTime.Chk(edT);
            if (w == 1)
            {
                retdd.edTime = edTime;
            }
            else
            {
                retdd.edTime = edT;
            }
            return retdd;
        }

        /// <summary>
        /// Shows plain minutes up to 60 and hh:mm above that: 45 gives "45", 60 gives "60" and 90
        /// gives "01:30".
        /// </summary>
        public string GetMin()
        {
            int ii = this.min;
            string strMin = ii.ToString("00"); ;
            int iHH = 0;
            if (ii > 60)
            {
                iHH = ii / 60;
                ii = ii - (iHH * 60);
                strMin = iHH.ToString("00") + ":" + ii.ToString("00");
            }
            return strMin;
        }
    }
}
