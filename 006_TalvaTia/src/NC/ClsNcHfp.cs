/*
 * Expands a template file of NC code. A chosen section of the template (headed by a tag such as
 * "<<ST10") is read line by line; each line is uppercased, its @-placeholders are filled with
 * coordinates, offset codes and condition lines formatted through ClsNcStr, and the results are
 * returned as output lines. Position state (pp, up, AbsInc, SwStp) carries from line to line:
 * G90/G91 and G92/G54–G57 are detected before a line is expanded, and its X/Y/Z words are read
 * back afterwards. NcHfpVal is a 15-slot table that Init() fills, and every other setter
 * overwrites slots by index, so the constructor must run first. Condition sections are loaded by
 * InitCondition and stepped through by counters that hfpReplace advances.
 */
using System;
using System.Collections;
using System.Windows.Forms;
using TalvaTia;
using TalvaTia.SYS;
using TalvaTia.Fig;

namespace TalvaTia.NC
{
	public class ClsNcHfp
	{
		// 出力パラメータ
		public const int NC_INC = 1;
		public const int NC_ABS = 0;

		/// <summary>
		/// Placeholder ids stored in each ClsNcHfpVal; they are not the slot indexes of NcHfpVal.
		/// </summary>
		public const int HFP_FN = 1;
		public const int HFP_OF = 2;

		public const int HFP_XA = 11;
		public const int HFP_YA = 12;
		public const int HFP_ZA = 13;
		public const int HFP_UA = 21;
		public const int HFP_VA = 22;
		public const int HFP_XO = 31;
		public const int HFP_YO = 32;
		public const int HFP_ZO = 33;
		public const int HFP_ZM = 35;
		public const int HFP_ZC = 36;
		/// <summary>
		/// ChkHfpData also returns these values for the &lt;&lt;CA&gt;&gt;, &lt;&lt;CB&gt;&gt; and
		/// &lt;&lt;CC&gt;&gt; headers, which InitCondition relies on.
		/// </summary>
		public const int HFP_CA = 201;
		public const int HFP_CB = 202;
		public const int HFP_CC = 203;

		public ArrayList NcHfpVal = new ArrayList();

		/// <summary>
		/// Use counts bumped by hfpReplace; hfpConvert uses them to pick the next line of each
		/// condition section.
		/// </summary>
		public int CntCa = 0;
		public int CntCb = 0;
		public int CntCc = 0;

		public int ChkOrg = 0;
		public int ChkXYZ = 0;
		public int ChkUV = 0;

		/// <summary>
		/// pp is the tracked tool position, used as the previous point when formatting X/Y/Z; up is
		/// the reference for U/V values.
		/// </summary>
		public ClsXYZ pp = new ClsXYZ();
		public ClsXYZ up = new ClsXYZ();

		/// <summary>
		/// SetpAng keeps pAng in [-360, 360).
		/// </summary>
		public double pAng = 0.0;
		public double AAng = 0.0;

		/// <summary>
		/// AbsInc follows G90/G91 in the template; UvAbsInc is passed to U/V formatting and nothing
		/// in this class changes it.
		/// </summary>
		public int AbsInc = 0;
		public int UvAbsInc = 0;
		public double MovZ = 0.0;
		public double CutZ = 0.0;
		public ClsXYZ OrgP = new ClsXYZ();

		/// <summary>
		/// Lines of each condition section; element 0 is the header line itself, so usable entries
		/// start at index 1.
		/// </summary>
		private ArrayList strCa = new ArrayList();
		private ArrayList strCb = new ArrayList();
		private ArrayList strCc = new ArrayList();
		private string strHfp = "";
		private string strNcf = "";

		public int OffCod = 0;
		public int StNo = 0;
		public int EdNo = 0;

		/// <summary>
		/// One-shot flag set by G92/G54–G57 and cleared by the first formatting call that sees it.
		/// </summary>
		private int SwStp = 0;

		private ClsNcHeadList alHead = new ClsNcHeadList();
		private ClsNcStr NcStr = new ClsNcStr();


		public ClsNcHfp()
		{
			// Init() appends the 15 slots that the index-based setters rely on.
			Init();
		}

		/// <summary>
		/// Appends rather than replaces, so the slot layout holds only after one call on an empty
		/// list, as the constructor does.
		/// </summary>
		public void Init()
		{
			strHfp = "";
			strNcf = "";

			alHead = new ClsNcHeadList();

			NcHfpVal.Add(new ClsNcHfpVal(HFP_FN,"@FN","@FN"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_OF,"@OF","@OF"));

			NcHfpVal.Add(new ClsNcHfpVal(HFP_XA,"@XA","@XA"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_YA,"@YA","@YA"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_ZA,"@ZA","@ZA"));

			NcHfpVal.Add(new ClsNcHfpVal(HFP_UA,"@UA","@UA"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_VA,"@VA","@VA"));

			NcHfpVal.Add(new ClsNcHfpVal(HFP_CA,"@CA","@CA"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_CB,"@CB","@CB"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_CC,"@CC","@CC"));

			NcHfpVal.Add(new ClsNcHfpVal(HFP_XO,"@XO","@XO"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_YO,"@YO","@YO"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_ZO,"@ZO","@ZO"));

			NcHfpVal.Add(new ClsNcHfpVal(HFP_ZM,"@ZM","@ZM"));
			NcHfpVal.Add(new ClsNcHfpVal(HFP_ZC,"@ZC","@ZC"));

			CntCa = 0;
			CntCb = 0;
			CntCc = 0;

			ChkXYZ = 0;
			ChkUV = 0;

			AbsInc = 0;

			pp.Init();
			pAng = 0.0;

			HfpStEdInit();
		}

