using System;

namespace TalvaTia.IGES
{
	/// <summary>
	/// Holds one entity's directory-entry fields. The static strings are full namespace-qualified
	/// class names, so moving or renaming one of those classes means changing its string too.
	/// </summary>
	public class ClsIGESType
	{
		// IGES Type
		public static String strIgesData = "TalvaTia.IGES.ClsIgesData";
		public static String strIgesDataList = "TalvaTia.IGES.ClsIgesDataList";
		public static String strIgesDataLists = "TalvaTia.IGES.ClsIgesDataLists";
		public static String strIgesData100 = "TalvaTia.IGES.Data.Cls100";
		public static String strIgesData102 = "TalvaTia.IGES.Data.Cls102";
		public static String strIgesData106 = "TalvaTia.IGES.Data.Cls106";
		public static String strIgesData110 = "TalvaTia.IGES.Data.Cls110";
		public static String strIgesData124 = "TalvaTia.IGES.Data.Cls124";
		public static String strIgesData126 = "TalvaTia.IGES.Data.Cls126";
		public static String strIgesData128 = "TalvaTia.IGES.Data.Cls128";
		public static String strIgesData314 = "TalvaTia.IGES.Data.Cls314";
		public static String strIgesData402 = "TalvaTia.IGES.Data.Cls402";
		public static String strIgesData406 = "TalvaTia.IGES.Data.Cls406";

		public ClsIGESType()
		{
			Init();
		}

		/// <summary>
		/// Resets every field so a reused instance keeps nothing from the previous entity. The
		/// constructor calls it, so Name starts empty rather than null.
		/// </summary>
		public void Init()
		{
			// Directory
			type = 0;
			Pdp = 0;
			Lfont = 0;
			Level = 0;
			ViewP = 0;
			MatrixP = 0;
			Bstate = 0;
			Subord = 0;
			Euse = 0;
			Hierarchy = 0;
			SeqNo = 0;
			Lweight = 0;
			Col = 0;
			Pdc = 0;
			DseqNo = 0;
			Name = "";
		}

		public int type;    // Data Type
		public int Pdp; // structure DP
		public int Lfont;   //line type
		public int Level;   //Level
		public int ViewP;   //View Pointer
		public int MatrixP; // Matrix Pointer
		public int Bstate;  //black or blank state
		public int Subord;  //subordinate entry switch
		public int Euse;    //entity use flag
		public int Hierarchy;   // hierarchy
		public int SeqNo;   //Sequence Number
		public int Lweight; // line weight
		public int Col; // color
		public int Pdc; // Parameter Data Pointer
		public int DseqNo;  //Direcotory Sequence Number
		public string Name; // text
	}
}
