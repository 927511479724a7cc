/*
 * Reads DXF MTEXT group codes into the text fields inherited from ClsDxfText and strips MTEXT
 * formatting from the text. DxfSet accumulates the string, and each code 1 value triggers cleaning
 * of everything gathered so far. GetColStr and ColorDataRemove deal with colour codes on their
 * own.
 */
using System;

using TalvaTia.SYS;
using TalvaTia.ClsStr;


using TalvaTia.Fig;

namespace TalvaTia.DXF
{
	public class ClsDxfMtext : ClsDxfText
	{
		const int Apoint01 = 1;
		const int Apoint02 = 2;
		const int Apoint03 = 3;
		const int Apoint04 = 4;
		const int Apoint05 = 5;
		const int Apoint06 = 6;
		const int Apoint07 = 7;
		const int Apoint08 = 8;
		const int Apoint09 = 9;
		
		const int Direct01 = 1;
		const int Direct02 = 2;
		const int Direct03 = 3;
		const int Direct04 = 4;
		#region private Method
		/// <summary>
		/// Drops one outer pair of braces, ASCII or full-width, turns \p and \P into line breaks
		/// and removes \O, \o, \L and \l. For example, "{A\PB}" becomes A, newline, B. A closing
		/// brace is removed only if an opening one was.
		/// </summary>
		private string StrMtext(string str) {
			int cnt = str.Length;
			if(str.StartsWith("{") == true) { //2012/9/25
				str = str.Substring(1);
				if(str.EndsWith("}") == true) {
					cnt = str.Length;
					str = str.Substring(0,cnt-1);
				}

			}
			if(str.StartsWith("｛") == true) {
				str = str.Substring(1);
				if(str.EndsWith("｝") == true) {
					cnt = str.Length;
					str = str.Substring(0,cnt-1);
				}

			}
			str = str.Replace("\\p","\n");
			str = str.Replace("\\P","\n");
			str = str.Replace("\\O","");
			str = str.Replace("\\o","");
			str = str.Replace("\\L","");
			str = str.Replace("\\l","");
			return str;
		}
		#endregion
		public void DxfSet(int no,string str) { //2012/8/29
			int ff = 0;
			switch(no) {
				case  5:
				case 100:
				case 330:
				case 1000:
				case 1001:
				case 1002:
				case 1005: break;
				default: ff = 1; break;
			}
			if(ff > 0) {
				switch(no) {
					// The cleaning runs on the whole accumulated this.str, so code 3 chunks
					// appended before a code 1 are cleaned too, while chunks arriving after the
					// last code 1 are not.
					case   1: this.str +=CnvertPercentMoji(str);
								this.str = ClsString.ReplaceSemicolonString(this.str,@"\c");
								this.str = ClsString.ReplaceSemicolonString(this.str,@"\f");
								this.str = ClsString.ReplaceSemicolonString(this.str,@"\H");
								this.str = ClsString.ReplaceSemicolonString(this.str,@"\S");
								this.str = ClsString.ReplaceSemicolonString(this.str,@"\A");
								this.str = StrMtext(this.str);
								break;
					case  3:  this.str += CnvertPercentMoji(str); break;
					case   5: break;
					case  10:Sp.x = ClsValue.StrToDouble(str); break;
					case  20: Sp.y = ClsValue.StrToDouble(str); break;
					case  30: Sp.z = ClsValue.StrToDouble(str); break;
					case  11:Cp.x = ClsValue.StrToDouble(str); break;
					case  21: Cp.y = ClsValue.StrToDouble(str); break;
					case  31: Cp.z = ClsValue.StrToDouble(str); break;
					case  72:hPos = ClsValue.StrToInt(str); break;
					case  40: Height = ClsValue.StrToDouble(str); break;
					// The factor is scaled by Height, so code 40 must come first. With Height 10,
					// a factor of 0.6 gives 6, while 1.5 (over Height) and 0.05 (under 0.1) both
					// give 5.
					case  41:
							 double imsiW = ClsValue.StrToDouble(str);
							 Width = Height * imsiW; 
							 if(imsiW < 0.1) Width = Height * 0.5;
							 if(Width > Height) Width = Height * 0.5;
							 break;
					case  50: th= ClsValue.StrToDouble(str); break;
					// Values 2 and 3 lower Sp.y by half or all of Height, so codes 20 and 40 must
					// come first. For example, with Height 4 and Sp.y 10, value 2 gives 8.
					case  73:
						yi = ClsValue.StrToInt(str);
						switch(yi) {
							case 2: Sp.y -= Height * 0.5; break;
							case 3: Sp.y -= Height; break;
						}
						break;
					case   100: break;
					case 330: break;
					case 1000: break;
					case 1001: break;
					case 1002: break;
					case 1005: break;
					default:    break;
				}
				int tes = hPos;
			}
		}
		/// <summary>
		/// Searches for \C, and for \c only when ChkInStr returns -1. On a hit it returns str with
		/// the text from GetTilSemocolon removed; with no hit it returns the marker searched last,
		/// not str.
		/// </summary>
		public string GetColStr(string str) { //83/1/28
			string ichiStr = @"\C";
			int ZenNo = ClsString.ChkInStr(str,ichiStr);
			if(ZenNo > 0) {
				string btStr = ClsString.Divide(str,ZenNo);
				string cStr = ClsString.GetTilSemocolon(btStr);
				ichiStr = str.Replace(cStr,"");
			}
			if(ZenNo == -1  ) {
				ichiStr = @"\c";
				ZenNo = ClsString.ChkInStr(str,ichiStr);
				if(ZenNo > 0) {
					string btStr = ClsString.Divide(str,ZenNo);
					string cStr = ClsString.GetTilSemocolon(btStr);//*****2014/1/17
					ichiStr = str.Replace(cStr,"");
				}
			}
			return ichiStr;
		}
		private string ColorDataRemove(string str) { //03/01/16
			string ichiStr = GetColStr(str);
			ichiStr +=";";
			str = str.Replace(ichiStr,"");
			return str;
		}

	}
}