		/// <summary>
		/// Makes the next hfpConvert start each condition section from its first line again.
		/// </summary>
		public void InitConditionCount()
		{
			CntCa = 0;
			CntCb = 0;
			CntCc = 0;
		}

		public void HfpStEdInit()
		{
			OffCod = 0;
			StNo = 0;
			EdNo = 0;
			ChkXYZ = 0;
			ChkUV = 0;
		}

		/// <summary>
		/// The loops fold the angle into [-360, 360): 725 gives 5, -725 gives -365 and then -5, and
		/// 360 gives 0.
		/// </summary>
		public void SetpAng(double ang)
		{
			pAng = ang;
			while(pAng >= 360.0) pAng = pAng - 360.0;
			while(pAng <-360.0) pAng = pAng + 360.0;

		}

		/// <summary>
		/// Both the XYZ and the UV reference start at sp.
		/// </summary>
		public void SetStartPoint(ClsXYZ sp)
		{
			pp.Set(sp);
			up.Set(pp);
			pAng = 0.0;

		}

		public void Init(string strHfp,string strNcf)
		{
			this.strHfp = strHfp;
			this.strNcf = strNcf;
			alHead = new ClsNcHeadList();

			NcHfpVal[0] = new ClsNcHfpVal(HFP_FN,"@FN","@FN");
			NcHfpVal[1] = new ClsNcHfpVal(HFP_OF,"@OF","@OF");

			NcHfpVal[2] = new ClsNcHfpVal(HFP_XA,"@XA","@XA");
			NcHfpVal[3] = new ClsNcHfpVal(HFP_YA,"@YA","@YA");
			NcHfpVal[4] = new ClsNcHfpVal(HFP_ZA,"@ZA","@ZA");

			NcHfpVal[5] = new ClsNcHfpVal(HFP_UA,"@UA","@UA");
			NcHfpVal[6] = new ClsNcHfpVal(HFP_VA,"@VA","@VA");

			NcHfpVal[7] = new ClsNcHfpVal(HFP_CA,"@CA","@CA");
			NcHfpVal[8] = new ClsNcHfpVal(HFP_CB,"@CB","@CB");
			NcHfpVal[9] = new ClsNcHfpVal(HFP_CC,"@CC","@CC");

			NcHfpVal[10] = new ClsNcHfpVal(HFP_XO,"@XO","@XO");
			NcHfpVal[11] = new ClsNcHfpVal(HFP_YO,"@YO","@YO");
			NcHfpVal[12] = new ClsNcHfpVal(HFP_ZO,"@ZO","@ZO");

			NcHfpVal[13] = new ClsNcHfpVal(HFP_ZM,"@ZM","@ZM");
			NcHfpVal[14] = new ClsNcHfpVal(HFP_ZC,"@ZC","@ZC");

			CntCa = 0;
			CntCb = 0;
			CntCc = 0;

			ChkOrg = 0;
			ChkXYZ = 0;
			ChkUV = 0;

			// InitCondition reads this.strHfp, so the assignment above must come first.
			InitCondition();

			HfpStEdInit();


			string str = ClsSystem.GetFlnmExtOff(strNcf,".NC");
			Set(1,str);
		}

		public void SetHfpStEd(int cf,int st,int ed)
		{
			OffCod = cf;
			StNo = st;
			EdNo = ed;
			ChkXYZ = 0;
			ChkUV = 0;
		}

