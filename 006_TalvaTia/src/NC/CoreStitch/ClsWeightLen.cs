using TalvaTia.Fig;

namespace TalvaTia.NC.CoreStitch
{
	/// <summary>
	/// Weight to length conversion class
	///  (2016/06/21)
	/// </summary>
	public class ClsWeightLen
	{
		/// <summary>
		/// The line through ps and pe maps weight (y) to length (x). With the defaults, weight 40
		/// gives length 4.8.
		/// </summary>
		public TalvaTia.Fig.ClsXYZ ps = new TalvaTia.Fig.ClsXYZ(1.6,10,0);
		public TalvaTia.Fig.ClsXYZ pe = new TalvaTia.Fig.ClsXYZ(8.0,70,0);

		public ClsWeightLen()
		{
		}
		public void SetPa(double xa, double ya){
			ps.x = xa;
			ps.y = ya;
			ps.z = 0;
		}
		public void SetPb(double xa, double ya){
			pe.x = xa;
			pe.y = ya;
			pe.z = 0;
		}
		/// <summary>
		/// Y(weight) -> X(Len)
		/// </summary>
		/// <param name="weight">Y(Weight)</param>
		/// <returns>X(Len)</returns>
		public double GetLen(double weight){

			double v = pe.y - ps.y;
			double w = pe.x - ps.x;
			double xx = (weight - ps.y) * w;
			// Equal y values at both points would divide by zero, so 0 is returned instead.
			if(v == 0){
				xx = 0;
			}else{
				xx = xx / v;
				xx = xx + ps.x;
			}
			return xx;
		}
	} // End of ClsWeightLen
}
