/*
 * Month-and-day entry control built from two text boxes, one for the month and one for the day.
 * Set fills them directly or splits a combined string through cYmd. Pressing Enter in the month
 * box checks the month and moves focus to the day box. Pressing Enter in the day box checks the
 * day and raises CheckedChanged. The getters read both boxes through StrToInt and format them as
 * "MM月DD日", as "MM/DD", or as a full date built by cYmd for a given year.
 */
using System;
using System.Windows.Forms;

namespace RenvaRel.UcLib
{
	/// <summary>
	/// 月日入力コントロール
	/// </summary>
	public partial class UcDate12F : UserControl
	{
		/// <summary>
		/// ＹＭＤクラス
		/// </summary>
        public RenvaRel.YMD.ClsYMD cYmd = new RenvaRel.YMD.ClsYMD();
		/// <summary>
		/// 构造函数
		/// </summary>
		public UcDate12F()
		{
			InitializeComponent();
		}

		/// <summary>
		/// 初始化数据
		/// </summary>
		/// <param name="strMonth"></param>
		/// <param name="strDay"></param>
		public void Set(string strMonth, string strDay)
		{
			tbMonth.Text = strMonth;
			tbDay.Text = strDay;
		}

		/// <summary>
		/// 初始化数据
		/// </summary>
		/// <param name="strMD"></param>
		public void Set(string strMD)
		{
			// cYmd extracts the month part and the day part of strMD, so its accepted format is
			// whatever GetMonthFromMD and GetDayFromMD handle.
			tbMonth.Text = cYmd.GetMonthFromMD(strMD);
			tbDay.Text = cYmd.GetDayFromMD(strMD);
		}

		/// <summary>
		/// フォントサイズ　Set
		/// </summary>
		/// <param name="size"></param>
		public void SetFont(float size)
		{
			// One Font object is shared by both boxes, and it keeps the month box's family. The
			// two labels keep their 9pt font.
			System.Drawing.Font font = new System.Drawing.Font(tbMonth.Font.FontFamily, size);
			tbDay.Font = font;
			tbMonth.Font = font;
		}

		/// <summary>
		/// データ　Get MDへ
		/// </summary>
		/// <returns></returns>
		public string GetDataMD()
		{
			int iMonth = TalvaTia.SYS.ClsValue.StrToInt(tbMonth.Text);
			int iDay = TalvaTia.SYS.ClsValue.StrToInt(tbDay.Text);
			// The month "3" and the day "5" give "03月05日". Unlike GetData, zero values are kept,
			// so the result is "00月00日".
			string str = iMonth.ToString("00") + "月" + iDay.ToString("00") + "日";
			return str;
		}

		/// <summary>
		/// データ　Get
		/// </summary>
		/// <returns></returns>
		public string GetData()
		{
			int iMonth = TalvaTia.SYS.ClsValue.StrToInt(tbMonth.Text);
			int iDay = TalvaTia.SYS.ClsValue.StrToInt(tbDay.Text);
			string str = iMonth.ToString("00") + "/" + iDay.ToString("00");
			// Only when both values come out as 0 does the result become empty; a month of 3 with
			// a day of 0 still gives "03/00".
			if (str.Equals("00/00"))
				str = "";
			return str;
		}

		/// <summary>
		/// Ymd形式に
		/// </summary>
		/// <param name="Year"></param>
		/// <returns></returns>
		public string GetDateYMD(int Year)
		{
			int iMonth = TalvaTia.SYS.ClsValue.StrToInt(tbMonth.Text);
			int iDay = TalvaTia.SYS.ClsValue.StrToInt(tbDay.Text);
			string str = "";
			// If either the month or the day is 0, no date is built and the result is empty.
			if (iMonth != 0 && iDay != 0) {
				str = cYmd.GetYmd(Year, iMonth, iDay);
			}
			return str;
		}

        /// <summary>
        /// Ymd形式に
        /// </summary>
        /// <param name="Year"></param>
        /// <returns></returns>
        public string GetDateYMDNendo(int Year)
        {
            int iMonth = TalvaTia.SYS.ClsValue.StrToInt(tbMonth.Text);
            int iDay = TalvaTia.SYS.ClsValue.StrToInt(tbDay.Text);
            string str = "";
            if (iMonth != 0 && iDay != 0) {
                // Months 1 to 3 fall in the following year. With Year 5, a month of 3 uses year 6,
                // while a month of 4 keeps year 5.
                if (iMonth < 4) Year++;
                str = cYmd.GetYmd(Year, iMonth, iDay);
            }
            return str;
        }

		private void UcDate_Load(object sender, System.EventArgs e)
		{

		}

		private void tbMonth_Enter(object sender, System.EventArgs e)
		{
			tbMonth.BackColor = System.Drawing.Color.Pink;
		}

		private void tbMonth_Leave(object sender, System.EventArgs e)
		{
			tbMonth.BackColor = System.Drawing.Color.White;
		}

		private void tbMonth_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r') {
				tbMonth.Text = cYmd.ChkMonth(tbMonth.Text);
				tbDay.Focus ();
			}
		}

		private void tbDay_Enter(object sender, System.EventArgs e)
		{
			tbDay.BackColor = System.Drawing.Color.Pink;
		}

		private void tbDay_Leave(object sender, System.EventArgs e)
		{
			tbDay.BackColor = System.Drawing.Color.White;
		}

		private void tbDay_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r') {
				// The month text is passed in so the day check can depend on the month. The event
				// fires after the checked day is written back, so handlers read the checked value.
				tbDay.Text = cYmd.ChkDay(tbMonth.Text, tbDay.Text);
				OnCheckedChanged(System.EventArgs.Empty);
			}
		}
		#region	チェック状態の変更 CheckedChanged
		/// <summary>
		/// チェック状態の変更 CheckedChanged
		/// </summary>
		public event EventHandler<System.EventArgs> CheckedChanged;

		/// <summary>
		/// チェック状態が変更されるときに発生するイベントです
		/// </summary>
		[System.ComponentModel.Description("チェック状態が変更されるときに発生するイベントです")]
		protected virtual void OnCheckedChanged(System.EventArgs e)
		{
			// The delegate is copied to a local first, so a handler unsubscribing between the null
			// test and the call cannot make the call go to null.
			EventHandler<System.EventArgs> ev = CheckedChanged;
			if (ev != null)
			{
				ev(this, e);
			}
		}
		#endregion
	}
}
