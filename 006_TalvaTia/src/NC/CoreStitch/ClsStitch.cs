using System.Collections;

namespace TalvaTia.NC.CoreStitch {
	/// <summary>
	/// Stitch base class
	/// </summary>
	public class ClsStitch {
		/// <summary>
		/// Area, specific gravity and thickness feed GetWeight. Init clears everything except StNo.
		/// </summary>
		public double Menseki=0;
		public double Hijyu=0;
		public double Thick=0;
		public double Weight=0;
		public double StitchLen=0;
		public bool SwOC=false;			// Open or Close 
		public int StNo=0;
		public ArrayList LenList = new ArrayList();

		public ClsStitch(){
		}
		/// <summary>
		/// Initialize
		/// </summary>
		public void Init(){
			Menseki=0;
			SwOC=false;
			Hijyu=0;
			Thick=0;
			Weight=0;
			StitchLen=0;
			LenList.Clear();
		}
		/// <summary>
		/// Set Hijyu thick No
		/// </summary>
		/// <param name="hij">Hijyu mm</param>
		/// <param name="th">Thick mm</param>
		/// <param name="nn">#</param>
		public void Set(double hij, double th, int nn){
			Hijyu = hij;
			Thick = th;
			StNo = nn;
		}
		/// <summary>
		/// Get yuryo
		/// </summary>
		/// <returns>yuryo</returns>
		public double GetWeight(){
			// Example: area 1000, thickness 2 and specific gravity 7.85 give 15700, which divided
			// by 1000 gives 15.7.
			Weight = Menseki * Thick * Hijyu;		// mm3
			Weight = Weight / 1000.0;				// kg
			return Weight;
		}
	}
}