		/// <summary>
		/// No is 1, 2 or an HFP_ id; any other value changes nothing.
		/// </summary>
		public void Set(int No,string strData)
		{
			string buf = "";
			if(No == 1)
			{
				int ff = strData.Length;
				int kk = -1;
				buf = strData;
				// Scans backwards for the last backslash: "C:\work\PART" gives kk = 7 and buf
				// "PART". A string with no backslash, or with one only at index 0, is kept whole.
				for(int ii=ff-1;ii>=0;ii--)
				{
					if(strData[ii] == '\\')
					{
						kk=ii;
						break;
					}
				}
				if(kk > 0)
				{
					buf = strData.Substring(kk + 1); 
				}
				NcHfpVal[0] = new ClsNcHfpVal(HFP_FN,"@FN",buf);
			}
			// Starts a separate if/else chain, so No == 1 passes through it with no further
			// effect.
			if(No == 2) NcHfpVal[1] = new ClsNcHfpVal(HFP_OF,"@OF",strData);

			else if(No == HFP_XA) NcHfpVal[2] = new ClsNcHfpVal(HFP_XA,"@XA",strData);
			else if(No == HFP_YA) NcHfpVal[3] = new ClsNcHfpVal(HFP_YA,"@YA",strData);
			else if(No == HFP_ZA) NcHfpVal[4] = new ClsNcHfpVal(HFP_ZA,"@ZA",strData);
			else if(No == HFP_UA) NcHfpVal[5] = new ClsNcHfpVal(HFP_UA,"@UA",strData);
			else if(No == HFP_VA) NcHfpVal[6] = new ClsNcHfpVal(HFP_VA,"@VA",strData);

			else if(No == HFP_XO) NcHfpVal[10] = new ClsNcHfpVal(HFP_XO,"@XO",strData);
			else if(No == HFP_YO) NcHfpVal[11] = new ClsNcHfpVal(HFP_YO,"@YO",strData);
			else if(No == HFP_ZO) NcHfpVal[12] = new ClsNcHfpVal(HFP_ZO,"@ZO",strData);

			else if(No == HFP_ZM) NcHfpVal[13] = new ClsNcHfpVal(HFP_ZO,"@ZM",strData);
			else if(No == HFP_ZC) NcHfpVal[14] = new ClsNcHfpVal(HFP_ZO,"@ZC",strData);

			else if(No == HFP_CA)
			{
				NcHfpVal[7] = new ClsNcHfpVal(HFP_CA,"@CA",strData);
			}
			else if(No == HFP_CB)
			{
				NcHfpVal[8] = new ClsNcHfpVal(HFP_CB,"@CB",strData);
			}
			else if(No == HFP_CC)
			{
				NcHfpVal[9] = new ClsNcHfpVal(HFP_CC,"@CC",strData);
			}
		}

		/// <summary>
		/// off 0, 1 and 2 select G40, G41 and G42; any other off indexes past the array and throws.
		/// </summary>
		public void Set(int No,int off)
		{
			string[] pOff = new string[3];
			pOff[0]= "G40";
			pOff[1]= "G41";
			pOff[2]= "G42";
			if(No == 2) NcHfpVal[1] = new ClsNcHfpVal(HFP_OF,"@OF",pOff[off]);
		}

		public void SetXYZ(int Dmg,int NcKeta,ClsXYZ pp,ClsXYZ np)
		{
			string str1,str2,str3;
			str1 = NcStr.NcDataToStr(Dmg,NcKeta,"X",AbsInc,pp.x,np.x);	
			str2 = NcStr.NcDataToStr(Dmg,NcKeta,"Y",AbsInc,pp.y,np.y);	
			str3 = NcStr.NcDataToStr(Dmg,NcKeta,"Z",AbsInc,pp.z,np.z);	

			// After G92 or G54–G57, the overload that takes only the new value is used, once.
			// Clearing SwStp here means that SetMovingZ and SetCuttingZ, which run after this in
			// hfpConvert, see it as 0.
			if(SwStp > 0)
			{
				str1 = NcStr.NcDataToStr(Dmg,NcKeta,"X",np.x);	
				str2 = NcStr.NcDataToStr(Dmg,NcKeta,"Y",np.y);	
				str3 = NcStr.NcDataToStr(Dmg,NcKeta,"Z",np.z);	

				SwStp = 0;
			}

			NcHfpVal[2] = new ClsNcHfpVal(HFP_XA,"@XA",str1);
			NcHfpVal[3] = new ClsNcHfpVal(HFP_YA,"@YA",str2);
			NcHfpVal[4] = new ClsNcHfpVal(HFP_ZA,"@ZA",str3);
		}

		public void SetMovingZ(int Dmg,int NcKeta,double pz)
		{
			string str3;
			str3 = NcStr.NcDataToStr(Dmg,NcKeta,"Z",AbsInc,pz,MovZ);	
			if(SwStp > 0)
			{
				str3 = NcStr.NcDataToStr(Dmg,NcKeta,"Z",MovZ);	
				SwStp = 0;
			}
			// HFP_ZA is 13, which is the @ZM slot, not the @ZA slot at index 4.
			NcHfpVal[HFP_ZA] = new ClsNcHfpVal(HFP_ZM,"@ZM",str3);
		}

		public void SetCuttingZ(int Dmg,int NcKeta,double pz)
		{
			string str3;
			str3 = NcStr.NcDataToStr(Dmg,NcKeta,"Z",AbsInc,pz,CutZ);	
			if(SwStp > 0)
			{
				str3 = NcStr.NcDataToStr(Dmg,NcKeta,"Z",CutZ);	
				SwStp = 0;
			}
			// Slot 14 is the @ZC slot.
			NcHfpVal[14] = new ClsNcHfpVal(HFP_ZM,"@ZC",str3);
		}
		public void SetOrgP(ClsXYZ pp)
		{
			OrgP.Set(pp);
		}

