/*
 * Evaluates arithmetic written as text, one bracket group at a time. Calc picks the innermost
 * group through GetKakkoString, strips its round brackets, evaluates it with CalcNonKakko and
 * splices the result back into the string. CalcNonKakko splits text into number and operator
 * tokens with GetStrList, folds every * and / before any + and -, one operator per pass, and
 * re-runs Calc while a '(' remains. The bracket position lists and the token list are instance
 * fields that each call clears and refills.
 */
using System.Collections;
using System;

namespace TalvaTia.SYS
{
	/// <summary>
	/// ClsMathFormula の概要の説明です。
	/// </summary>
	public class ClsMathFormula
	{
		/// <summary>
		/// Positions of the opening and closing brackets from the last GetKakkoString or
		/// GetKakkoString2 call; GetPosAtoKakko reads AtoKakko.
		/// </summary>
		private ArrayList MaeKakko = new ArrayList();
		private ArrayList AtoKakko = new ArrayList();

		private ArrayList strList = new ArrayList();

		public ClsMathFormula()
		{
			Init();
		}

		public void Init()
		{
			MaeKakko.Clear();
			AtoKakko.Clear();
		}

		/// <summary>
		/// Returns the group opened by the last opening bracket, which therefore holds no further
		/// opening bracket, e.g. "(1+[2*3])" gives "[2*3]"; with no brackets it returns the whole
		/// string, and with unequal opening and closing counts it returns "".
		/// </summary>
		public string GetKakkoString(string str)
		{
			string retStr = "";

			int size = str.Length;
			MaeKakko.Clear();
			AtoKakko.Clear();
			for (int i = 0; i < size; i++)
			{
				if (str[i] == '(')	MaeKakko.Add(i);
				if (str[i] == '[')	MaeKakko.Add(i);
				if (str[i] == ')')	AtoKakko.Add(i);
				if (str[i] == ']')	AtoKakko.Add(i);
			}

			if (MaeKakko.Count == AtoKakko.Count)
			{
				int aNo = MaeKakko.Count;
				if (aNo == 0)
				{
					retStr = str;
				}
				else
				{
					aNo--;
					int iMaeKakko = (int)MaeKakko[aNo];
					int iAtoKakko = GetPosAtoKakko(iMaeKakko);
					retStr = str.Substring(iMaeKakko, 
						(iAtoKakko-iMaeKakko)+1);
				}
			}
			else
			{
				
			}
				
			return retStr;
		}

		/// <summary>
		/// Works like GetKakkoString but counts only square brackets, leaving round ones inside the
		/// result.
		/// </summary>
		public string GetKakkoString2(string str)
		{
			string retStr = "";

			int size = str.Length;
			MaeKakko.Clear();
			AtoKakko.Clear();
			for (int i = 0; i < size; i++)
			{
				if (str[i] == '[')	MaeKakko.Add(i);
				if (str[i] == ']')	AtoKakko.Add(i);
			}

			if (MaeKakko.Count == AtoKakko.Count)
			{
				int aNo = MaeKakko.Count;
				if (aNo == 0)
				{
					retStr = str;
				}
				else
				{
					aNo--;
					int iMaeKakko = (int)MaeKakko[aNo];
					int iAtoKakko = GetPosAtoKakko(iMaeKakko);
                    retStr = str.Substring(iMaeKakko, (iAtoKakko - iMaeKakko) + 1);
				}
			}
			else
			{
				
			}
				
			return retStr;
		}

		/// <summary>
		/// Returns the first closing position at or after the given opening, falling back to the
		/// first closing; AtoKakko must not be empty.
		/// </summary>
		public int GetPosAtoKakko(int PosMaeKakko)
		{
			int retPos = (int)AtoKakko[0];
			foreach(int pos in AtoKakko)
			{
				if (PosMaeKakko > pos)
				{
					continue;
				}
				else
				{
					retPos = pos;
					break;
				}
			}

			return retPos;
		}

		public int GetCountKakko(string str)
		{
			int count = 0;
			int size = str.Length;
			for (int i = 0; i < size; i++)
			{
				if (str[i] == '(')	count++;
			}

			return count;
		}

