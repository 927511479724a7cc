using System;
using System.Collections;

using TalvaTia.SYS;
using TalvaTia.NC;


namespace TalvaTia.NCANA {
	/// <summary>
	/// Summary description for ClsNcAnaEnv.
	/// </summary>
	public class ClsNcAnaEnv {
		/// <summary>
		/// Nc file name
		/// </summary>
		public string	strNcFlnm="";
		/// <summary>
		/// Header&Footer file name
		/// </summary>
		public string	strHfpFlnm="";
		/// <summary>
		/// Matches the literal "NcAna.INI" in Save and Load, so change both together.
		/// </summary>
		public const string strNcAnaIni="NcAna.INI";
		public string strNcDir;
		public string strHfpDir;
		public byte AbsInc = 0;
		public const byte Absolute = 0;
		public const byte Incremental = 1;

		ClsNcStr NcStr = new ClsNcStr();

		public ClsNcAnaEnv(){
			Init();
		}

		/// <summary>
		/// Initialize
		/// </summary>
		public void Init(){
			AbsInc = 0;
			strNcDir = "";
			strHfpDir = "";
			strNcFlnm = "Test.NC";	// test data
			strHfpFlnm = "ANA01.PAA";	// test data
		}
		/// <summary>
		/// Save ini file
		/// </summary>
		/// <param name="strDir">Ini file directory</param>
		public void Save(string strDir){
			string strPath="";
			// An empty directory leaves the path empty, and then ClsSystem decides how that is
			// handled.
			if(strDir.Length > 0){
				strPath = strDir + @"\NcAna.INI";
				if(strDir.EndsWith("\\")) strPath = strDir + strNcAnaIni;
			}			
			ArrayList strList = this.toString();
			ClsSystem.PutStringData(strPath,strList);
		}
		/// <summary>
		/// Load ini file
		/// </summary>
		/// <param name="strDir">Ini file directory</param>
		public void Load(string strDir){
			string strPath="";
			if(strDir.Length > 0){
				strPath = strDir + @"\NcAna.INI";
				if(strDir.EndsWith("\\")) strPath = strDir + strNcAnaIni;
			}
			ArrayList strList = ClsSystem.GetStringData(strPath);
			// If nothing is read, the values set earlier stay as they are.
			if(strList != null){
				int no=0;
				foreach(string str in strList){
					// The line order is fixed: AbsInc, NC dir, HFP dir, NC file, HFP file. This
					// must stay in step with toString.
					if(no==0) AbsInc = ClsValue.StrToByte(str);
					if(no==1) strNcDir = str;
					if(no==2) strHfpDir = str;
					if(no==3) strNcFlnm = str;
					if(no==4) strHfpFlnm = str;
					no++;
				}
			}
		}
		/// <summary>
		/// Return string list
		/// </summary>
		/// <returns>Setting string list</returns>
		public ArrayList toString(){
			// This order is the file format that Load reads back, one value per line.
			ArrayList strList = new ArrayList();
			string str = AbsInc.ToString();
			strList.Add(str);
			strList.Add(strNcDir);
			strList.Add(strHfpDir);
			strList.Add(strNcFlnm);
			strList.Add(strHfpFlnm);
			return strList;
		}
		/// <summary>
		/// Search and retrun Header data
		/// </summary>
		/// <param name="Zs">Zs</param>
		/// <param name="Zm">Zm</param>
		/// <returns>Header data list</returns>
		public ClsArrayList GetHfpST(double Zs, double Zm){
			ClsArrayList UcArray = new ClsArrayList();
			// Z start point
			string strZs = NcStr.ncDataToStrX(3,"Z",0, 0.0,Zs, 1,1);
			// ST10 takes the Zs value and ST11 the Zm value. The blocks are added in that order.
			ClsArrayList ZsArray = GetHfpData("<<ST10>>",strZs);
			UcArray.AddList(ZsArray);
			// Z middle point
			string strZm = NcStr.ncDataToStrX(3,"Z",0, 0.0,Zm, 1,1);
			ClsArrayList ZmArray = GetHfpData("<<ST11>>",strZm);
			UcArray.AddList(ZmArray);

			return UcArray;
		}
		/// <summary>
		/// Search and return Bottom data
		/// </summary>
		/// <param name="Zs">Zs</param>
		/// <param name="Zm">Zm</param>
		/// <returns>Bottom data list</returns>
		public ClsArrayList GetHfpED(double Zs, double Zm){
			ClsArrayList UcArray = new ClsArrayList();
			// Z start point
			string strZs = NcStr.ncDataToStrX(3,"Z", 0, 0.0,Zs, 1,1);
			// The footer follows the same layout with the ED10 and ED11 sections.
			ClsArrayList ZsArray = GetHfpData("<<ED10>>",strZs);
			UcArray.AddList(ZsArray);
			// Z middle point
			string strZm = NcStr.ncDataToStrX(3,"Z",0, 0.0,Zm, 1,1);
			ClsArrayList ZmArray = GetHfpData("<<ED11>>",strZm);
			UcArray.AddList(ZmArray);

			return UcArray;
		}
		/// <summary>
		/// Search and return header&bottom data
		/// </summary>
		/// <param name="str">Header&Bottom search key</param>
		/// <param name="strZ">Z position</param>
		/// <returns>Header&Bottom data list</returns>
		public ClsArrayList GetHfpData(string str, string strZ){
			string strPath="";
			if(strHfpDir.Length > 0){
				strPath = strHfpDir + @"\" + strHfpFlnm;
				if(strHfpDir.EndsWith("\\")) strPath = strHfpDir + strHfpFlnm;
			}
		
			// The template file is read again on every call. A missing file gives an empty list.
			ArrayList strList = ClsSystem.GetStringData(strPath);
			ClsArrayList DataList = new ClsArrayList();
			if(strList == null) return DataList;
			int ff=0;
			foreach(string DatStr in strList){
				// Any "<<" line closes the current section. The section starts again only if that
				// same line starts with the key.
				if(DatStr.StartsWith("<<"))	ff = 0;
				if(DatStr.StartsWith(str))	ff = 1;
				if(ff == 1){
					// The marker line itself is skipped. Only the lines in the body are copied.
					if(! DatStr.StartsWith("<<")){
						// The line is made upper case before the replace, so the template may
						// write @za in either case.
						string strD = DatStr.ToUpper();
						strD = strD.Replace("@ZA",strZ);
						DataList.Add(strD);
					}
				}
			}
			return DataList;
		}

	} // End of class ClsNcAnaEnv
}