		/// <summary>
		/// Formats OrgP relative to pp under AbsInc; SetOrgXYZ, the variant hfpConvert calls,
		/// formats OrgP through NcDataOrgToStr with mode 0.
		/// </summary>
		public void SetOrgXYZ2(int Dmg,int NcKeta,ClsXYZ pp)
		{
			string str1,str2,str3;
			str1 = NcStr.NcDataToStr(Dmg,NcKeta,"X",AbsInc,pp.x,OrgP.x);	
			str2 = NcStr.NcDataToStr(Dmg,NcKeta,"Y",AbsInc,pp.y,OrgP.y);	
			str3 = NcStr.NcDataToStr(Dmg,NcKeta,"Z",AbsInc,pp.z,OrgP.z);	

			NcHfpVal[10] = new ClsNcHfpVal(HFP_XO,"@XO",str1);
			NcHfpVal[11] = new ClsNcHfpVal(HFP_YO,"@YO",str2);
			NcHfpVal[12] = new ClsNcHfpVal(HFP_ZO,"@ZO",str3);
		}
		public void SetOrgXYZ(int Dmg,int NcKeta,ClsXYZ Org)
		{
			string str1,str2,str3;
			str1 = NcStr.NcDataOrgToStr(Dmg,NcKeta,"X",0,OrgP.x);	
			str2 = NcStr.NcDataOrgToStr(Dmg,NcKeta,"Y",0,OrgP.y);	
			str3 = NcStr.NcDataOrgToStr(Dmg,NcKeta,"Z",0,OrgP.z);	

			NcHfpVal[10] = new ClsNcHfpVal(HFP_XO,"@XO",str1);
			NcHfpVal[11] = new ClsNcHfpVal(HFP_YO,"@YO",str2);
			NcHfpVal[12] = new ClsNcHfpVal(HFP_ZO,"@ZO",str3);
		}
		/// <summary>
		/// U and V are the X/Y offsets of pb from pa, formatted against up under UvAbsInc, always
		/// with ClsNcMake.DmgOff; pa (10,5) and pb (12,4) give vx 2 and vy -1.
		/// </summary>
		public void SetUV(int NcKeta,ClsXYZ pa,ClsXYZ pb)
		{
			double vx = (pb.x - pa.x);
			string str1 = NcStr.NcDataToStr(ClsNcMake.DmgOff,NcKeta,"U",UvAbsInc,up.x,vx);
			// An empty result becomes "U0", so the placeholder never expands to nothing.
			if(str1.Length == 0) str1 = "U0";
			NcHfpVal[5] = new ClsNcHfpVal(HFP_UA,"@UA",str1);

			double vy = (pb.y - pa.y);
			string str2 = NcStr.NcDataToStr(ClsNcMake.DmgOff,NcKeta,"V",UvAbsInc,up.y,vy);	
			if(str2.Length == 0) str2 = "V0";

			NcHfpVal[6] = new ClsNcHfpVal(HFP_VA,"@VA",str2);
		}

		public int ChkInStr(string strData,string strSrc)
		{
			int ff = strData.Length;
			int cc = strSrc.Length;
			int kk = -1;
			for(int ii=0;ii<ff-cc+1;ii++)
			{
				if(strData[ii] == strSrc[0])
				{
					for(int jj=0;jj<cc;jj++)
					{
						if(strData[ii+jj] == strSrc[jj])
						{
							kk = ii;
						}
						else
						{
							kk = -1;
							break;
						}
					}
				}
				// kk survives the inner loop only when every character matched, so the search
				// stops at the first full match.
				if(kk > -1)
				{
					break;
				}
			}
			return kk;
		}

		/// <summary>
		/// Replaces each placeholder found in the line with its slot value and counts the uses,
		/// which HfpDataOut and hfpConvert read later.
		/// </summary>
		public string hfpReplace(int Dmg,string strData)
		{
			string strWork = strData;
			
			int cnt = NcHfpVal.Count;
			for(int ii=0;ii<cnt;ii++)
			{
				ClsNcHfpVal hv = new ClsNcHfpVal();
				hv = (ClsNcHfpVal)NcHfpVal[ii];
				int jj = ChkInStr(strWork,hv.NcCode);
				if(jj != -1)
				{
					string val = hv.NcVal;
					// @OF keeps its stored text when OffCod is 0; 1 and 2 give RL/RR when Dmg is
					// DmgOn, and G41/G42 otherwise.
					if(hv.NcCode == "@OF")
					{
						if(Dmg == ClsNcMake.DmgOn)
						{
							if(OffCod == 1) val = "RL";
							if(OffCod == 2) val = "RR";
						}
						else
						{
							if(OffCod == 1) val = "G41";
							if(OffCod == 2) val = "G42";
						}
					}
					// Replace substitutes every occurrence, but the counters below advance only
					// once per placeholder per line.
					strWork = strWork.Replace(hv.NcCode,val);

					if(hv.NcCode == "@CA") CntCa++;
					if(hv.NcCode == "@CB") CntCb++;
					if(hv.NcCode == "@CC") CntCc++;
					if(hv.NcCode == "@XA") ChkXYZ++;
					if(hv.NcCode == "@YA") ChkXYZ++;
					if(hv.NcCode == "@ZA") ChkXYZ++;
					if(hv.NcCode == "@XO") ChkOrg++;
					if(hv.NcCode == "@YO") ChkOrg++;
					if(hv.NcCode == "@ZO") ChkOrg++;
					if(hv.NcCode == "@UA") ChkUV++;
					if(hv.NcCode == "@VA") ChkUV++;
				}
			}
			return strWork;
		}

