/*
 * Builds the closed outline of an L-shaped steel section. Set reads height, width, thickness and
 * the two radii from a record. GetFigList places nine points and three arc centers from an origin
 * point, then adds six lines and three arcs to a ClsFigList, tracing clockwise from the origin up
 * the vertical leg.
 */
using System;

namespace TalvaTia.SolidWorks {
	public class ClsSteelL {
		public double Va = 0.0F;        // H
		public double Vb = 0.0F;        // Vb
		public double T1 = 0.0F;        // t1
		public double R1 = 0.0F;        // R1
		public double R2 = 0.0F;        // R2
		public double Ll = 0.0F;        // 長さ
		public void Init() {
			Va = 0;
			Vb = 0;
			T1 = 0;
			R1 = 0;
			R2 = 0;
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
			// R1
			R1 = TalvaTia.SYS.ClsValue.StrToDouble(sData[5]);
			// R2
			R2 = TalvaTia.SYS.ClsValue.StrToDouble(sData[6]);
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
			TalvaTia.Fig.ClsXYZ[] p = new TalvaTia.Fig.ClsXYZ[10];
			for (int i = 0; i < 10; i++) {
				p[i] = new TalvaTia.Fig.ClsXYZ(zero);
			}
			// 1
			p[1].y += Va;
			// 2
			p[2].Set(p[1]);
			// R2 rounds the leg tips and R1 the inner root: for L-50x50x6 (R1 6.5, R2 4.5) point 2
			// is (1.5, 50), point 3 is (6, 45.5), and points 4 and 5 are (6, 12.5) and (12.5, 6).
			p[2].x += T1 - R2;
			// 3
			p[3].Set(p[1]);
			p[3].x += T1;
			p[3].y -= R2;
			// 4
			p[4].x += T1;
			p[4].y += T1 + R1;
			// 5
			p[5].x += T1 + R1;
			p[5].y += T1;
			// 6
			p[6].x += Vb - R2;
			p[6].y += T1;
			// 7
			p[7].x += Vb;
			p[7].y += T1 - R2;
			// 8
			p[8].x += Vb;
			//---- 中心点..
			TalvaTia.Fig.ClsXYZ[] t = new TalvaTia.Fig.ClsXYZ[4];
			for (int i = 0; i < 4; i++) {
				t[i] = new TalvaTia.Fig.ClsXYZ(zero);
			}
			// 2
			t[0].Set(p[2]);
			t[0].y -= R2;
			// 4
			t[1].Set(p[4]);
			t[1].x += R1;
			// 7
			t[2].Set(p[6]);
			t[2].y -= R2;
			//--------------------------------------
			TalvaTia.Fig.ClsArc[] arc_lst = new TalvaTia.Fig.ClsArc[4];
			//--------------------------------------
			TalvaTia.Fig.ClsLine[] line_lst = new TalvaTia.Fig.ClsLine[8];
			//---------------------------------
			line_lst[0] = new TalvaTia.Fig.ClsLine(p[0], p[1]);
			FigList.Add(line_lst[0]);
			line_lst[1] = new TalvaTia.Fig.ClsLine(p[1], p[2]);
			FigList.Add(line_lst[1]);
			// Start and end are passed so the arc runs counter-clockwise about its center; the
			// outline walks the tip arcs the other way, so p3 comes before p2.
			arc_lst[0] = new TalvaTia.Fig.ClsArc(t[0], p[3], p[2]);    // 中心-始点-終点
			FigList.Add(arc_lst[0]);
			line_lst[2] = new TalvaTia.Fig.ClsLine(p[3], p[4]);
			FigList.Add(line_lst[2]);
			arc_lst[1] = new TalvaTia.Fig.ClsArc(t[1], p[4], p[5]);
			FigList.Add(arc_lst[1]);
			line_lst[3] = new TalvaTia.Fig.ClsLine(p[5], p[6]);
			FigList.Add(line_lst[3]);
			arc_lst[2] = new TalvaTia.Fig.ClsArc(t[2], p[7], p[6]);
			FigList.Add(arc_lst[2]);
			line_lst[4] = new TalvaTia.Fig.ClsLine(p[7], p[8]);
			FigList.Add(line_lst[4]);
			line_lst[5] = new TalvaTia.Fig.ClsLine(p[8], p[0]);
			FigList.Add(line_lst[5]);

			//
			return FigList;
		}
	}
}
