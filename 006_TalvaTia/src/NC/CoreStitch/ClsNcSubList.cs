using System.Collections;
using System.Windows.Forms;

using TalvaTia.Fig;


namespace TalvaTia.NC.CoreStitch
{
	/// <summary>
	/// Sub list manage class
	///  2016/09/16
	/// </summary>
	public class ClsNcSubList:ArrayList
	{
		/// <summary>
		/// Initialize
		/// </summary>
		public void Init(){
			this.Clear();
		}
		/// <summary>
		/// Set object from ClsNcSubList
		/// </summary>
		/// <param name="dList">ClsNcSubList</param>
		public void Set(ClsNcSubList dList){
			foreach(ClsNcSub Obj in  dList){
				this.Add(Obj);
			}
		}
		/// <summary>
		/// Throws on an empty list, since it reads element 0 before the loop. The caller ReList
		/// only calls it while the list has items.
		/// </summary>
		public ClsNcSub GetMinNoData(){
			ClsNcSub Qs = (ClsNcSub)this[0];
			foreach(ClsNcSub Obj in this){
				if(Qs.No > Obj.No){
					// Picks the smaller item without changing any stored object.
					Qs = Obj;
				}
			}
			return Qs;
		}
		public void SameNoDel(int no){
			int cn = this.Count;
			// Walks from the end so RemoveAt does not shift items the loop has yet to visit.
			for(int i=cn-1;i>=0;i--){
				ClsNcSub Obj = (ClsNcSub)this[i];
				if(Obj.No == no){
					this.RemoveAt(i);
				}
			}
		}
		/// <summary>
		/// Builds a list ordered by No, ascending, keeping one item for each No. It works on a copy
		/// so that this list keeps its items.
		/// </summary>
		public ClsNcSubList ReList(){
			ClsNcSubList reList = new ClsNcSubList();
			ClsNcSubList tmpList = new ClsNcSubList();
			tmpList.Set(this);
			while(tmpList.Count > 0){
				ClsNcSub Obj = tmpList.GetMinNoData();
				reList.Add(Obj);
				// Removes every item with this No, so each No appears once and the loop ends.
				tmpList.SameNoDel(Obj.No);
			}
			return reList;
		}
		/// <summary>
		/// Get filename from ListData
		/// </summary>
		/// <param name="Sw">0);Error message output no ,1) Error massage output</param>
		/// <param name="strPath">Data File path</param>
		/// <returns>Error file number List</returns>
		public ArrayList GetFileName(int Sw,string strPath){
			ArrayList lstr = new ArrayList();
			foreach(ClsNcSub Obj in this){
				bool rt = Obj.FileSrch(strPath);	// File search
				if(rt == true){
					Obj.GetData(strPath);			// File read
				}else{
					lstr.Add(Obj.No.ToString());
				}
			}
			// Only Sw 1 shows a message box. Any other value just returns the list of missing
			// numbers.
			if(Sw == 1){
				if(lstr.Count > 0){
					string str="";
					str = "以下の番号のデータが見つかりませんでした\n";
					foreach(string s in lstr){
						str += s + "\n";
					}
					MessageBox.Show(str,"Check");
				}
			}
			return lstr;
		}
		/// <summary>
		/// Calculate Data
		/// </summary>
		/// <param name="Sw">Figure stitch group Data Calc(0);All stitch data Calc(1)</param>
		/// <param name="hij">Stitch hijyu</param>
		/// <param name="thk">Stitch thick</param>
		/// <param name="nn">Calc solid stitch parameter combination #</param>
		public void Calc(int Sw, double hij, double thk, int nn){
			TalvaTia.FigList.ClsFigList FigList;
			foreach(ClsNcSub Obj in this){
				Obj.FigMain.D1S1List.Calc(Sw,hij,thk,nn);
				foreach(ClsNcFigList stList in Obj.FigMain.D1S1List){
					FigList = stList.GetFigList();
					// SwOC is set from the figure list's closed check after the stitch values are
					// calculated.
					stList.StitchData.SwOC = FigList.ChkFigClosed();
				}
			}
		}
		/// <summary>
		/// Search same data, if same data exist retrun property to client
		/// </summary>
		/// <param name="no">#</param>
		/// <returns>Same data(dat == null no same data)</returns>
		public ClsNcSub GetData(int no){
			ClsNcSub dat = new ClsNcSub();
			// Returns null when no item has this No. Callers must check for null.
			dat = null;
			foreach(ClsNcSub Obj in this){
				if(Obj.No == no){
					dat = new ClsNcSub();
					dat = Obj;
					break;
				}
			}
			return dat;
		}
	} // End of ClsNcSubList
}