		/// <summary>
		/// Refreshes every slot from pp, np, vp and the condition counters, then expands the line.
		/// </summary>
		public string hfpConvert(int Dmg,int NcKeta,string strData,ClsXYZ np,ClsXYZ vp)
		{
			SetXYZ(Dmg,NcKeta,pp,np);
			SetUV(NcKeta,np,vp);
			SetMovingZ(Dmg,NcKeta,pp.z);
			SetCuttingZ(Dmg,NcKeta,pp.z);
			SetOrgXYZ(Dmg,NcKeta,pp);

			int cc = 0;

			// Example: a header plus 3 lines gives Count 4 and cc 3. CntCa 0, 1 and 2 pick
			// strCa[1], [2] and [3]; at 3 or above the count is clamped to 2, so the last line
			// repeats.
			cc = strCa.Count - 1;
			if(cc > 0)
			{
				if(CntCa >= cc) CntCa = cc -1;
				if(CntCa+1 >= 0)
				{
					Set(HFP_CA,(string)strCa[CntCa+1]);
				}
			}

			cc = strCb.Count - 1;
			if(cc > 0)
			{
				if(CntCb >= cc) CntCb = cc -1;
				if(CntCb+1 >= 0) Set(HFP_CB,(string)strCb[CntCb+1]);
			}

			cc = strCc.Count - 1;
			if(cc > 0)
			{
				if(CntCc >= cc) CntCc = cc -1;
				if(CntCc+1 >= 0) Set(HFP_CC,(string)strCc[CntCc+1]);
			}

			string strWork = hfpReplace(Dmg,strData);

			return strWork;
		}

		/// <summary>
		/// Returns -1 if the file is missing and 0 if it is empty, otherwise the line count. Each
		/// line after a condition header goes to that header's list, including other tagged lines,
		/// until another condition header appears. The lists are cleared before loading.
		/// </summary>
		public int InitCondition()
		{
			ArrayList strAry = new ArrayList();
			strCa.Clear();
			strCb.Clear();
			strCc.Clear();
			if(!System.IO.File.Exists(strHfp))
			{
				MessageBox.Show("File Not Foud " + strHfp);
				return -1;
			}

			strAry = ClsSystem.GetStringData(strHfp);
			int cnt = strAry.Count;
			if(cnt == 0) return cnt;
			// Kosuu remembers the latest condition header. Lines before the first header are not
			// stored, and each header line is stored as its list's element 0.
			int Kosuu = 0;
			int i = 0;
			do
			{
				string str = (string)strAry[i];
				int Mod = ChkHfpData(str);
				if(Mod == HFP_CA) Kosuu = HFP_CA;
				if(Mod == HFP_CB) Kosuu = HFP_CB;
				if(Mod == HFP_CC) Kosuu = HFP_CC;
				if(Kosuu == HFP_CA)
				{
					strCa.Add(str);
				}
				if(Kosuu == HFP_CB)
				{
					strCb.Add(str);
				}
				if(Kosuu == HFP_CC)
				{
					strCc.Add(str);
				}
				i++;
			}while(i<cnt);

			return cnt;
		}
		/// <summary>
		/// Writes every loaded condition line through ClsSystem.Out, prefixed "Ca=", "Cb=" or
		/// "Cc=".
		/// </summary>
		public void ChkCondition()
		{
			int cc = strCa.Count;
			for(int ii=0;ii<cc;ii++)
			{
				ClsSystem.Out("Ca=" + strCa[ii]);
			}
			cc = strCb.Count;
			for(int ii=0;ii<cc;ii++)
			{
				ClsSystem.Out("Cb=" + strCb[ii]);
			}
			cc = strCc.Count;
			for(int ii=0;ii<cc;ii++)
			{
				ClsSystem.Out("Cc=" + strCc[ii]);
			}
		}

