/*
 * Builds the closed outline of an I-shaped steel section; Set reads no fillet radius for it. Set
 * fills the fields from a comma-separated record. GetFigList places twenty points from an origin
 * point and rounds all eight corners, the four flange tips and four web fillets, with the fixed
 * radius wdt. It collects the lines and arcs in arrays before adding them to a ClsFigList in
 * outline order.
 */
using System;

namespace TalvaTia.SolidWorks {
	public class ClsSteelI {
		public double Va = 0.0F;        // H
		public double Vb = 0.0F;        // Vb
		public double T1 = 0.0F;        // t1
		public double T2 = 0.0F;        // t2
		public double Ll = 0.0F;        // 長さ
		public void Init() {
			Va = 0;
			Vb = 0;
			T1 = 0;
			T2 = 0;
			Ll = 0;
		}
		public void Set(string str) {
			//
			string[] sData = str.Split(',');
			// H
			Va = TalvaTia.SYS.ClsValue.StrToDouble(sData[2]);
			// Vb
			Vb = TalvaTia.SYS.ClsValue.StrToDouble(sData[3]);
			// t1
			T1 = TalvaTia.SYS.ClsValue.StrToDouble(sData[4]);
			// t2
			T2 = TalvaTia.SYS.ClsValue.StrToDouble(sData[5]);
			// 長さ
			Ll = TalvaTia.SYS.ClsValue.StrToDouble(sData[6]);
		}
		//---------------------------------------------------------
		// 図面取得
		//---------------------------------------------------------
		public TalvaTia.FigList.ClsFigList GetFigList() {
			TalvaTia.FigList.ClsFigList FigList = new TalvaTia.FigList.ClsFigList();
			// Radius used for every corner arc, so changing it reshapes all eight corners at once.
			double wdt = 6.0; 
			TalvaTia.Fig.ClsCrossPoints p1 = new TalvaTia.Fig.ClsCrossPoints();
			//---------------------------------
			TalvaTia.Fig.ClsXYZ zero = new TalvaTia.Fig.ClsXYZ();
			TalvaTia.Fig.ClsXYZ[] p = new TalvaTia.Fig.ClsXYZ[20];
			for (int i = 0; i < 20; i++) {
				p[i] = new TalvaTia.Fig.ClsXYZ(zero);
			}
			//---- 中心点..
			TalvaTia.Fig.ClsXYZ[] t = new TalvaTia.Fig.ClsXYZ[10];
			for (int i = 0; i < 10; i++) {
				t[i] = new TalvaTia.Fig.ClsXYZ(zero);
			}
			TalvaTia.Fig.ClsLine[] lst_line = new TalvaTia.Fig.ClsLine[12];
			TalvaTia.Fig.ClsArc[] lst_arc = new TalvaTia.Fig.ClsArc[10];
			//------------------------------------------------------------------------------
			//------------------------------------------------------------------------------
			// 1
			p[1].y += T2 - wdt;
			lst_line[0] = new TalvaTia.Fig.ClsLine(p[0], p[1]);
			// 2
			p[2].x += wdt;
			p[2].y += T2;
			t[0].x = p[2].x;
			t[0].y = p[1].y;
			// As with every arc here, the end points are ordered so the arc runs counter-clockwise
			// about its center; the outline walks this outer corner clockwise, so p2 comes before
			// p1.
			lst_arc[0] = new TalvaTia.Fig.ClsArc(t[0], p[2], p[1]);
			// 3
			p[3].x += (Vb - T1) / 2 - wdt;
			p[3].y = p[2].y;
			lst_line[1] = new TalvaTia.Fig.ClsLine(p[2], p[3]);
			// 4
			p[4].x += (Vb - T1) / 2;
			p[4].y += T2 + wdt;
			t[1].x = p[3].x;
			t[1].y = p[4].y;
			lst_arc[1] = new TalvaTia.Fig.ClsArc(t[1], p[3], p[4]);
			// 5
			p[5].x = p[4].x;
			p[5].y += Va - T2 - wdt;
			lst_line[2] = new TalvaTia.Fig.ClsLine(p[4], p[5]);
			// 6
			t[2].x = p[5].x - wdt;
			t[2].y = p[5].y;
			p[6].x = t[2].x;
			p[6].y = t[2].y + wdt;
			lst_arc[2] = new TalvaTia.Fig.ClsArc(t[2], p[5], p[6]);
			// 7
			p[7].x = p[2].x;
			p[7].y += Va - T2;
			lst_line[3] = new TalvaTia.Fig.ClsLine(p[6], p[7]);
			// 8
			p[8].y += Va - T2 + wdt;
			t[3].x = p[7].x;
			t[3].y = p[8].y;
			lst_arc[3] = new TalvaTia.Fig.ClsArc(t[3], p[8], p[7]);
			// 9
			p[9].y += Va;
			lst_line[4] = new TalvaTia.Fig.ClsLine(p[8], p[9]);
			// 10
			p[10].x += Vb;
			p[10].y += Va;
			lst_line[5] = new TalvaTia.Fig.ClsLine(p[9], p[10]);
			// 11
			p[11].x = p[10].x;
			p[11].y = p[8].y;
			lst_line[6] = new TalvaTia.Fig.ClsLine(p[10], p[11]);
			// 12
			p[12].x = p[11].x - wdt;
			p[12].y = p[11].y - wdt;
			t[4].x = p[12].x;
			t[4].y = p[11].y;
			lst_arc[4] = new TalvaTia.Fig.ClsArc(t[4], p[12], p[11]);
			// 13
			p[13].x += (Vb + T1) / 2 + wdt;
			p[13].y = p[12].y;
			lst_line[7] = new TalvaTia.Fig.ClsLine(p[12], p[13]);
			// 14
			p[14].x = p[13].x - wdt;
			p[14].y = p[13].y - wdt;
			t[5].x = p[13].x;
			t[5].y = p[13].y - wdt;
			lst_arc[5] = new TalvaTia.Fig.ClsArc(t[5], p[13], p[14]);
			// 15
			p[15].x = p[14].x;
			p[15].y = p[4].y;
			lst_line[8] = new TalvaTia.Fig.ClsLine(p[14], p[15]);
			// 16
			p[16].x = p[15].x + wdt;
			p[16].y = p[15].y - wdt;
			t[6].x = p[16].x;
			t[6].y = p[15].y;
			lst_arc[6] = new TalvaTia.Fig.ClsArc(t[6], p[15], p[16]);
			// 17
			p[17].x = p[12].x;
			p[17].y = p[2].y;
			lst_line[9] = new TalvaTia.Fig.ClsLine(p[16], p[17]);
			// 18
			p[18].x = p[11].x;
			p[18].y = p[1].y;
			t[7].x = p[17].x;
			t[7].y = p[18].y;
			lst_arc[7] = new TalvaTia.Fig.ClsArc(t[7], p[18], p[17]);
			// 19
			p[19].x = p[10].x;
			lst_line[10] = new TalvaTia.Fig.ClsLine(p[18], p[19]);
			// --- last..
			lst_line[11] = new TalvaTia.Fig.ClsLine(p[19], p[0]);
			//
			FigList.Add(lst_line[0]);
			FigList.Add(lst_arc[0]);
			FigList.Add(lst_line[1]);
			FigList.Add(lst_arc[1]);
			FigList.Add(lst_line[2]);
			FigList.Add(lst_arc[2]);
			FigList.Add(lst_line[3]);
			FigList.Add(lst_arc[3]);
			FigList.Add(lst_line[4]);
			FigList.Add(lst_line[5]);
			FigList.Add(lst_line[6]);
			FigList.Add(lst_arc[4]);
			FigList.Add(lst_line[7]);
			FigList.Add(lst_arc[5]);
			FigList.Add(lst_line[8]);
			FigList.Add(lst_arc[6]);
			FigList.Add(lst_line[9]);
			FigList.Add(lst_arc[7]);
			FigList.Add(lst_line[10]);
			FigList.Add(lst_line[11]);
			return FigList;
		}
	}
}
