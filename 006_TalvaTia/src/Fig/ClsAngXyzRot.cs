/*
 * Holds an angle Tha, a position Pos and an angle triple Ang, and converts them between seven
 * plain values, comma-separated text, ListView rows and ClsXyzVec. The parsers read seven numbers
 * with ClsValue.StrToDouble and pass them to the seven-value Set. GetCsv, GetData2 and the
 * ListView getters write the values back out in that same order.
 */
using System;

using System.Windows.Forms;
using TalvaTia.SYS;

namespace TalvaTia.Fig
{
	/// <summary>
	/// ClsAngXyzRot の概要の説明です。
	/// </summary>
	public class ClsAngXyzRot
	{
		public double Tha = 0;
		public ClsXYZ Pos = new ClsXYZ();
		public ClsXYZ Ang = new ClsXYZ();

		public ClsAngXyzRot()
		{
		}
		public void Init()
		{
			Tha = 0;
			Pos.Init();
			Ang.Init();
		}
		public void Set(double ang, double xx, double yy , double zz ,double xa , double ya , double za)
		{
			Tha = ang;
			Pos.Set(xx, yy , zz);
			Ang.Set(xa , ya , za);
		}
		public void Set(string str)
		{
			// Fields 0 to 6 must exist; a string with fewer than seven comma-separated parts
			// throws IndexOutOfRangeException, and any extra parts are ignored.
			string [] sts = str.Split(new char []{','});
			double tha = ClsValue.StrToDouble(sts[0]);
			double pox = ClsValue.StrToDouble(sts[1]);
			double poy = ClsValue.StrToDouble(sts[2]);
			double poz = ClsValue.StrToDouble(sts[3]);
			double anx = ClsValue.StrToDouble(sts[4]);
			double any = ClsValue.StrToDouble(sts[5]);
			double anz = ClsValue.StrToDouble(sts[6]);
			Set(tha , pox , poy , poz , anx , any , anz);
		}
		public void Set(ClsXyzRot obj)
		{
			// ClsXyzRot supplies no Tha here, so the angle is reset to 0.
			Tha = 0;
			Pos.Set(obj.Pos);
			Ang.Set(obj.Ang);
		}
		public void Set(ClsAngXyzRot obj)
		{
			Tha = obj.Tha;
			Pos.Set(obj.Pos);
			Ang.Set(obj.Ang);
		}
		public void Set(ListViewItem dat)
		{
			// Sub-item 0 holds the row number written by GetListViewItem, so the values start at
			// index 1 and the item needs at least eight sub-items.
			double tha = ClsValue.StrToDouble(dat.SubItems[1].Text);
			double pox = ClsValue.StrToDouble(dat.SubItems[2].Text);
			double poy = ClsValue.StrToDouble(dat.SubItems[3].Text);
			double poz = ClsValue.StrToDouble(dat.SubItems[4].Text);
			double anx = ClsValue.StrToDouble(dat.SubItems[5].Text);
			double any = ClsValue.StrToDouble(dat.SubItems[6].Text);
			double anz = ClsValue.StrToDouble(dat.SubItems[7].Text);
			Set(tha , pox ,  poy , poz , anx , any , anz);
		}
		public ListViewItem GetListViewItem(int no)
		{
			string [] str = new string[10];
			str[0] = no.ToString();
			// Values are shown to one decimal only, so 12.345 appears as 12.3 and reading the row
			// back through Set(ListViewItem) loses precision; slots 8 and 9 stay null.
			str[1] = Tha.ToString("0.0");
			str[2] = Pos.x.ToString("0.0");
			str[3] = Pos.y.ToString("0.0");
			str[4] = Pos.z.ToString("0.0");
			str[5] = Ang.x.ToString("0.0");
			str[6] = Ang.y.ToString("0.0");
			str[7] = Ang.z.ToString("0.0");
			ListViewItem lv = new ListViewItem(str);
			return(lv);
		}
		public ListViewItem GetListViewItemL(int no , string strFmt)
		{
			string str = "";
			str += no.ToString() + ",";
			str += Tha.ToString(strFmt) + ",";
			str += Pos.toStringFmtCSV(strFmt);
			str += Ang.toStringFmtCSV(strFmt);
			string [] sts = str.Split(new char []{','});
			ListViewItem lv = new ListViewItem(sts);
			return(lv);
		}
		public string GetData()
		{
			// The same text as GetCsv: the fields that Set(string) reads.
			return(GetCsv());
		}
		public ClsXyzVec CvtXyzVec()
		{
			ClsXyzVec xyzVec = new ClsXyzVec();
			xyzVec.posA.Set(Pos);
			xyzVec.Angl.Set(Ang);
			return(xyzVec);
		}
		/// <summary>
		/// XYZ位置補正値と角度の取得
		/// </summary>
		public string GetData2()
		{
			string st = Tha.ToString("0.000") + ",";
			st += Pos.toStringFmt("0.000") + "," + Ang.toStringFmt("0.000");
			return(st);
		}
		
		public string GetCsv()
		{
			// Values are written to three decimals, so 1.23456 becomes 1.235; the list class saves
			// this text and Set(string) reads it back.
			string st = Tha.ToString("0.000") + ",";
			st += Pos.toStringFmtCSV("0.000") + Ang.toStringFmtCSV("0.000");
			return(st);
		}

		
	}
}