		/// <summary>
		/// Classifies an NC line by its prefix. The tests run in sequence, so the last match wins:
		/// "NCP2" matches NCP and then NCP2, giving 501. ST codes add the StNo argument and ED
		/// codes the EdNo argument (not the fields of the same names), so "ST20" with StNo 1 gives
		/// 21. Unmatched lines give -1.
		/// </summary>
		public int ChkNcHfpData(int StNo,int EdNo,string strDat)
		{
			int Mod = -1;
			if( strDat.StartsWith("G00") ) Mod = 0;
			if( strDat.StartsWith("G01") ) Mod = 1;
			if( strDat.StartsWith("G02") ) Mod = 2;
			if( strDat.StartsWith("G03") ) Mod = 3;

			if( strDat.StartsWith("ST10") ) Mod = 10 + StNo;
			if( strDat.StartsWith("ST11") ) Mod = 11 + StNo;
			if( strDat.StartsWith("ST20") ) Mod = 20 + StNo;
			if( strDat.StartsWith("ST21") ) Mod = 21 + StNo;
			if( strDat.StartsWith("ST30") ) Mod = 30 + StNo;
			if( strDat.StartsWith("ST31") ) Mod = 31 + StNo;
			if( strDat.StartsWith("ST40") ) Mod = 40 + StNo;
			if( strDat.StartsWith("ST41") ) Mod = 41 + StNo;
			if( strDat.StartsWith("ST50") ) Mod = 50 + StNo;
			if( strDat.StartsWith("ST51") ) Mod = 51 + StNo;
			if( strDat.StartsWith("ST60") ) Mod = 60 + StNo;
			if( strDat.StartsWith("ST61") ) Mod = 61 + StNo;
			if( strDat.StartsWith("ST70") ) Mod = 70 + StNo;
			if( strDat.StartsWith("ST71") ) Mod = 71 + StNo;
			if( strDat.StartsWith("ST90") ) Mod = 90 + StNo;
			if( strDat.StartsWith("ST91") ) Mod = 91 + StNo;
			if( strDat.StartsWith("ED10") ) Mod = 110 + EdNo;
			if( strDat.StartsWith("ED11") ) Mod = 111 + EdNo;
			if( strDat.StartsWith("ED20") ) Mod = 120 + EdNo;
			if( strDat.StartsWith("ED21") ) Mod = 121 + EdNo;
			if( strDat.StartsWith("ED30") ) Mod = 130 + EdNo;
			if( strDat.StartsWith("ED31") ) Mod = 131 + EdNo;
			if( strDat.StartsWith("ED40") ) Mod = 140 + EdNo;
			if( strDat.StartsWith("ED41") ) Mod = 141 + EdNo;
			if( strDat.StartsWith("ED70") ) Mod = 170 + EdNo;
			if( strDat.StartsWith("ED71") ) Mod = 171 + EdNo;
			if( strDat.StartsWith("ED90") ) Mod = 190 + EdNo;
			if( strDat.StartsWith("ED91") ) Mod = 191 + EdNo;

			if( strDat.StartsWith("NCP" ) ) Mod = 500;
			if( strDat.StartsWith("NCP2" ) ) Mod = 501;
			if( strDat.StartsWith("NCTP") ) Mod = 510;

			if( strDat.StartsWith("MS10") ) Mod = 610;
			if( strDat.StartsWith("MS11") ) Mod = 611;
			if( strDat.StartsWith("MS20") ) Mod = 620;
			if( strDat.StartsWith("MS21") ) Mod = 621;
			if( strDat.StartsWith("ME10") ) Mod = 710;
			if( strDat.StartsWith("ME11") ) Mod = 711;
			if( strDat.StartsWith("ME20") ) Mod = 720;
			if( strDat.StartsWith("ME21") ) Mod = 721;

			if( strDat.StartsWith("NOP" ) ) Mod = 999;

			return Mod;
		}

		/// <summary>
		/// Classifies template tag lines. Each recognised tag gives a positive code and any other
		/// line -1, which HfpDataOut uses to end a section at the next tag.
		/// </summary>
		public int ChkHfpData(string strDat)
		{
			int Mod = -1;

			if( strDat.StartsWith("<<ST10") ) Mod = 10;
			if( strDat.StartsWith("<<ST11") ) Mod = 11;
			if( strDat.StartsWith("<<ST20") ) Mod = 20;
			if( strDat.StartsWith("<<ST21") ) Mod = 21;
			if( strDat.StartsWith("<<ST30") ) Mod = 30;
			if( strDat.StartsWith("<<ST31") ) Mod = 31;
			if( strDat.StartsWith("<<ST40") ) Mod = 40;
			if( strDat.StartsWith("<<ST41") ) Mod = 41;
			if( strDat.StartsWith("<<ST50") ) Mod = 50;
			if( strDat.StartsWith("<<ST51") ) Mod = 51;
			if( strDat.StartsWith("<<ST60") ) Mod = 60;
			if( strDat.StartsWith("<<ST61") ) Mod = 61;
			if( strDat.StartsWith("<<ST70") ) Mod = 70;
			if( strDat.StartsWith("<<ST71") ) Mod = 71;
			if( strDat.StartsWith("<<ST90") ) Mod = 90;
			if( strDat.StartsWith("<<ST91") ) Mod = 91;
			if( strDat.StartsWith("<<ED10") ) Mod = 110;
			if( strDat.StartsWith("<<ED11") ) Mod = 111;
			if( strDat.StartsWith("<<ED20") ) Mod = 120;
			if( strDat.StartsWith("<<ED21") ) Mod = 121;
			if( strDat.StartsWith("<<ED30") ) Mod = 130;
			if( strDat.StartsWith("<<ED31") ) Mod = 131;
			if( strDat.StartsWith("<<ED40") ) Mod = 140;
			if( strDat.StartsWith("<<ED41") ) Mod = 141;
			if( strDat.StartsWith("<<ED70") ) Mod = 170;
			if( strDat.StartsWith("<<ED71") ) Mod = 171;
			if( strDat.StartsWith("<<ED90") ) Mod = 190;
			if( strDat.StartsWith("<<ED91") ) Mod = 191;
			if( strDat.StartsWith("<<SB10") ) Mod = 310;
			if( strDat.StartsWith("<<SB11") ) Mod = 311;
			if( strDat.StartsWith("<<SB12") ) Mod = 312;
			if( strDat.StartsWith("<<SB13") ) Mod = 313;
			if( strDat.StartsWith("<<SB14") ) Mod = 314;
			if( strDat.StartsWith("<<SB15") ) Mod = 315;
			if( strDat.StartsWith("<<NCP" ) ) Mod = 500;
			if( strDat.StartsWith("<<MS10") ) Mod = 610;
			if( strDat.StartsWith("<<MS11") ) Mod = 611;
			if( strDat.StartsWith("<<MS20") ) Mod = 620;
			if( strDat.StartsWith("<<MS21") ) Mod = 621;
			if( strDat.StartsWith("<<ME10") ) Mod = 710;
			if( strDat.StartsWith("<<ME11") ) Mod = 711;
			if( strDat.StartsWith("<<ME20") ) Mod = 720;
			if( strDat.StartsWith("<<ME21") ) Mod = 721;
			if( strDat.StartsWith("<<NOP" ) ) Mod = 999;
			if( strDat.StartsWith("<<CA>>") ) Mod = HFP_CA;
			if( strDat.StartsWith("<<CB>>") ) Mod = HFP_CB;
			if( strDat.StartsWith("<<CC>>") ) Mod = HFP_CC;

			return Mod;
		}

