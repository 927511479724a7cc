using System;
using TalvaTia.SYS;

namespace RenvaRel.YMD
{
    /// <summary>
    /// 和暦文字列（「平成10年4月1日」「平成30年」、元号・年・月日の別欄）を西暦に変える。
    /// 元号の表は 010 の ClsWagoList。
    /// </summary>
    public class ClsWagoBList : ClsWagoList
    {
        //元号表（ClsWagoList の表に令和を加える）
        public new void Init()
        {
            base.Init();
            if (Index("令和") < 0) Set("2018,令和");
        }

        //日付の元号名（元号が無ければ ""）
        public string GetWago(string str)
        {
            int nn = Index(str ?? "");
            return nn <= 0 ? "" : GetWago(nn);
        }

        //和暦の日付を yyyy/MM/dd に（日付でなければ ""）
        public string GetSeireki(string str)
        {
            try
            {
                ChkYMD(str);
                return new DateTime(Year, Mont, Date).ToString("yyyy/MM/dd");
            }
            catch (Exception)
            {
                return "";
            }
        }

        //和暦の年（「平成30年」）を西暦の年に（年でなければ ""）
        public string GetSeirekiB(string str)
        {
            int nn = Index(str ?? "");
            if (nn < 0) return "";
            int year = ClsValue.StrToInt(str.Substring(GetWago(nn).Length).Replace("年", "").Trim());
            return year == 0 ? "" : (year + GetWagoYear(nn)).ToString();
        }

        //元号・年・月日の欄から yyyyMMdd に（数値の欄に入る）
        public string GetWagoToSeireki(string strWago, string strYear, string strMonthDay)
        {
            if (string.IsNullOrEmpty(strYear) || string.IsNullOrEmpty(strMonthDay)) return "";
            return GetSeireki(strWago + strYear + "/" + strMonthDay).Replace("/", "");
        }
    }
}
