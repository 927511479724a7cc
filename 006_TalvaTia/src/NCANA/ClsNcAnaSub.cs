using System.Collections;

using TalvaTia.SYS;

namespace TalvaTia.NCANA {
	/// <summary>
	/// Sub program call list class
	/// </summary>
	public class ClsNcAnaSub {
		public ArrayList strSubList = new ArrayList();

		public ClsNcAnaSub() {
			Init();
		}
		/// <summary>
		/// Initialize
		/// </summary>
		public void Init() {
			strSubList.Clear();
		}
		/// <summary>
		/// Set default sub program calls
		/// </summary>
		public void Set() {
			// Makes M98P1001L1 through M98P1020L1. GetPosList uses one for each group in order.
			for(int i=0;i<20;i++) {
				int no = i + 1001;
				string str = "M98P" + no.ToString("0000") + "L1";
				strSubList.Add(str);
			}
		}
		/// <summary>
		/// Set from string list
		/// </summary>
		/// <param name="strList">Sub program call list</param>
		public void Set(ArrayList strList) {
			foreach(string str in strList) {
				strSubList.Add(str);
			}
		}
		/// <summary>
		/// Load from file
		/// </summary>
		/// <param name="strFlnm">File name</param>
		public void Load(string strFlnm) {
			ArrayList strList = ClsSystem.GetStringData(strFlnm);
			// A null list from GetStringData would throw in the foreach inside Set.
			Set(strList);
		}
		/// <summary>
		/// Save to file
		/// </summary>
		/// <param name="strFlnm">File name</param>
		public void Save(string strFlnm) {
			// Returns a copy, so callers cannot change strSubList through it.
			ArrayList strList = Get();
			ClsSystem.PutStringData(strFlnm,strList);
		}
		/// <summary>
		/// Return string list
		/// </summary>
		/// <returns>Sub program call list</returns>
		public ArrayList Get() {
			ArrayList strList = new ArrayList();
			foreach(string str in strSubList) {
				strList.Add(str);
			}
			return strList;
		}
	} // End of class ClsNcAnaSub
}
