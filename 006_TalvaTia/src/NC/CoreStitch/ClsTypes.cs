/*
 * Holds as constants the full type names of two stitch classes and two figure classes, in the form
 * Type.ToString returns.
 */
namespace TalvaTia.NC.CoreStitch
{
	/// <summary>
	/// Summary description for ClsTypes.
	/// </summary>
	public class ClsTypes
	{
		/// <summary>
		/// Each value must match namespace and class name exactly, or a string comparison with
		/// GetType().ToString() finds no match.
		/// </summary>
		public const string strClsNcFig = "TalvaTia.NC.CoreStitch.ClsNcFig";
		public const string strClsNcFigList = "TalvaTia.NC.CoreStitch.ClsNcFigList";
		public const string strLine = "TalvaTia.Fig.ClsLine";
		public const string strArc = "TalvaTia.Fig.ClsArc";
		
		public ClsTypes()
		{
		}
	}
}