		/// <summary>
		/// Removes every '(' when the text starts with one and every ')' when it ends with one;
		/// square brackets stay, and GetStrList later skips them.
		/// </summary>
		public string RemoveKakko(string str)
		{
			string retStr = str;
			
			if (retStr.StartsWith("("))
			{
				retStr = retStr.Replace("(", "");
			}

			if (retStr.EndsWith(")"))
			{
				retStr = retStr.Replace(")", "");
			}
			
			return retStr;
		}

		public int GetCountPlusMinus(string str)
		{
			int count = 0;
			int size = str.Length;
			for (int i = 0; i < size; i++)
			{
				if (str[i] == '+')	count++;
				if (str[i] == '-')	count++;
			}
		
			return count;
		}

		public int GetCountPlusMinus(ArrayList strList)
		{
			int count = 0;
			foreach (string str in strList)
			{
				if (str.Equals("+"))	count++;
				if (str.Equals("-"))	count++;
			}
		
			return count;
		}

		public int GetCountMultiDivide(string str)
		{
			int count = 0;
			int size = str.Length;
			for (int i = 0; i < size; i++)
			{
				if (str[i] == '*')	count++;
				if (str[i] == '/')	count++;
			}
		
			return count;
		}

		public int GetCountMultiDivide(ArrayList strList)
		{
			int count = 0;
			foreach (string str in strList)
			{
				if (str.Equals("*"))	count++;
				if (str.Equals("/"))	count++;
			}
		
			return count;
		}

		/// <summary>
		/// Any character other than a digit, '.', a space or + - * / is skipped, e.g. "12 + 3.5*2"
		/// gives ["12","+","3.5","*","2"]; the same strList object is cleared and returned on each
		/// call.
		/// </summary>
		public  ArrayList GetStrList(string  str)
		{
			int size = str.Length;
			strList.Clear();
			string iString = "";
			for(int i = 0; i < size; i++)
			{
				if (str[i] == '0')	iString = iString + "0";
				if (str[i] == '1')	iString = iString + "1";
				if (str[i] == '2')	iString = iString + "2";
				if (str[i] == '3')	iString = iString + "3";
				if (str[i] == '4')	iString = iString + "4";
				if (str[i] == '5')	iString = iString + "5";
				if (str[i] == '6')	iString = iString + "6";
				if (str[i] == '7')	iString = iString + "7";
				if (str[i] == '8')	iString = iString + "8";
				if (str[i] == '9')	iString = iString + "9";
				if (str[i] == '.')	iString = iString + ".";

                if (str[i] == ' ')
				{
					if (iString.Length > 0)
					{
						strList.Add(iString);
					}
					iString = "";
				}

				if (str[i] == '+')
				{
					if (iString.Length > 0)
					{
						strList.Add(iString);
					}
					strList.Add("+");
					iString = "";
				}

				if (str[i] == '-')
				{
					if (iString.Length > 0)
					{
						strList.Add(iString);
					}
					strList.Add("-");
					iString = "";
				}

				if (str[i] == '*')
				{
					if (iString.Length > 0)
					{
						strList.Add(iString);
					}
					strList.Add("*");
					iString = "";
				}

				if (str[i] == '/')
				{
					if (iString.Length > 0)
					{
						strList.Add(iString);
					}
					strList.Add("/");
					iString = "";
				}
			}

			if (iString.Length > 0)
			{
				strList.Add(iString);
			}
			
			return strList;
		}

		/// <summary>
		/// Applies the first * or / only and returns a new list: ["6","/","-","2"] folds the minus
		/// into "-2" and becomes ["-3"].
		/// </summary>
		public ArrayList GetValMD(ArrayList strAList) 
		{
			int size = strAList.Count;
			ArrayList strBList = new ArrayList();
			for (int i = 0; i < size; i++)
			{
				strBList.Add(strAList[i]);
			}

			double iVal1 = 0;
			double iVal2 = 0;
			double iVal3 = 0;

			string iStr1 = "";
			string iStr2 = "";
			string iStr3 = "";

			int iSign = 0;
			for(int j = 0 ; j < size; j++)
			{
				iStr3 = (string)strBList[j];

				if (iStr3.Equals("*"))	iSign = 1;
				if (iStr3.Equals("/"))	iSign = 2;

				if (iSign > 0)
				{
					iStr1 = (string)strBList[j-1];
					iVal1 = Double.Parse(iStr1);
					iStr2 = GetOperand(strBList, j+1);
					iVal2 = Double.Parse(iStr2);

					iVal3 = iVal1*iVal2;

					if (iSign == 2)	iVal3 = iVal1/iVal2;

					iStr3 = iVal3.ToString();

					// Puts the result in the operator's slot, then drops the right operand before
					// the left, since removing the left one first would shift the right operand to
					// index j.
					strBList.RemoveAt(j);
					strBList.Insert(j, iStr3);
					strBList.RemoveAt(j+1);
					strBList.RemoveAt(j-1);
					return strBList;
				}
			}

			return strBList;
		}