		/// <summary>
		/// Maps a section code back to its tag text without the "&lt;&lt;"; a code with no case
		/// gives "".
		/// </summary>
		public string GetHfpData(int no)
		{
			string buf;
			switch(no)
			{
				case 10:
					buf = "ST10";
					break;
				case 11:
					buf = "ST11";
					break;
				case 20:
					buf = "ST20";
					break;
				case 21:
					buf = "ST21";
					break;
				case 30:
					buf = "ST30";
					break;
				case 31:
					buf = "ST31";
					break;
				case 40:
					buf = "ST40";
					break;
				case 41:
					buf = "ST41";
					break;
				case 50:
					buf = "ST50";
					break;
				case 51:
					buf = "ST51";
					break;
				case 60:
					buf = "ST60";
					break;
				case 61:
					buf = "ST61";
					break;
				case 70:
					buf = "ST70";
					break;
				case 71:
					buf = "ST71";
					break;
				case 80:
					buf = "ST80";
					break;
				case 81:
					buf = "ST81";
					break;
				case 90:
					buf = "ST90";
					break;
				case 91:
					buf = "ST91";
					break;
				case 110:
					buf = "ED10";
					break;
				case 111:
					buf = "ED11";
					break;
				case 120:
					buf = "ED20";
					break;
				case 121:
					buf = "ED21";
					break;
				case 130:
					buf = "ED30";
					break;
				case 131:
					buf = "ED31";
					break;
				case 140:
					buf = "ED40";
					break;
				case 141:
					buf = "ED41";
					break;
				case 150:
					buf = "ED50";
					break;
				case 151:
					buf = "ED51";
					break;
				case 160:
					buf = "ED60";
					break;
				case 161:
					buf = "ED61";
					break;
				case 170:
					buf = "ED70";
					break;
				case 171:
					buf = "ED71";
					break;
				case 180:
					buf = "ED80";
					break;
				case 181:
					buf = "ED81";
					break;
				case 190:
					buf = "ED90";
					break;
				case 191:
					buf = "ED91";
					break;
				case 310:
					buf = "SB10";
					break;
				case 311:
					buf = "SB11";
					break;
				case 312:
					buf = "SB12";
					break;
				case 313:
					buf = "SB13";
					break;
				case 314:
					buf = "SB14";
					break;
				case 315:
					buf = "SB15";
					break;
				case 500:
					buf = "NCP" ;
					break;
				case 501:
					buf = "NCP2" ;
					break;
				case 510:
					buf = "NCTP";
					break;
				default:
					buf = "";
					break;
			}
			return buf;
		}
		/// <summary>
		/// Returns the expanded lines of the template section whose tag code equals cf, advancing
		/// pp and up as the lines move the tool.
		/// </summary>
		public ArrayList HfpDataOut(int Dmg,int NcKeta,ClsNcData NcDat,int cf,ClsXYZ np,ClsXYZ vp)
		{
			ArrayList strHfps = new ArrayList();
			strHfps = ClsSystem.GetStringData(strHfp);

			ArrayList strAry = new ArrayList();

			if(strHfps != null)
			{
				ChkXYZ = 0;
				ChkUV = 0;

				int flag = 0;
				int cnt = strHfps.Count;
				for(int ii=0;ii<cnt;ii++)
				{
					string str = (string)strHfps[ii];
					int Mod = ChkHfpData(str);
					if(flag == 0)
					{
						// The header is consumed and the next line is read at once; a header
						// followed directly by another tag gives an empty section.
						if(cf == Mod)
						{
							flag = 1;
							ii++;
							str = (string)strHfps[ii];
							Mod = ChkHfpData(str);
						}
					}
					// Any tag line ends the current section; a later header equal to cf starts
					// another, so repeated sections are all emitted.
					if(Mod > 0) flag = 0;
					if(flag == 1)
					{
						string strDat = str.ToUpper();
						// Mode checks run before expansion, so G90/G91 or G92/G54–G57 on a line
						// already affects that line's own formatting.
						ChkG9091(strDat);
						ChkG9254555657(strDat);
						strDat = hfpConvert(Dmg,NcKeta,strDat,np,vp);

						// Drops lines that expand to exactly "G00", for instance when every
						// placeholder after it expands to empty text.
						int chk = ChkG00(strDat);
						if(chk == 0) strAry.Add(strDat);

						// pp is read back from the expanded text, so the next line's incremental
						// values are measured from here.
						ChkGXYZ(strDat);
					}
				}
				// If any @XA/@YA/@ZA was used, the position is forced to np, replacing what
				// ChkGXYZ tracked; up is set to vp likewise after @UA/@VA.
				if(ChkXYZ > 0) pp.Set(np);
				if(ChkUV > 0) up.Set(vp);
			}
			return strAry;
		}

