using System;

namespace TalvaTia.Parasolid.Geometry
{
	/// <summary>
	/// SurfaceData
	/// </summary>
	public class SurfaceData
	{
		public int Index = 0;

		/// <summary>
		/// OriginalUintH
		/// </summary>
		public double OriginalUintH = 0;
		/// <summary>
		/// OriginalUintL
		/// </summary>
		public double OriginalUintL = 0;
		/// <summary>
		/// OriginalVintH
		/// </summary>
		public double OriginalVintH = 0;
		/// <summary>
		/// OriginalVintL
		/// </summary>
		public double OriginalVintL = 0;
		/// <summary>
		/// ExtendedUintH
		/// </summary>
		public double ExtendedUintH = 0;
		/// <summary>
		/// ExtendedUintL
		/// </summary>
		public double ExtendedUintL = 0;
		/// <summary>
		/// ExtendedVintH
		/// </summary>
		public double ExtendedVintH = 0;
		/// <summary>
		/// ExtendedVintL
		/// </summary>
		public double ExtendedVintL = 0;
		/// <summary>
		/// SelfInt
		/// </summary>
		public int SelfInt = 0;

		/// <summary>
		/// These letters are the only values ConvertDPBC returns, and 'D' is also its fallback.
		/// </summary>
		public const char SCH_degenrate = 'D';
		public const char SCH_periodic = 'P';
		public const char SCH_bounded = 'B';
		public const char SCH_closed = 'C';

		/// <summary>
		/// OriginUstart
		/// </summary>
		public char OriginUstart = SCH_degenrate;
		/// <summary>
		/// OriginUend
		/// </summary>
		public char OriginUend = SCH_degenrate;
		/// <summary>
		/// OriginVstart
		/// </summary>
		public char OriginVstart = SCH_degenrate;
		/// <summary>
		/// OriginVend
		/// </summary>
		public char OriginVend = SCH_degenrate;
		/// <summary>
		/// ExtendUstart
		/// </summary>
		public char ExtendUstart = SCH_degenrate;
		/// <summary>
		/// ExtendUend
		/// </summary>
		public char ExtendUend = SCH_degenrate;
		/// <summary>
		/// ExtendVstart
		/// </summary>
		public char ExtendVstart = SCH_degenrate;
		/// <summary>
		/// ExtendVend
		/// </summary>
		public char ExtendVend = SCH_degenrate;
		/// <summary>
		/// AnalyticFormType
		/// </summary>
		public char AnalyticFormType = '?';
		/// <summary>
		/// SweptFormType
		/// </summary>
		public char SweptFormType = '?';
		/// <summary>
		/// SpunFormType
		/// </summary>
		public char SpunFormType = '?';
		/// <summary>
		/// BlendFormType
		/// </summary>
		public char BlendFormType = '?';
		/// <summary>
		/// AnalyticForm
		/// </summary>
		public int AnalyticForm = 0;
		/// <summary>
		/// SweptFrom
		/// </summary>
		public int SweptFrom = 0;
		/// <summary>
		/// SpunForm
		/// </summary>
		public int SpunForm = 0;
		/// <summary>
		/// BlendForm
		/// </summary>
		public int BlendForm = 0;

		public SurfaceData() { }

		/// <summary>
		/// Set
		/// </summary>
		/// <param name="str"></param>
		public void Set(String str)
        {
            String[] val = str.Split(',');
            this.Index = TalvaTia.SYS.ClsValue.StrToInt(val[2]);
            this.OriginalUintH = TalvaTia.SYS.ClsValue.StrToDouble(val[3]);
            this.OriginalUintL = TalvaTia.SYS.ClsValue.StrToDouble(val[4]);
            this.OriginalVintH = TalvaTia.SYS.ClsValue.StrToDouble(val[5]);
            this.OriginalVintL = TalvaTia.SYS.ClsValue.StrToDouble(val[6]);
            this.ExtendedUintH = TalvaTia.SYS.ClsValue.StrToDouble(val[7]);
            this.ExtendedUintL = TalvaTia.SYS.ClsValue.StrToDouble(val[8]);
            this.ExtendedVintH = TalvaTia.SYS.ClsValue.StrToDouble(val[9]);
            this.ExtendedVintL = TalvaTia.SYS.ClsValue.StrToDouble(val[10]);
            this.SelfInt = TalvaTia.SYS.ClsValue.StrToInt(val[11]);
            this.OriginUstart = ConvertDPBC(val[12]);
            this.OriginUend = ConvertDPBC(val[13]);
            this.OriginVstart = ConvertDPBC(val[14]);
            this.OriginVend = ConvertDPBC(val[15]);
            this.ExtendUstart = ConvertDPBC(val[16]);
            this.ExtendUend = ConvertDPBC(val[17]);
            this.ExtendVstart = ConvertDPBC(val[18]);
            this.ExtendVend = ConvertDPBC(val[19]);
            // These four take only the first character of their field. An empty field throws in
            // StrToChar.
            this.AnalyticFormType = StrToChar(val[20]);
            this.SweptFormType = StrToChar(val[21]);
            this.SpunFormType = StrToChar(val[22]);
            this.BlendFormType = StrToChar(val[23]);
            this.AnalyticForm = TalvaTia.SYS.ClsValue.StrToInt(val[24]);
            this.SweptFrom = TalvaTia.SYS.ClsValue.StrToInt(val[25]);
            this.SpunForm = TalvaTia.SYS.ClsValue.StrToInt(val[26]);
            this.BlendForm = TalvaTia.SYS.ClsValue.StrToInt(val[27]);
        }

		/// <summary>
		/// ConvertDPBC
		/// </summary>
		/// <param name="str"></param>
		/// <returns></returns>
		private char ConvertDPBC(String str)
		{
			char c = SCH_degenrate;
			if (str.StartsWith("D")) c = SCH_degenrate;
			if (str.StartsWith("P")) c = SCH_periodic;
			if (str.StartsWith("B")) c = SCH_bounded;
			if (str.StartsWith("C")) c = SCH_closed;
			return c;
		}
		/// <summary>
		/// StrToChar
		/// </summary>
		/// <param name="str"></param>
		/// <returns></returns>
		private char StrToChar(String str)
		{
			char c = str[0];
			return c;
		}
	}
}