		/// <summary>
		/// The operand at k, with a bare minus before it folded in: ["-","5"] gives "-5".
		/// </summary>
		private static string GetOperand(ArrayList strBList, int k)
		{
			string str = (string)strBList[k];
			if (str.Equals("-"))
			{
				strBList.RemoveAt(k);
				str = "-" + (string)strBList[k];
			}
			return str;
		}

		/// <summary>
		/// Applies the first + or - only; a sign at index 0 takes 0 as its left operand, so
		/// ["-","5","+","3"] becomes ["-5","+","3"] and then ["-2"].
		/// </summary>
		public ArrayList GetValPM(ArrayList strAList) 
		{
			int size = strAList.Count;
			ArrayList strBList = new ArrayList();
			for (int i = 0; i < size; i++)
			{
				strBList.Add(strAList[i]);
			}

			double iVal1 = 0;
			double iVal2 = 0;
			double iVal3 = 0;

			string iStr1 = "";
			string iStr2 = "";
			string iStr3 = "";

			int iSign = 0;
			for(int j = 0 ; j < size; j++)
			{
				iStr3 = (string)strBList[j];

				if (iStr3.Equals("+"))	iSign = 1;
				if (iStr3.Equals("-"))	iSign = 2;

				if (iSign > 0)
				{
					iVal1 = 0;
					if (j > 0)
					{
						iStr1 = (string)strBList[j-1];
						iVal1 = Double.Parse(iStr1);
					}
					iStr2 = GetOperand(strBList, j+1);
					iVal2 = Double.Parse(iStr2);

					iVal3 = iVal1 + iVal2;
					if (iSign == 2)	iVal3 = iVal1 - iVal2;

					iStr3 = iVal3.ToString();

					strBList.RemoveAt(j);
					strBList.Insert(j, iStr3);
					strBList.RemoveAt(j+1);
					if (j > 0)
					{
						strBList.RemoveAt(j-1);
					}
					return strBList;
				}
			}

			return strBList;
		}

		/// <summary>
		/// Reduces one bracket group per call: "2*(3+4)" returns "2*7", leaving the outer multiply
		/// for a later call.
		/// </summary>
		public string Calc(string str)
		{
			string st1 = str;
			string st2 = GetKakkoString(st1);
			string st3 = RemoveKakko(st2);
			st3 = CalcNonKakko(st3);
			// When the brackets don't pair, both parts are empty and the replace is skipped, since
			// String.Replace throws on an empty old value; the input then comes back unchanged.
			if (st2.Length == 0 && st3.Length == 0)
			{

			}
			else
			{
				st1 = st1.Replace(st2, st3);
			}

			return st1;
		}

		public string CalcNonKakko(string str)
		{
			string st1 = str;
			string st2 = str;
			string st3 = str;

			ArrayList strList = this.GetStrList(st1);

			// Multiplication and division go first, so "2+3*4" gives 14 rather than 20; the +/-
			// loop stops once two or fewer tokens remain.
			while (this.GetCountMultiDivide(strList) > 0)
			{
				strList = this.GetValMD(strList);
			}

			while (this.GetCountMultiDivide(strList) > 0 || strList.Count > 2)
			{
				strList = this.GetValPM(strList);
			}

			st3 = "";
			foreach (string str3 in strList)
			{
				st3 = st3 + str3;
			}

			st1 = str;
			if (!(st2.Equals(st3)))
			{
				st1 = st1.Replace(st2, st3);
			}
			
			// A fresh instance reduces the remaining round-bracket groups, one per pass, until no
			// '(' is left.
			while(GetCountKakko(st1) > 0)
			{
				ClsMathFormula obj = new ClsMathFormula();
				st1 = obj.Calc(st1);
			}
			
			return st1;
		}
	}
}