		/// <summary>
		/// Returns 1 only for a string of exactly three characters that starts with "G00".
		/// </summary>
		private int ChkG00(string buf)
		{
			int ret = 0;
			int ll = buf.Length;
			if(ll == 3)
			{
				if(buf.StartsWith("G00")) ret = 1;
			}
			return ret;
		}
		public string dFormat(double xx)
		{
			// At least one integer digit and one to three decimals: 3 gives "3.0", 2.5 gives "2.5"
			// and 1.23456 gives "1.235".
			return xx.ToString("#0.0##");
		}

		public void SetNcHfp(ClsNcData NcData,ClsNcEnv NcEnv)
		{
			HfpStEdInit();
			
			string strNcFlnm = ClsSystem.GetFlnmExtOff(NcData.NcDef.strNcFlnm,".NC");
			string strHfpFlnm = ClsSystem.GetHfpFlnm(NcData.NcDef.strHfpFlnm,NcEnv);
			Init(strHfpFlnm,strNcFlnm);
			Set(1,strNcFlnm);
			Set(2,NcData.NcDef.Offset);
		}
		private void ChkGXYZ(string str)
		{
			// Tracks the position from the X/Y/Z words of an expanded line, searching the text
			// left after ClsValue.RemoveKakko.
			string strWork = ClsValue.RemoveKakko(str);

			double g;
			int kk = ClsValue.ChkStrInChar(strWork,'X');
			if(kk != -1)
			{
				// G04 is the dwell code, whose X word is a time rather than a position, so X is
				// ignored on such lines.
				int jj = ClsValue.ChkInStr(str,"G04");
				if(jj == -1)
				{
					g = ClsValue.GetVal2(strWork,kk+1);
					// After G91 (AbsInc 1) the value is added to the coordinate; otherwise it
					// replaces it.
					if(AbsInc == 1)
						pp.x = pp.x + g;
					else
						pp.x = g;
				}
			}

			kk = ClsValue.ChkStrInChar(strWork,'Y');
			if(kk != -1)
			{
				g = ClsValue.GetVal2(strWork,kk+1);
				if(AbsInc == 1)
					pp.y = pp.y + g;
				else
					pp.y = g;
			}

			kk = ClsValue.ChkStrInChar(strWork,'Z');
			if(kk != -1)
			{
				g = ClsValue.GetVal2(strWork,kk+1);
				if(AbsInc == 1)
					pp.z = pp.z + g;
				else
					pp.z = g;
			}
		}

		/// <summary>
		/// When both codes appear, G91 is tested last and wins; a line with neither leaves AbsInc
		/// unchanged.
		/// </summary>
		private void ChkG9091(string str)
		{
			string strWork = ClsValue.RemoveKakko(str);

			int ss = ClsValue.ChkInStr(strWork,"G90");
			if(ss != -1) AbsInc = 0;
			ss = ClsValue.ChkInStr(strWork,"G91");
			if(ss != -1) AbsInc = 1;
		}

		/// <summary>
		/// Any of G92 or G54–G57 sets SwStp, which stays set until a formatting call consumes it.
		/// </summary>
		private void ChkG9254555657(string str)
		{
			string strWork = ClsValue.RemoveKakko(str);

			int ss = ClsValue.ChkInStr(strWork,"G92");
			if(ss != -1) SwStp = 1;
			ss = ClsValue.ChkInStr(strWork,"G54");
			if(ss != -1) SwStp = 1;
			ss = ClsValue.ChkInStr(strWork,"G55");
			if(ss != -1) SwStp = 1;
			ss = ClsValue.ChkInStr(strWork,"G56");
			if(ss != -1) SwStp = 1;
			ss = ClsValue.ChkInStr(strWork,"G57");
			if(ss != -1) SwStp = 1;
		}
	}
}
