using System.Collections;

using TalvaTia.FigList;
using TalvaTia.SET;
using TalvaTia.NC;
using TalvaTia.Data;
using TalvaTia.SYS;
using TalvaTia.Fig;



namespace TalvaTia.NCANA {
	/// <summary>
	/// ClsNcAnaOut の概要の説明です。
	/// </summary>
	public class ClsNcAnaOut {

		public ClsFigList AnaList = new ClsFigList();		// Source list
		public ClsDataList ColList = new ClsDataList();		// Color data list
		public ClsDataList RrList = new ClsDataList();		// Arc Radius data list
		public ClsDataList LayList = new ClsDataList();		// Layer data list

		ClsNcStr NcStr = new ClsNcStr();

		public ClsNcAnaOut() {
			Init();
		}
		public void Init() {
			AnaList.Clear();
			ColList.Clear();
			RrList.Clear();
			LayList.Clear();
		}
		/// <summary>
		/// Keeps only arcs whose start and end points are the same, meaning full circles. Other
		/// figures are ignored.
		/// </summary>
		public void Set(ClsFigList DList) {
			foreach(object Obj in DList) {
				if(Obj.GetType().ToString() == ClsFigType.strClsArc) {
					ClsArc ca = (ClsArc)Obj;
					if(ca.Sp.IsSame(ca.Ep))
						AnaList.Add(ca);
				}
			}
		}
		/// <summary>
		/// Builds the distinct layers, colours and radii, sorted. GetPosList groups its output in
		/// this order.
		/// </summary>
		public void DataCheck() {
			// Set Color data
			foreach(ClsArc Obj in AnaList)		{
				ClsData c = new ClsData();
				c.Data = Obj.Em.FigColor.ToString();
				ColList.AddChk(c);
				ClsData Rr = new ClsData();
				Rr.Data = Obj.rr.ToString();
				RrList.AddChk(Rr);
				ClsData ly = new ClsData();
				ly.Data = Obj.Em.Layer.ToString();
				LayList.AddChk(ly);
			}
			ColList.SortDataInt();
			RrList.SortDataDouble();
			LayList.SortDataInt();
		}
		public ArrayList GetPosList(bool cfDR, int Sw) {
			ClsFigList FigList = new ClsFigList();
			FigList.AddList(AnaList);
			ClsNcAnaSub anaSub = new ClsNcAnaSub();
			anaSub.Set();

			ArrayList lstr = new ArrayList();
			int sn=0;
			foreach(ClsData lay in LayList)		{
				foreach(ClsData col in ColList)		{
					foreach(ClsData rr in RrList)		{
						int f =0;
						// Layer and colour are parsed back from strings. Radius is matched by the
						// same string form that DataCheck stored.
						foreach(ClsArc Q in FigList)		{
							int L = ClsValue.StrToInt(lay.Data);
							if(Q.Em.Layer == L)		{
								int C = ClsValue.StrToInt(col.Data);
								if(Q.Em.FigColor == C) {// Color data 
									double R = ClsValue.StrToDouble(rr.Data);
									if(Q.rr.ToString() == rr.Data)	{					// Radius data 
										string str="";
										// The comment line is written once for each
										// layer/colour/radius group, before its first position.
										if(f==0)	{				// Output comment
											f++;
											if(cfDR) {
												str = DataOutD(L ,C, R);
											} else {
												str = DataOut(L ,C, R);
											}
											lstr.Add(str);
										}
										str = NcOut(Sw,Q.Cp);
										lstr.Add(str);
										if(Sw > 0) {
											// Each group that outputs positions uses the next
											// sub-call. Past the 20 of the default list the
											// numbers go on from M98P1021L1.
											str = sn < anaSub.strSubList.Count ? (string)anaSub.strSubList[sn] : "M98P" + (1001 + sn).ToString("0000") + "L1";
											lstr.Add(str);
										}
									}
								}
							}
						}
						if(f>0) {
							sn++;
						}
					}
				}
			}
			return lstr;
		}
		public ArrayList GetPosList() {
			ArrayList lstr = this.GetPosList(false,0);
			return lstr;
		}
		private string DataOut(int lay, int col, double rr) {
			string str="";
			str = "( Lay"+lay.ToString("00")+", Col"+col.ToString("00")+", R"+rr.ToString("0.000")+")";
			return str;
		}
		private string DataOutD(int lay, int col, double rr) {
			// Gives the diameter in place of the radius. For example, R 2.5 prints as D5.000.
			double rr2 = rr * 2;
			string str="";
			str = "( Lay"+lay.ToString("00")+", Col"+col.ToString("00")+", D"+rr2.ToString("0.000")+")";
			return str;
		}
		private string NcOut(int Sw, ClsXYZ pp) {
			string str="";
			// G00 is prefixed only when sub calls are output, that is, when Sw is above 0.
			if(Sw > 0)	str += "G00";
			str += NcStr.ncDataToStrX(3,"X",0, 0.0,pp.x, 1,1);
			str += NcStr.ncDataToStrX(3,"Y",0, 0.0,pp.y, 1,1);
			return str;
		}

	} // End of class ClsNcAnaOut
}
