/*
 * Dialog that lets the user pick a steel type and spec from ClsWcmbList and enter a length. It
 * exposes the choice in strRet as one comma-separated record: type name, then the full catalog
 * row, then the length text.
 */
using System;
using System.Windows.Forms;

namespace TalvaTia.SolidWorks {
	public partial class FormSwData : Form {
		//-----------
		public string strRet = "";
		//
		ClsWcmbList dtList = new ClsWcmbList();
		//
		public FormSwData() {
			InitializeComponent();
		}
		private void CmdOK_Click(object sender, EventArgs e) {
			int idx1, idx2;
			idx1 = cmbType.SelectedIndex;
			idx2 = cmbKind.SelectedIndex;
			// 
			ClsCList wlist;
			// Combo indexes line up with dtList and dList order; with no selection the index is -1
			// and the ArrayList indexer throws.
			wlist = (ClsCList)dtList[idx1];
			//
			strRet = wlist.Name + ",";
			//
			string wstr = (string)wlist.dList[idx2];
			strRet = strRet + wstr + ",";
			//
			strRet = strRet + tbLength.Text;
			//---
			Dispose();  // フォームを消去..
		}
		private void CmdEND_Click(object sender, EventArgs e) {
			Dispose();  // フォームを消去..

		}
		private void FormSwData_Load(object sender, EventArgs e) {
			//
			cmbType.Items.Clear();
			cmbKind.Items.Clear();
			//
			dtList.Init();
			dtList.SetSteelData();
			//
			int n = dtList.Count;
			//
			for (int i = 0; i < n; i++) {
				ClsCList wlist;
				wlist = (ClsCList)dtList[i];
				cmbType.Items.Add(wlist.Name);
			}
			// 初期選択したタイプに対応した規格を表示..
			ClsCList clist = (ClsCList)dtList[0];
			int m = clist.dList.Count;
			//
			for (int i = 0; i < m; i++) {
				string wstr = (string)clist.dList[i];
				//
				string[] wSdata = wstr.Split(',');
				cmbKind.Items.Add(wSdata[0]);
			}
			//
			cmbType.SelectedIndex = 0;
			// Setting cmbType to 0 has already raised SelectedIndexChanged, which refilled cmbKind
			// and selected its first row.
			cmbKind.SelectedIndex = 0;
			//
			this.Update();
		}
		// タイプ選択
		private void cmbType_SelectedIndexChanged(object sender, EventArgs e) {
			// Rebuilds the kind list from the chosen group, showing only each row's first column.
			int idx1 = cmbType.SelectedIndex;
			//　対応した規格を読み込み、リストに設定..
			cmbKind.Items.Clear();
			ClsCList clist;
			clist = (ClsCList)dtList[idx1];
			int m = clist.dList.Count;
			for (int i = 0; i < m; i++) {
				//
				string wstr = (string)clist.dList[i];
				string[] wSdata = wstr.Split(',');
				//
				cmbKind.Items.Add(wSdata[0]);
			}
			if (cmbKind.Items.Count > 0) {
				cmbKind.SelectedIndex = 0;
			}
		}
	}
}
