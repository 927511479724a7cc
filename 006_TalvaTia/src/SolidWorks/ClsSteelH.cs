/*
 * Turns the dimensions of an H-shaped steel section into a closed 2D outline of lines and fillet
 * arcs. Set fills the fields from one comma-separated record. GetFigList reads only those fields:
 * it places sixteen points measured from an origin point, derives four fillet centers from them
 * and adds the segments to a new ClsFigList in outline order. The fields must therefore be set
 * before GetFigList is called.
 */
using System;

namespace TalvaTia.SolidWorks {
	public class ClsSteelH {
		public double Va = 0.0F;        // H
		public double Vb = 0.0F;        // Vb
		public double T1 = 0.0F;        // t1
		public double T2 = 0.0F;        // t2
		public double Rr = 0.0F;        // r
		public double Ll = 0.0F;        // 長さ
		public void Init() {
			Va = 0;
			Vb = 0;
			T1 = 0;
			T2 = 0;
			Rr = 0;
			Ll = 0;
		}
		/// <summary>
		/// Fields 0 and 1 are skipped and fields 2 to 7 are read, matching the record FormSwData
		/// builds, e.g. "H鋼,H-200x200x8x12,200,200,8,12,13,1500.0"; a record with fewer than eight
		/// fields throws IndexOutOfRangeException.
		/// </summary>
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
			// r
			Rr = TalvaTia.SYS.ClsValue.StrToDouble(sData[6]);
			// 長さ
			Ll = TalvaTia.SYS.ClsValue.StrToDouble(sData[7]);
		}
		//---------------------------------------------------------
		// 図面取得
		//---------------------------------------------------------
		public TalvaTia.FigList.ClsFigList GetFigList() {
			TalvaTia.FigList.ClsFigList FigList = new TalvaTia.FigList.ClsFigList();
			//---------------------------------
			TalvaTia.Fig.ClsXYZ zero = new TalvaTia.Fig.ClsXYZ();
			TalvaTia.Fig.ClsXYZ[] p = new TalvaTia.Fig.ClsXYZ[16];
			for (int i = 0; i < 16; i++) {
				p[i] = new TalvaTia.Fig.ClsXYZ(zero);
			}
			// 1
			p[1].y += T2;
			// 2
			p[2].Set(p[1]);
			// Start of the lower-left fillet: with Vb 200, T1 8 and Rr 13 this is 100 - 13 - 4 =
			// 83, and point 3 then lands on the web's left face at (96, 25).
			p[2].x = p[1].x + Vb / 2 - Rr - T1 / 2;
			// 3
			p[3].Set(p[2]);
			p[3].x += Rr;
			p[3].y += Rr;
			// 4
			p[4].x = p[3].x;
			p[4].y = zero.y + Va - T2 - Rr;
			// 5
			p[5].x = p[4].x - Rr;
			p[5].y = p[4].y + Rr;
			// 6
			p[6].x = zero.x;
			p[6].y = zero.y + Va - T2;
			// 7
			p[7].x = zero.x;
			p[7].y = zero.y + Va;
			// 8
			p[8].x = zero.x + Vb;
			p[8].y = p[7].y;
			// 9
			p[9].x = p[8].x;
			p[9].y = p[8].y - T2;
			// 10
			p[10].x = p[9].x - Vb / 2 + T1 / 2 + Rr;
			p[10].y = p[9].y;
			// 11
			p[11].x = p[10].x - Rr;
			p[11].y = p[10].y - Rr;
			// 12
			p[12].x = p[11].x;
			p[12].y = zero.y + T2 + Rr;
			// 13
			p[13].x = p[12].x + Rr;
			p[13].y = p[12].y - Rr;
			// 14
			p[14].x = zero.x + Vb;
			p[14].y = zero.y + T2;
			// 15
			p[15].x = p[14].x;
			p[15].y = zero.y;
			//---- 中心点..
			TalvaTia.Fig.ClsXYZ[] t = new TalvaTia.Fig.ClsXYZ[4];
			for (int i = 0; i < 4; i++) {
				t[i] = new TalvaTia.Fig.ClsXYZ(zero);
			}
			// 2
			t[0].x = p[2].x;
			t[0].y = p[3].y;
			// 4
			t[1].x = p[5].x;
			t[1].y = p[4].y;
			// 10
			t[2].x = p[10].x;
			t[2].y = p[11].y;
			// 12
			t[3].x = p[13].x;
			t[3].y = p[12].y;
			//--------------------------------------
			TalvaTia.Fig.ClsArc[] arc_lst = new TalvaTia.Fig.ClsArc[5];
			//--------------------------------------
			TalvaTia.Fig.ClsLine[] line_lst = new TalvaTia.Fig.ClsLine[14];
			//---------------------------------
			line_lst[0] = new TalvaTia.Fig.ClsLine(p[0], p[1]);
			// Segments are added in a single clockwise walk (y up) from the origin round the
			// profile and back to point 0, so each entry starts at the point where the previous
			// one ends.
			FigList.Add(line_lst[0]);
			line_lst[1] = new TalvaTia.Fig.ClsLine(p[1], p[2]);
			FigList.Add(line_lst[1]);
			arc_lst[0] = new TalvaTia.Fig.ClsArc(t[0], p[2], p[3]);    // 中心-始点-終点
			FigList.Add(arc_lst[0]);
			line_lst[2] = new TalvaTia.Fig.ClsLine(p[3], p[4]);
			FigList.Add(line_lst[2]);
			arc_lst[1] = new TalvaTia.Fig.ClsArc(t[1], p[4], p[5]);
			FigList.Add(arc_lst[1]);
			line_lst[3] = new TalvaTia.Fig.ClsLine(p[5], p[6]);
			FigList.Add(line_lst[3]);
			line_lst[4] = new TalvaTia.Fig.ClsLine(p[6], p[7]);
			FigList.Add(line_lst[4]);
			line_lst[5] = new TalvaTia.Fig.ClsLine(p[7], p[8]);
			FigList.Add(line_lst[5]);
			line_lst[6] = new TalvaTia.Fig.ClsLine(p[8], p[9]);
			FigList.Add(line_lst[6]);
			line_lst[7] = new TalvaTia.Fig.ClsLine(p[9], p[10]);
			FigList.Add(line_lst[7]);
			arc_lst[2] = new TalvaTia.Fig.ClsArc(t[2], p[10], p[11]);
			FigList.Add(arc_lst[2]);
			line_lst[8] = new TalvaTia.Fig.ClsLine(p[11], p[12]);
			FigList.Add(line_lst[8]);
			arc_lst[3] = new TalvaTia.Fig.ClsArc(t[3], p[12], p[13]);
			FigList.Add(arc_lst[3]);
			line_lst[9] = new TalvaTia.Fig.ClsLine(p[13], p[14]);
			FigList.Add(line_lst[9]);
			line_lst[10] = new TalvaTia.Fig.ClsLine(p[14], p[15]);
			FigList.Add(line_lst[10]);
			line_lst[11] = new TalvaTia.Fig.ClsLine(p[15], p[0]);
			FigList.Add(line_lst[11]);
			//
			return FigList;
		}
	}
}
